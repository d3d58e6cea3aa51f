<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucLabelTextbox
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucLabelTextbox))
        Me.lblEintrag = New System.Windows.Forms.Label()
        Me.txtvalue = New System.Windows.Forms.TextBox()
        Me.lbdel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblEintrag
        '
        Me.lblEintrag.AutoSize = True
        Me.lblEintrag.Location = New System.Drawing.Point(3, 5)
        Me.lblEintrag.Name = "lblEintrag"
        Me.lblEintrag.Size = New System.Drawing.Size(39, 13)
        Me.lblEintrag.TabIndex = 0
        Me.lblEintrag.Text = "Label1"
        '
        'txtvalue
        '
        Me.txtvalue.Location = New System.Drawing.Point(134, 2)
        Me.txtvalue.Name = "txtvalue"
        Me.txtvalue.Size = New System.Drawing.Size(100, 20)
        Me.txtvalue.TabIndex = 1
        '
        'lbdel
        '
        Me.lbdel.AutoSize = True
        Me.lbdel.Image = CType(resources.GetObject("lbdel.Image"), System.Drawing.Image)
        Me.lbdel.Location = New System.Drawing.Point(240, 3)
        Me.lbdel.Name = "lbdel"
        Me.lbdel.Size = New System.Drawing.Size(10, 13)
        Me.lbdel.TabIndex = 3
        Me.lbdel.Text = " "
        '
        'ucLabelTextbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lbdel)
        Me.Controls.Add(Me.txtvalue)
        Me.Controls.Add(Me.lblEintrag)
        Me.Name = "ucLabelTextbox"
        Me.Size = New System.Drawing.Size(262, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblEintrag As System.Windows.Forms.Label
    Friend WithEvents txtvalue As System.Windows.Forms.TextBox
    Friend WithEvents lbdel As System.Windows.Forms.Label

End Class
