<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRKVCopy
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRKVCopy))
        Me.lstFiles = New TORTERIO.TORTERIO_ListView()
        Me.colFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDest = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRKVFolder = New System.Windows.Forms.TextBox()
        Me.cmdRefreshList = New System.Windows.Forms.Button()
        Me.cmdOpenFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstFiles
        '
        Me.lstFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFile, Me.colDest})
        Me.lstFiles.HideSelection = False
        Me.lstFiles.Location = New System.Drawing.Point(15, 84)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(603, 251)
        Me.lstFiles.SmallImageList = Me.imgLst
        Me.lstFiles.TabIndex = 0
        Me.lstFiles.UseCompatibleStateImageBehavior = False
        Me.lstFiles.View = System.Windows.Forms.View.Details
        '
        'colFile
        '
        Me.colFile.Text = "Quelle"
        Me.colFile.Width = 151
        '
        'colDest
        '
        Me.colDest.Text = "Ziel"
        Me.colDest.Width = 370
        '
        'imgLst
        '
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Magenta
        Me.imgLst.Images.SetKeyName(0, "OK")
        Me.imgLst.Images.SetKeyName(1, "Run")
        Me.imgLst.Images.SetKeyName(2, "Com")
        Me.imgLst.Images.SetKeyName(3, "Err")
        Me.imgLst.Images.SetKeyName(4, "Critical")
        '
        'cmdCopy
        '
        Me.cmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCopy.ImageKey = "Run"
        Me.cmdCopy.ImageList = Me.imgLst
        Me.cmdCopy.Location = New System.Drawing.Point(443, 341)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(94, 24)
        Me.cmdCopy.TabIndex = 1
        Me.cmdCopy.Text = "Übernehmen"
        Me.cmdCopy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(543, 341)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(213, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "RKV Übernahme in FMS Struktur"
        '
        'txtRKVFolder
        '
        Me.txtRKVFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRKVFolder.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.txtRKVFolder.Location = New System.Drawing.Point(141, 58)
        Me.txtRKVFolder.Name = "txtRKVFolder"
        Me.txtRKVFolder.ReadOnly = True
        Me.txtRKVFolder.Size = New System.Drawing.Size(440, 20)
        Me.txtRKVFolder.TabIndex = 4
        '
        'cmdRefreshList
        '
        Me.cmdRefreshList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRefreshList.Location = New System.Drawing.Point(503, 29)
        Me.cmdRefreshList.Name = "cmdRefreshList"
        Me.cmdRefreshList.Size = New System.Drawing.Size(115, 23)
        Me.cmdRefreshList.TabIndex = 5
        Me.cmdRefreshList.Text = "Liste aktualisieren"
        Me.cmdRefreshList.UseVisualStyleBackColor = True
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenFolder.Location = New System.Drawing.Point(587, 56)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(31, 23)
        Me.cmdOpenFolder.TabIndex = 6
        Me.cmdOpenFolder.Text = "..."
        Me.cmdOpenFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Übernahmeverzeichnis:"
        '
        'FRKVCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(630, 376)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdOpenFolder)
        Me.Controls.Add(Me.cmdRefreshList)
        Me.Controls.Add(Me.txtRKVFolder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.lstFiles)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRKVCopy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RKV Übernahme..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstFiles As System.Windows.Forms.ListView
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents txtRKVFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdRefreshList As System.Windows.Forms.Button
    Friend WithEvents cmdOpenFolder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents colFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDest As System.Windows.Forms.ColumnHeader
End Class
