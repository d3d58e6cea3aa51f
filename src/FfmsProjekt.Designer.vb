<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FfmsProjekt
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FfmsProjekt))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.trv1 = New TORTERIO.TORTERIO_TreeView()
        Me.imgDataTree = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdclose = New System.Windows.Forms.Button()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAddPlaene = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAlleloeschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.pgProperty = New TORTERIO.TORTERIO_PropertyGrid()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.bRefresh = New System.Windows.Forms.Button()
        Me.dgfbLieg = New TORTERIO.DataGridFilterBox()
        Me.dgvLig = New TORTERIO.TORTERIO_DataGridView()
        Me.colLiegID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWirt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFill = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cms.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvLig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trv1
        '
        Me.trv1.AllowDrop = True
        Me.trv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv1.ImageIndex = 0
        Me.trv1.ImageList = Me.imgDataTree
        Me.trv1.Location = New System.Drawing.Point(0, 0)
        Me.trv1.Name = "trv1"
        Me.trv1.SelectedImageIndex = 0
        Me.trv1.Size = New System.Drawing.Size(409, 283)
        Me.trv1.TabIndex = 0
        '
        'imgDataTree
        '
        Me.imgDataTree.ImageStream = CType(resources.GetObject("imgDataTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDataTree.TransparentColor = System.Drawing.Color.White
        Me.imgDataTree.Images.SetKeyName(0, "ansicht")
        Me.imgDataTree.Images.SetKeyName(1, "aussenpl")
        Me.imgDataTree.Images.SetKeyName(2, "gesch")
        Me.imgDataTree.Images.SetKeyName(3, "objekt")
        Me.imgDataTree.Images.SetKeyName(4, "schnitt")
        Me.imgDataTree.Images.SetKeyName(5, "hollaus")
        Me.imgDataTree.Images.SetKeyName(6, "boxout")
        Me.imgDataTree.Images.SetKeyName(7, "box")
        Me.imgDataTree.Images.SetKeyName(8, "dwf_notfound")
        Me.imgDataTree.Images.SetKeyName(9, "dir")
        Me.imgDataTree.Images.SetKeyName(10, "filedefault")
        Me.imgDataTree.Images.SetKeyName(11, "dwf")
        Me.imgDataTree.Images.SetKeyName(12, "mdb")
        Me.imgDataTree.Images.SetKeyName(13, "zip")
        Me.imgDataTree.Images.SetKeyName(14, "pic")
        Me.imgDataTree.Images.SetKeyName(15, "doc")
        Me.imgDataTree.Images.SetKeyName(16, "dwg")
        Me.imgDataTree.Images.SetKeyName(17, "pdf")
        Me.imgDataTree.Images.SetKeyName(18, "txt")
        Me.imgDataTree.Images.SetKeyName(19, "xls")
        Me.imgDataTree.Images.SetKeyName(20, "gbmp")
        Me.imgDataTree.Images.SetKeyName(21, "lieg")
        Me.imgDataTree.Images.SetKeyName(22, "land")
        Me.imgDataTree.Images.SetKeyName(23, "lieg_ix")
        Me.imgDataTree.Images.SetKeyName(24, "abort")
        Me.imgDataTree.Images.SetKeyName(25, "refresh.bmp")
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdclose.Location = New System.Drawing.Point(360, 467)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.Size = New System.Drawing.Size(75, 23)
        Me.cmdclose.TabIndex = 1
        Me.cmdclose.Text = "Schließen"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAdd, Me.tsmiAddPlaene, Me.cmsEdit, Me.ToolStripSeparator1, Me.cmsDel, Me.cmsAlleloeschen})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(202, 120)
        '
        'cmsAdd
        '
        Me.cmsAdd.Image = CType(resources.GetObject("cmsAdd.Image"), System.Drawing.Image)
        Me.cmsAdd.Name = "cmsAdd"
        Me.cmsAdd.Size = New System.Drawing.Size(201, 22)
        Me.cmsAdd.Text = "Hinzufügen"
        '
        'tsmiAddPlaene
        '
        Me.tsmiAddPlaene.Name = "tsmiAddPlaene"
        Me.tsmiAddPlaene.Size = New System.Drawing.Size(201, 22)
        Me.tsmiAddPlaene.Text = "Pläne hinzufügen"
        '
        'cmsEdit
        '
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(201, 22)
        Me.cmsEdit.Text = "Bearbeiten"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(198, 6)
        '
        'cmsDel
        '
        Me.cmsDel.Image = CType(resources.GetObject("cmsDel.Image"), System.Drawing.Image)
        Me.cmsDel.Name = "cmsDel"
        Me.cmsDel.Size = New System.Drawing.Size(201, 22)
        Me.cmsDel.Text = "Löschen"
        '
        'cmsAlleloeschen
        '
        Me.cmsAlleloeschen.Name = "cmsAlleloeschen"
        Me.cmsAlleloeschen.Size = New System.Drawing.Size(201, 22)
        Me.cmsAlleloeschen.Text = "Untergeordnete löschen"
        '
        'chkOnTop
        '
        Me.chkOnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOnTop.AutoSize = True
        Me.chkOnTop.Checked = True
        Me.chkOnTop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnTop.Location = New System.Drawing.Point(307, 12)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Size = New System.Drawing.Size(128, 17)
        Me.chkOnTop.TabIndex = 2
        Me.chkOnTop.Text = "Immer im Vordergrund"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'pgProperty
        '
        Me.pgProperty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgProperty.HelpVisible = False
        Me.pgProperty.Location = New System.Drawing.Point(0, 0)
        Me.pgProperty.Name = "pgProperty"
        Me.pgProperty.Size = New System.Drawing.Size(409, 107)
        Me.pgProperty.TabIndex = 3
        Me.pgProperty.ToolbarVisible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trv1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pgProperty)
        Me.SplitContainer1.Size = New System.Drawing.Size(409, 394)
        Me.SplitContainer1.SplitterDistance = 283
        Me.SplitContainer1.TabIndex = 4
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 35)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(423, 426)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(415, 400)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Projekte"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.bRefresh)
        Me.TabPage2.Controls.Add(Me.dgfbLieg)
        Me.TabPage2.Controls.Add(Me.dgvLig)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(415, 400)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "fehlende Liegenschaften im FMSBaum"
        '
        'bRefresh
        '
        Me.bRefresh.BackgroundImage = My.Resources.Resources.Refresh
        Me.bRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bRefresh.Location = New System.Drawing.Point(6, 5)
        Me.bRefresh.Name = "bRefresh"
        Me.bRefresh.Size = New System.Drawing.Size(30, 23)
        Me.bRefresh.TabIndex = 35
        Me.bRefresh.UseVisualStyleBackColor = True
        '
        'dgfbLieg
        '
        Me.dgfbLieg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgfbLieg.Datagrid = Me.dgvLig
        Me.dgfbLieg.ExcludeColumns = New String(-1) {}
        Me.dgfbLieg.FilterDelay = 250
        Me.dgfbLieg.FilterLabel = Nothing
        Me.dgfbLieg.FilterPrefix = Nothing
        Me.dgfbLieg.FilterPrefixOr = False
        Me.dgfbLieg.Location = New System.Drawing.Point(212, 6)
        Me.dgfbLieg.ManualFilter = Nothing
        Me.dgfbLieg.ManualFilterOr = False
        Me.dgfbLieg.MinimumSize = New System.Drawing.Size(0, 22)
        Me.dgfbLieg.Name = "dgfbLieg"
        Me.dgfbLieg.SetFiltertext = ""
        Me.dgfbLieg.Size = New System.Drawing.Size(197, 22)
        Me.dgfbLieg.TabIndex = 34
        '
        'dgvLig
        '
        Me.dgvLig.AllowUserToAddRows = False
        Me.dgvLig.AllowUserToDeleteRows = False
        Me.dgvLig.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgvLig.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLig.BackgroundColor = System.Drawing.Color.White
        Me.dgvLig.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLig.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvLig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLig.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLiegID, Me.colWirt, Me.colObject, Me.colAddress, Me.colFill})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLig.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvLig.EnableHeadersVisualStyles = False
        Me.dgvLig.Location = New System.Drawing.Point(3, 31)
        Me.dgvLig.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvLig.MultiSelect = False
        Me.dgvLig.Name = "dgvLig"
        Me.dgvLig.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLig.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLig.RowHeadersVisible = False
        Me.dgvLig.RowHeadersWidth = 25
        Me.dgvLig.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLig.ShowEditingIcon = False
        Me.dgvLig.Size = New System.Drawing.Size(409, 366)
        Me.dgvLig.TabIndex = 3
        '
        'colLiegID
        '
        Me.colLiegID.DataPropertyName = "liegid"
        Me.colLiegID.HeaderText = "Lieg ID"
        Me.colLiegID.Name = "colLiegID"
        Me.colLiegID.ReadOnly = True
        Me.colLiegID.Width = 75
        '
        'colWirt
        '
        Me.colWirt.DataPropertyName = "Wirtschaftskoerper"
        Me.colWirt.HeaderText = "Wirtschaftskörper"
        Me.colWirt.Name = "colWirt"
        Me.colWirt.ReadOnly = True
        Me.colWirt.Width = 150
        '
        'colObject
        '
        Me.colObject.DataPropertyName = "objekttyp"
        Me.colObject.HeaderText = "Objekt"
        Me.colObject.Name = "colObject"
        Me.colObject.ReadOnly = True
        '
        'colAddress
        '
        Me.colAddress.DataPropertyName = "adresse"
        Me.colAddress.HeaderText = "Adresse"
        Me.colAddress.Name = "colAddress"
        Me.colAddress.ReadOnly = True
        Me.colAddress.Width = 150
        '
        'colFill
        '
        Me.colFill.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFill.HeaderText = ""
        Me.colFill.Name = "colFill"
        Me.colFill.ReadOnly = True
        '
        'FfmsProjekt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(447, 502)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chkOnTop)
        Me.Controls.Add(Me.cmdclose)
        Me.Name = "FfmsProjekt"
        Me.Text = "Projekte verwalten"
        Me.cms.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvLig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trv1 As TORTERIO.TORTERIO_TreeView
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdclose As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imgDataTree As System.Windows.Forms.ImageList
    Friend WithEvents cmsAlleloeschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents pgProperty As System.Windows.Forms.PropertyGrid
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvLig As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents colLiegID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWirt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFill As System.Windows.Forms.DataGridViewTextBoxColumn

    Friend WithEvents dgfbLieg As TORTERIO.DataGridFilterBox
    Friend WithEvents bRefresh As System.Windows.Forms.Button
    Friend WithEvents tsmiAddPlaene As System.Windows.Forms.ToolStripMenuItem

End Class
