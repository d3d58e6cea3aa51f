<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FVorlagen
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
        Me.dgvVorlagen = New TORTERIO.TORTERIO_DataGridView
        Me.colDelete = New System.Windows.Forms.DataGridViewImageColumn
        Me.colEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colVorlage = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colClassId = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colIcon = New System.Windows.Forms.DataGridViewImageColumn
        Me.colNodeId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdClose = New System.Windows.Forms.Button
        Me.txtExpression = New System.Windows.Forms.TextBox
        Me.lblExpr = New System.Windows.Forms.Label
        Me.cmdDeleteImage = New System.Windows.Forms.Button
        Me.cmdAssignImage = New System.Windows.Forms.Button
        Me.bVorlageVerwenden = New System.Windows.Forms.Button
        CType(Me.dgvVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvVorlagen
        '
        Me.dgvVorlagen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvVorlagen.BackgroundColor = System.Drawing.Color.White
        Me.dgvVorlagen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVorlagen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDelete, Me.colEnabled, Me.colVorlage, Me.colName, Me.colClassId, Me.colIcon, Me.colNodeId, Me.colSort})
        Me.dgvVorlagen.Location = New System.Drawing.Point(13, 13)
        Me.dgvVorlagen.MultiSelect = False
        Me.dgvVorlagen.Name = "dgvVorlagen"
        Me.dgvVorlagen.Size = New System.Drawing.Size(684, 163)
        Me.dgvVorlagen.TabIndex = 0
        '
        'colDelete
        '
        Me.colDelete.Frozen = True
        Me.colDelete.HeaderText = ""
        Me.colDelete.Image = My.Resources.Resources.delete
        Me.colDelete.Name = "colDelete"
        Me.colDelete.ReadOnly = True
        Me.colDelete.Width = 20
        '
        'colEnabled
        '
        Me.colEnabled.DataPropertyName = "IsEnabled"
        Me.colEnabled.Frozen = True
        Me.colEnabled.HeaderText = "Aktiviert"
        Me.colEnabled.Name = "colEnabled"
        '
        'colVorlage
        '
        Me.colVorlage.DataPropertyName = "isVorlage"
        Me.colVorlage.Frozen = True
        Me.colVorlage.HeaderText = "Vorlage"
        Me.colVorlage.Name = "colVorlage"
        Me.colVorlage.Width = 50
        '
        'colName
        '
        Me.colName.DataPropertyName = "Name"
        Me.colName.Frozen = True
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.Width = 200
        '
        'colClassId
        '
        Me.colClassId.DataPropertyName = "ClassId"
        Me.colClassId.Frozen = True
        Me.colClassId.HeaderText = "Elementtyp"
        Me.colClassId.Name = "colClassId"
        '
        'colIcon
        '
        Me.colIcon.DataPropertyName = "Icon"
        Me.colIcon.Frozen = True
        Me.colIcon.HeaderText = ""
        Me.colIcon.Name = "colIcon"
        Me.colIcon.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colIcon.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colNodeId
        '
        Me.colNodeId.HeaderText = "NodeId"
        Me.colNodeId.Name = "colNodeId"
        Me.colNodeId.Visible = False
        '
        'colSort
        '
        Me.colSort.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSort.DataPropertyName = "SORT"
        Me.colSort.HeaderText = "Sortierung"
        Me.colSort.Name = "colSort"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(622, 356)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'txtExpression
        '
        Me.txtExpression.AcceptsReturn = True
        Me.txtExpression.AcceptsTab = True
        Me.txtExpression.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExpression.Enabled = False
        Me.txtExpression.Location = New System.Drawing.Point(13, 211)
        Me.txtExpression.Multiline = True
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtExpression.Size = New System.Drawing.Size(684, 139)
        Me.txtExpression.TabIndex = 2
        '
        'lblExpr
        '
        Me.lblExpr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblExpr.AutoSize = True
        Me.lblExpr.Location = New System.Drawing.Point(12, 192)
        Me.lblExpr.Name = "lblExpr"
        Me.lblExpr.Size = New System.Drawing.Size(55, 13)
        Me.lblExpr.TabIndex = 3
        Me.lblExpr.Text = "Ausdruck:"
        '
        'cmdDeleteImage
        '
        Me.cmdDeleteImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteImage.Location = New System.Drawing.Point(597, 182)
        Me.cmdDeleteImage.Name = "cmdDeleteImage"
        Me.cmdDeleteImage.Size = New System.Drawing.Size(100, 23)
        Me.cmdDeleteImage.TabIndex = 1
        Me.cmdDeleteImage.Text = "Bild entfernen"
        Me.cmdDeleteImage.UseVisualStyleBackColor = True
        '
        'cmdAssignImage
        '
        Me.cmdAssignImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAssignImage.Location = New System.Drawing.Point(491, 182)
        Me.cmdAssignImage.Name = "cmdAssignImage"
        Me.cmdAssignImage.Size = New System.Drawing.Size(100, 23)
        Me.cmdAssignImage.TabIndex = 1
        Me.cmdAssignImage.Text = "Bild zuweisen"
        Me.cmdAssignImage.UseVisualStyleBackColor = True
        '
        'bVorlageVerwenden
        '
        Me.bVorlageVerwenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bVorlageVerwenden.Location = New System.Drawing.Point(367, 182)
        Me.bVorlageVerwenden.Name = "bVorlageVerwenden"
        Me.bVorlageVerwenden.Size = New System.Drawing.Size(118, 23)
        Me.bVorlageVerwenden.TabIndex = 4
        Me.bVorlageVerwenden.Text = "Vorlage verwenden"
        Me.bVorlageVerwenden.UseVisualStyleBackColor = True
        '
        'FVorlagen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(709, 391)
        Me.Controls.Add(Me.bVorlageVerwenden)
        Me.Controls.Add(Me.lblExpr)
        Me.Controls.Add(Me.txtExpression)
        Me.Controls.Add(Me.cmdAssignImage)
        Me.Controls.Add(Me.cmdDeleteImage)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.dgvVorlagen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FVorlagen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vorlagen"
        CType(Me.dgvVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvVorlagen As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents lblExpr As System.Windows.Forms.Label
    Friend WithEvents cmdDeleteImage As System.Windows.Forms.Button
    Friend WithEvents cmdAssignImage As System.Windows.Forms.Button
    Friend WithEvents bVorlageVerwenden As System.Windows.Forms.Button
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colVorlage As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colClassId As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colIcon As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colNodeId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSort As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
