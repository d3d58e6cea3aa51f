<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FVorlagenVorlagen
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
        Me.dgvVorlagen = New TORTERIO.TORTERIO_DataGridView
        Me.colVorlage = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colExpression = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colClassName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colClassId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIcon = New System.Windows.Forms.DataGridViewImageColumn
        Me.colNodeId = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdClose = New System.Windows.Forms.Button
        Me.bUse = New System.Windows.Forms.Button
        CType(Me.dgvVorlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvVorlagen
        '
        Me.dgvVorlagen.AllowUserToAddRows = False
        Me.dgvVorlagen.AllowUserToDeleteRows = False
        Me.dgvVorlagen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvVorlagen.BackgroundColor = System.Drawing.Color.White
        Me.dgvVorlagen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVorlagen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colVorlage, Me.colExpression, Me.colEnabled, Me.colId, Me.colName, Me.colClassName, Me.colClassId, Me.colIcon, Me.colNodeId, Me.colSort})
        Me.dgvVorlagen.Location = New System.Drawing.Point(13, 13)
        Me.dgvVorlagen.MultiSelect = False
        Me.dgvVorlagen.Name = "dgvVorlagen"
        Me.dgvVorlagen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvVorlagen.Size = New System.Drawing.Size(684, 156)
        Me.dgvVorlagen.TabIndex = 0
        '
        'colVorlage
        '
        Me.colVorlage.Frozen = True
        Me.colVorlage.HeaderText = "Verwenden"
        Me.colVorlage.Name = "colVorlage"
        Me.colVorlage.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colVorlage.Width = 65
        '
        'colExpression
        '
        Me.colExpression.Frozen = True
        Me.colExpression.HeaderText = ""
        Me.colExpression.Name = "colExpression"
        Me.colExpression.ReadOnly = True
        Me.colExpression.Visible = False
        '
        'colEnabled
        '
        Me.colEnabled.DataPropertyName = "IsEnabled"
        Me.colEnabled.Frozen = True
        Me.colEnabled.HeaderText = "Aktiviert"
        Me.colEnabled.Name = "colEnabled"
        Me.colEnabled.ReadOnly = True
        Me.colEnabled.Width = 50
        '
        'colId
        '
        Me.colId.DataPropertyName = "Id"
        Me.colId.HeaderText = ""
        Me.colId.Name = "colId"
        Me.colId.ReadOnly = True
        Me.colId.Visible = False
        '
        'colName
        '
        Me.colName.DataPropertyName = "Name"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 200
        '
        'colClassName
        '
        Me.colClassName.DataPropertyName = "ClassName"
        Me.colClassName.HeaderText = "Elementtyp"
        Me.colClassName.Name = "colClassName"
        Me.colClassName.ReadOnly = True
        Me.colClassName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colClassName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colClassId
        '
        Me.colClassId.DataPropertyName = "ClassId"
        Me.colClassId.HeaderText = ""
        Me.colClassId.Name = "colClassId"
        Me.colClassId.ReadOnly = True
        Me.colClassId.Visible = False
        '
        'colIcon
        '
        Me.colIcon.DataPropertyName = "Icon"
        Me.colIcon.HeaderText = ""
        Me.colIcon.Name = "colIcon"
        Me.colIcon.ReadOnly = True
        Me.colIcon.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colIcon.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colNodeId
        '
        Me.colNodeId.HeaderText = "NodeId"
        Me.colNodeId.Name = "colNodeId"
        Me.colNodeId.ReadOnly = True
        Me.colNodeId.Visible = False
        '
        'colSort
        '
        Me.colSort.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSort.DataPropertyName = "SORT"
        Me.colSort.HeaderText = "Sortierung"
        Me.colSort.Name = "colSort"
        Me.colSort.ReadOnly = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(622, 175)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Abbrechen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'bUse
        '
        Me.bUse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bUse.Location = New System.Drawing.Point(541, 175)
        Me.bUse.Name = "bUse"
        Me.bUse.Size = New System.Drawing.Size(75, 23)
        Me.bUse.TabIndex = 2
        Me.bUse.Text = "OK"
        Me.bUse.UseVisualStyleBackColor = True
        '
        'FVorlagenVorlagen
        '
        Me.AcceptButton = Me.bUse
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(709, 210)
        Me.Controls.Add(Me.bUse)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.dgvVorlagen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FVorlagenVorlagen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vorlagen"
        CType(Me.dgvVorlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvVorlagen As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents bUse As System.Windows.Forms.Button
    Friend WithEvents colVorlage As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colExpression As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colClassName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colClassId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIcon As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colNodeId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSort As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
