<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCreateModel
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.lHeaderText = New System.Windows.Forms.Label()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.bCancel = New System.Windows.Forms.Button()
		Me.bSave = New System.Windows.Forms.Button()
		Me.lModelName = New System.Windows.Forms.Label()
		Me.lDisplayName = New System.Windows.Forms.Label()
		Me.lDescription = New System.Windows.Forms.Label()
		Me.lAssignedProject = New System.Windows.Forms.Label()
		Me.tbModelName = New System.Windows.Forms.TextBox()
		Me.tbDisplayName = New System.Windows.Forms.TextBox()
		Me.tbDescription = New System.Windows.Forms.TextBox()
		Me.cbAssignedProject = New System.Windows.Forms.ComboBox()
		Me.lDefaultVisible = New System.Windows.Forms.Label()
		Me.cbDefaultVisible = New System.Windows.Forms.CheckBox()
		Me.bSelectIfc = New System.Windows.Forms.Button()
		Me.cbAutoExport = New System.Windows.Forms.CheckBox()
		Me.lAutoExport = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'lHeaderText
		'
		Me.lHeaderText.AutoSize = True
		Me.lHeaderText.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
		Me.lHeaderText.Location = New System.Drawing.Point(8, 9)
		Me.lHeaderText.Name = "lHeaderText"
		Me.lHeaderText.Size = New System.Drawing.Size(258, 24)
		Me.lHeaderText.TabIndex = 0
		Me.lHeaderText.Text = "Neues IFC Model Anlegen"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.SystemColors.Highlight
		Me.Panel1.Location = New System.Drawing.Point(10, 35)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(340, 4)
		Me.Panel1.TabIndex = 5
		'
		'bCancel
		'
		Me.bCancel.FlatAppearance.BorderSize = 0
		Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
		Me.bCancel.Location = New System.Drawing.Point(259, 404)
		Me.bCancel.Name = "bCancel"
		Me.bCancel.Size = New System.Drawing.Size(91, 25)
		Me.bCancel.TabIndex = 10
		Me.bCancel.Text = "Abbrechen"
		Me.bCancel.UseVisualStyleBackColor = True
		'
		'bSave
		'
		Me.bSave.FlatAppearance.BorderSize = 0
		Me.bSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
		Me.bSave.Location = New System.Drawing.Point(168, 404)
		Me.bSave.Name = "bSave"
		Me.bSave.Size = New System.Drawing.Size(85, 25)
		Me.bSave.TabIndex = 9
		Me.bSave.Text = "Speichern"
		Me.bSave.UseVisualStyleBackColor = True
		'
		'lModelName
		'
		Me.lModelName.AutoSize = True
		Me.lModelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lModelName.Location = New System.Drawing.Point(15, 55)
		Me.lModelName.Name = "lModelName"
		Me.lModelName.Size = New System.Drawing.Size(97, 17)
		Me.lModelName.TabIndex = 11
		Me.lModelName.Text = "Model Name"
		'
		'lDisplayName
		'
		Me.lDisplayName.AutoSize = True
		Me.lDisplayName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lDisplayName.Location = New System.Drawing.Point(15, 110)
		Me.lDisplayName.Name = "lDisplayName"
		Me.lDisplayName.Size = New System.Drawing.Size(112, 17)
		Me.lDisplayName.TabIndex = 12
		Me.lDisplayName.Text = "Anzeige Name"
		'
		'lDescription
		'
		Me.lDescription.AutoSize = True
		Me.lDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lDescription.Location = New System.Drawing.Point(15, 165)
		Me.lDescription.Name = "lDescription"
		Me.lDescription.Size = New System.Drawing.Size(107, 17)
		Me.lDescription.TabIndex = 13
		Me.lDescription.Text = "Beschreibung"
		'
		'lAssignedProject
		'
		Me.lAssignedProject.AutoSize = True
		Me.lAssignedProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lAssignedProject.Location = New System.Drawing.Point(15, 220)
		Me.lAssignedProject.Name = "lAssignedProject"
		Me.lAssignedProject.Size = New System.Drawing.Size(155, 17)
		Me.lAssignedProject.TabIndex = 14
		Me.lAssignedProject.Text = "Zugehöriges Projekt"
		'
		'tbModelName
		'
		Me.tbModelName.Location = New System.Drawing.Point(18, 75)
		Me.tbModelName.Name = "tbModelName"
		Me.tbModelName.ReadOnly = True
		Me.tbModelName.Size = New System.Drawing.Size(334, 20)
		Me.tbModelName.TabIndex = 15
		'
		'tbDisplayName
		'
		Me.tbDisplayName.Location = New System.Drawing.Point(18, 130)
		Me.tbDisplayName.Name = "tbDisplayName"
		Me.tbDisplayName.Size = New System.Drawing.Size(334, 20)
		Me.tbDisplayName.TabIndex = 16
		'
		'tbDescription
		'
		Me.tbDescription.Location = New System.Drawing.Point(18, 185)
		Me.tbDescription.Name = "tbDescription"
		Me.tbDescription.Size = New System.Drawing.Size(334, 20)
		Me.tbDescription.TabIndex = 17
		'
		'cbAssignedProject
		'
		Me.cbAssignedProject.DisplayMember = "NAME"
		Me.cbAssignedProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbAssignedProject.FormattingEnabled = True
		Me.cbAssignedProject.Location = New System.Drawing.Point(18, 240)
		Me.cbAssignedProject.Name = "cbAssignedProject"
		Me.cbAssignedProject.Size = New System.Drawing.Size(334, 21)
		Me.cbAssignedProject.TabIndex = 18
		Me.cbAssignedProject.ValueMember = "IFC_PROJECT_ID"
		'
		'lDefaultVisible
		'
		Me.lDefaultVisible.AutoSize = True
		Me.lDefaultVisible.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lDefaultVisible.Location = New System.Drawing.Point(15, 275)
		Me.lDefaultVisible.Name = "lDefaultVisible"
		Me.lDefaultVisible.Size = New System.Drawing.Size(68, 17)
		Me.lDefaultVisible.TabIndex = 19
		Me.lDefaultVisible.Text = "Sichtbar"
		'
		'cbDefaultVisible
		'
		Me.cbDefaultVisible.AutoSize = True
		Me.cbDefaultVisible.Location = New System.Drawing.Point(97, 278)
		Me.cbDefaultVisible.Name = "cbDefaultVisible"
		Me.cbDefaultVisible.Size = New System.Drawing.Size(15, 14)
		Me.cbDefaultVisible.TabIndex = 20
		Me.cbDefaultVisible.UseVisualStyleBackColor = True
		'
		'bSelectIfc
		'
		Me.bSelectIfc.FlatAppearance.BorderSize = 0
		Me.bSelectIfc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bSelectIfc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
		Me.bSelectIfc.Location = New System.Drawing.Point(241, 267)
		Me.bSelectIfc.Name = "bSelectIfc"
		Me.bSelectIfc.Size = New System.Drawing.Size(109, 25)
		Me.bSelectIfc.TabIndex = 21
		Me.bSelectIfc.Text = "IFC Auswählen"
		Me.bSelectIfc.UseVisualStyleBackColor = True
		'
		'cbAutoExport
		'
		Me.cbAutoExport.AutoSize = True
		Me.cbAutoExport.Location = New System.Drawing.Point(205, 307)
		Me.cbAutoExport.Name = "cbAutoExport"
		Me.cbAutoExport.Size = New System.Drawing.Size(15, 14)
		Me.cbAutoExport.TabIndex = 23
		Me.cbAutoExport.UseVisualStyleBackColor = True
		'
		'lAutoExport
		'
		Me.lAutoExport.AutoSize = True
		Me.lAutoExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lAutoExport.Location = New System.Drawing.Point(15, 304)
		Me.lAutoExport.Name = "lAutoExport"
		Me.lAutoExport.Size = New System.Drawing.Size(184, 17)
		Me.lAutoExport.TabIndex = 22
		Me.lAutoExport.Text = "Automatisch Exportieren"
		'
		'FCreateModel
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(364, 441)
		Me.Controls.Add(Me.cbAutoExport)
		Me.Controls.Add(Me.lAutoExport)
		Me.Controls.Add(Me.bSelectIfc)
		Me.Controls.Add(Me.cbDefaultVisible)
		Me.Controls.Add(Me.lDefaultVisible)
		Me.Controls.Add(Me.cbAssignedProject)
		Me.Controls.Add(Me.tbDescription)
		Me.Controls.Add(Me.tbDisplayName)
		Me.Controls.Add(Me.tbModelName)
		Me.Controls.Add(Me.lAssignedProject)
		Me.Controls.Add(Me.lDescription)
		Me.Controls.Add(Me.lDisplayName)
		Me.Controls.Add(Me.lModelName)
		Me.Controls.Add(Me.bCancel)
		Me.Controls.Add(Me.bSave)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.lHeaderText)
		Me.Name = "FCreateModel"
		Me.Text = "SS"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lHeaderText As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents bCancel As System.Windows.Forms.Button
	Friend WithEvents bSave As System.Windows.Forms.Button
	Friend WithEvents lModelName As System.Windows.Forms.Label
	Friend WithEvents lDisplayName As System.Windows.Forms.Label
	Friend WithEvents lDescription As System.Windows.Forms.Label
	Friend WithEvents lAssignedProject As System.Windows.Forms.Label
	Friend WithEvents tbModelName As System.Windows.Forms.TextBox
	Friend WithEvents tbDisplayName As System.Windows.Forms.TextBox
	Friend WithEvents tbDescription As System.Windows.Forms.TextBox
	Friend WithEvents cbAssignedProject As System.Windows.Forms.ComboBox
	Friend WithEvents lDefaultVisible As System.Windows.Forms.Label
	Friend WithEvents cbDefaultVisible As System.Windows.Forms.CheckBox
	Friend WithEvents bSelectIfc As System.Windows.Forms.Button
	Friend WithEvents cbAutoExport As System.Windows.Forms.CheckBox
	Friend WithEvents lAutoExport As System.Windows.Forms.Label
End Class
