<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCreateIfcProject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lHeaderText = New System.Windows.Forms.Label()
        Me.lName = New System.Windows.Forms.Label()
        Me.lDesc = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tbProjectName = New System.Windows.Forms.TextBox()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.bSave = New System.Windows.Forms.Button()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lHeaderText
        '
        Me.lHeaderText.AutoSize = True
        Me.lHeaderText.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lHeaderText.Location = New System.Drawing.Point(11, 10)
        Me.lHeaderText.Name = "lHeaderText"
        Me.lHeaderText.Size = New System.Drawing.Size(264, 24)
        Me.lHeaderText.TabIndex = 0
        Me.lHeaderText.Text = "Neues IFC Projekt Anlegen"
        '
        'lName
        '
        Me.lName.AutoSize = True
        Me.lName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lName.Location = New System.Drawing.Point(24, 60)
        Me.lName.Name = "lName"
        Me.lName.Size = New System.Drawing.Size(105, 17)
        Me.lName.TabIndex = 2
        Me.lName.Text = "Projekt Name"
        '
        'lDesc
        '
        Me.lDesc.AutoSize = True
        Me.lDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lDesc.Location = New System.Drawing.Point(24, 115)
        Me.lDesc.Name = "lDesc"
        Me.lDesc.Size = New System.Drawing.Size(107, 17)
        Me.lDesc.TabIndex = 3
        Me.lDesc.Text = "Beschreibung"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel1.Location = New System.Drawing.Point(15, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(380, 4)
        Me.Panel1.TabIndex = 4
        '
        'tbProjectName
        '
        Me.tbProjectName.Location = New System.Drawing.Point(27, 80)
        Me.tbProjectName.Name = "tbProjectName"
        Me.tbProjectName.Size = New System.Drawing.Size(371, 20)
        Me.tbProjectName.TabIndex = 5
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(27, 135)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(371, 20)
        Me.tbDescription.TabIndex = 6
        '
        'bSave
        '
        Me.bSave.FlatAppearance.BorderSize = 0
        Me.bSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.bSave.Location = New System.Drawing.Point(216, 178)
        Me.bSave.Name = "bSave"
        Me.bSave.Size = New System.Drawing.Size(85, 25)
        Me.bSave.TabIndex = 7
        Me.bSave.Text = "Speichern"
        Me.bSave.UseVisualStyleBackColor = True
        '
        'bCancel
        '
        Me.bCancel.FlatAppearance.BorderSize = 0
        Me.bCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.bCancel.Location = New System.Drawing.Point(307, 178)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(91, 25)
        Me.bCancel.TabIndex = 8
        Me.bCancel.Text = "Abbrechen"
        Me.bCancel.UseVisualStyleBackColor = True
        '
        'FCreateIfcProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(414, 215)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bSave)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.tbProjectName)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lDesc)
        Me.Controls.Add(Me.lName)
        Me.Controls.Add(Me.lHeaderText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FCreateIfcProject"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Project Hinzufügen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lHeaderText As Label
    Friend WithEvents lName As Label
    Friend WithEvents lDesc As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tbProjectName As TextBox
    Friend WithEvents tbDescription As TextBox
    Friend WithEvents bSave As Button
    Friend WithEvents bCancel As Button
End Class
