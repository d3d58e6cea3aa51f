Imports TORTERIO.XMLStructure

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAddEintrag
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAddEintrag))
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdclose = New System.Windows.Forms.Button()
        Me.lbtext = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbClassId = New System.Windows.Forms.ComboBox()
        Me.lbElement = New System.Windows.Forms.Label()
        Me.numAnz = New System.Windows.Forms.NumericUpDown()
        Me.lblAnz = New System.Windows.Forms.Label()
        Me.cmbName = New System.Windows.Forms.ComboBox()
        Me.cmbRKVId = New System.Windows.Forms.ComboBox()
        Me.errPro = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.infoPro = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmdDWF = New System.Windows.Forms.Button()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDWFClear = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbNameSort = New System.Windows.Forms.TextBox()
        Me.chk10erSchritte = New System.Windows.Forms.CheckBox()
        CType(Me.numAnz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.infoPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(216, 156)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(81, 23)
        Me.cmdSave.TabIndex = 7
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdclose.Location = New System.Drawing.Point(303, 156)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.Size = New System.Drawing.Size(75, 23)
        Me.cmdclose.TabIndex = 8
        Me.cmdclose.Text = "Schließen"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'lbtext
        '
        Me.lbtext.AutoSize = True
        Me.lbtext.Location = New System.Drawing.Point(12, 94)
        Me.lbtext.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbtext.Name = "lbtext"
        Me.lbtext.Size = New System.Drawing.Size(43, 13)
        Me.lbtext.TabIndex = 0
        Me.lbtext.Text = "RKV-ID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 41)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'cmbClassId
        '
        Me.cmbClassId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassId.FormattingEnabled = True
        Me.cmbClassId.Location = New System.Drawing.Point(77, 11)
        Me.cmbClassId.Name = "cmbClassId"
        Me.cmbClassId.Size = New System.Drawing.Size(281, 21)
        Me.cmbClassId.TabIndex = 0
        '
        'lbElement
        '
        Me.lbElement.AutoSize = True
        Me.lbElement.Location = New System.Drawing.Point(12, 14)
        Me.lbElement.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbElement.Name = "lbElement"
        Me.lbElement.Size = New System.Drawing.Size(59, 13)
        Me.lbElement.TabIndex = 6
        Me.lbElement.Text = "Elementtyp"
        '
        'numAnz
        '
        Me.numAnz.Location = New System.Drawing.Point(77, 118)
        Me.numAnz.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.numAnz.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAnz.Name = "numAnz"
        Me.numAnz.Size = New System.Drawing.Size(42, 20)
        Me.numAnz.TabIndex = 4
        Me.numAnz.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAnz
        '
        Me.lblAnz.AutoSize = True
        Me.lblAnz.Location = New System.Drawing.Point(12, 120)
        Me.lblAnz.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblAnz.Name = "lblAnz"
        Me.lblAnz.Size = New System.Drawing.Size(39, 13)
        Me.lblAnz.TabIndex = 0
        Me.lblAnz.Text = "Anzahl"
        '
        'cmbName
        '
        Me.cmbName.FormattingEnabled = True
        Me.errPro.SetIconAlignment(Me.cmbName, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.infoPro.SetIconPadding(Me.cmbName, 3)
        Me.errPro.SetIconPadding(Me.cmbName, 3)
        Me.cmbName.Location = New System.Drawing.Point(77, 38)
        Me.cmbName.Name = "cmbName"
        Me.cmbName.Size = New System.Drawing.Size(281, 21)
        Me.cmbName.TabIndex = 1
        '
        'cmbRKVId
        '
        Me.cmbRKVId.FormattingEnabled = True
        Me.infoPro.SetIconAlignment(Me.cmbRKVId, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.infoPro.SetIconPadding(Me.cmbRKVId, 3)
        Me.errPro.SetIconPadding(Me.cmbRKVId, 3)
        Me.cmbRKVId.Location = New System.Drawing.Point(77, 91)
        Me.cmbRKVId.Name = "cmbRKVId"
        Me.cmbRKVId.Size = New System.Drawing.Size(281, 21)
        Me.cmbRKVId.TabIndex = 3
        '
        'errPro
        '
        Me.errPro.BlinkRate = 1000
        Me.errPro.ContainerControl = Me
        '
        'infoPro
        '
        Me.infoPro.BlinkRate = 1000
        Me.infoPro.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.infoPro.ContainerControl = Me
        Me.infoPro.Icon = CType(resources.GetObject("infoPro.Icon"), System.Drawing.Icon)
        '
        'cmdDWF
        '
        Me.cmdDWF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDWF.Location = New System.Drawing.Point(94, 156)
        Me.cmdDWF.Name = "cmdDWF"
        Me.cmdDWF.Size = New System.Drawing.Size(75, 23)
        Me.cmdDWF.TabIndex = 5
        Me.cmdDWF.Text = "DWF Pfad"
        Me.cmdDWF.UseVisualStyleBackColor = True
        '
        'cmdDWFClear
        '
        Me.cmdDWFClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDWFClear.BackgroundImage = CType(resources.GetObject("cmdDWFClear.BackgroundImage"), System.Drawing.Image)
        Me.cmdDWFClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdDWFClear.Location = New System.Drawing.Point(175, 156)
        Me.cmdDWFClear.Name = "cmdDWFClear"
        Me.cmdDWFClear.Size = New System.Drawing.Size(23, 23)
        Me.cmdDWFClear.TabIndex = 6
        Me.toolTip.SetToolTip(Me.cmdDWFClear, "DWF Pfad aufheben")
        Me.cmdDWFClear.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Name Sort"
        '
        'tbNameSort
        '
        Me.tbNameSort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbNameSort.Location = New System.Drawing.Point(75, 65)
        Me.tbNameSort.Name = "tbNameSort"
        Me.tbNameSort.Size = New System.Drawing.Size(283, 20)
        Me.tbNameSort.TabIndex = 2
        '
        'chk10erSchritte
        '
        Me.chk10erSchritte.AutoSize = True
        Me.chk10erSchritte.Location = New System.Drawing.Point(137, 120)
        Me.chk10erSchritte.Name = "chk10erSchritte"
        Me.chk10erSchritte.Size = New System.Drawing.Size(245, 17)
        Me.chk10erSchritte.TabIndex = 13
        Me.chk10erSchritte.Text = "Geschosspläne in 10er Schritten(090,100,110)"
        Me.chk10erSchritte.UseVisualStyleBackColor = True
        '
        'FAddEintrag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(390, 191)
        Me.ControlBox = False
        Me.Controls.Add(Me.chk10erSchritte)
        Me.Controls.Add(Me.tbNameSort)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdDWFClear)
        Me.Controls.Add(Me.cmdDWF)
        Me.Controls.Add(Me.cmbRKVId)
        Me.Controls.Add(Me.cmbName)
        Me.Controls.Add(Me.lblAnz)
        Me.Controls.Add(Me.lbtext)
        Me.Controls.Add(Me.numAnz)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbClassId)
        Me.Controls.Add(Me.lbElement)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdclose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FAddEintrag"
        Me.ShowIcon = False
        Me.Text = "Eintrag hinzufügen"
        CType(Me.numAnz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.infoPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbtext As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdclose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbClassId As System.Windows.Forms.ComboBox
    Friend WithEvents lbElement As System.Windows.Forms.Label
    Friend WithEvents numAnz As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAnz As System.Windows.Forms.Label
    Friend WithEvents cmbName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRKVId As System.Windows.Forms.ComboBox
    Friend WithEvents errPro As System.Windows.Forms.ErrorProvider
    Friend WithEvents infoPro As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdDWF As System.Windows.Forms.Button
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmdDWFClear As System.Windows.Forms.Button
    Friend WithEvents tbNameSort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk10erSchritte As System.Windows.Forms.CheckBox
End Class
