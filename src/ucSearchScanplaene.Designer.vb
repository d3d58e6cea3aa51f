<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSearchScanplaene
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC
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
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSearchScanplaene))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chkShowInaktive = New System.Windows.Forms.CheckBox()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox()
        Me.dgScanplaene = New TORTERIO.ADGV.AdvancedDataGridView()
        Me.lbCount = New System.Windows.Forms.Label()
        Me.chkOpenViewer = New System.Windows.Forms.CheckBox()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panHTrim_Filter = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmdCheckDrawings = New System.Windows.Forms.Button()
        Me.cmdFilterAdd = New System.Windows.Forms.Button()
        Me.cbFilter = New System.Windows.Forms.ComboBox()
        Me.FLP1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmsSuche = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tstb = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbOpenPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpProvider1 = New TORTERIO.BLL.TORTERIOHelpProvider()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPRJNummer = New TORTERIO.TORTERIO_LinkColumn()
        Me.colDwgNummer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWirtschaftskoerper = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colgeschoss = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMassstab = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPlanart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPlanDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAnmerkung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRKVVIEWPlanart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFilenmae = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBearbeiter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colInaktiv = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colFill = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgScanplaene, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.cmsSuche.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkShowInaktive)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdImport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridFilterBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkOpenViewer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkOnTop)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.panHTrim_Filter)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbueberschrift)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCheckDrawings)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdFilterAdd)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cbFilter)
        Me.SplitContainer1.Panel1.Controls.Add(Me.FLP1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgScanplaene)
        Me.SplitContainer1.Size = New System.Drawing.Size(953, 494)
        Me.SplitContainer1.SplitterDistance = 137
        Me.SplitContainer1.TabIndex = 1
        '
        'chkShowInaktive
        '
        Me.chkShowInaktive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowInaktive.AutoSize = True
        Me.chkShowInaktive.Location = New System.Drawing.Point(650, 39)
        Me.chkShowInaktive.Name = "chkShowInaktive"
        Me.chkShowInaktive.Size = New System.Drawing.Size(110, 17)
        Me.chkShowInaktive.TabIndex = 73
        Me.chkShowInaktive.Text = "Inaktive anzeigen"
        Me.chkShowInaktive.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.Location = New System.Drawing.Point(766, 35)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(52, 23)
        Me.cmdImport.TabIndex = 72
        Me.cmdImport.Text = "Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridFilterBox1.Datagrid = Me.dgScanplaene
        Me.DataGridFilterBox1.ExcludeColumns = New String(-1) {}
        Me.DataGridFilterBox1.FilterDelay = 250
        Me.DataGridFilterBox1.FilterLabel = Me.lbCount
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(747, 107)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(197, 22)
        Me.DataGridFilterBox1.TabIndex = 71
        '
        'dgScanplaene
        '
        Me.dgScanplaene.AllowUserToAddRows = False
        Me.dgScanplaene.AllowUserToDeleteRows = False
        Me.dgScanplaene.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Cornsilk
        Me.dgScanplaene.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgScanplaene.BackgroundColor = System.Drawing.Color.White
        Me.dgScanplaene.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgScanplaene.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgScanplaene.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colID, Me.colPRJNummer, Me.colDwgNummer, Me.colExt, Me.colWirtschaftskoerper, Me.colgeschoss, Me.colMassstab, Me.colPlanart, Me.colPlanDatum, Me.colAnmerkung, Me.colRKVVIEWPlanart, Me.colFilenmae, Me.colBearbeiter, Me.colDelete, Me.colInaktiv, Me.colFill})
        Me.dgScanplaene.DefaultCellBehavior = TORTERIO.ADGV.ADGVColumnHeaderCellBehavior.AutoApplyFilter
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgScanplaene.DefaultDateTimeGrouping = TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping.DayAndAbove
        Me.dgScanplaene.EnableHeadersVisualStyles = False
        Me.HelpProvider1.SetHelpKeyword(Me.dgScanplaene, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.dgScanplaene, System.Windows.Forms.HelpNavigator.Topic)
        Me.dgScanplaene.Location = New System.Drawing.Point(16, 0)
        Me.dgScanplaene.Margin = New System.Windows.Forms.Padding(0)
        Me.dgScanplaene.MultiSelect = False
        Me.dgScanplaene.Name = "dgScanplaene"
        Me.dgScanplaene.RowHeadersWidth = 25
        Me.dgScanplaene.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgScanplaene.ShowEditingIcon = False
        Me.HelpProvider1.SetShowHelp(Me.dgScanplaene, True)
        Me.dgScanplaene.Size = New System.Drawing.Size(934, 324)
        Me.dgScanplaene.TabIndex = 0
        '
        'lbCount
        '
        Me.lbCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbCount.AutoSize = True
        Me.lbCount.Location = New System.Drawing.Point(97, 111)
        Me.lbCount.Name = "lbCount"
        Me.lbCount.Size = New System.Drawing.Size(116, 13)
        Me.lbCount.TabIndex = 3
        Me.lbCount.Text = "keine Daten gefunden!"
        '
        'chkOpenViewer
        '
        Me.chkOpenViewer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOpenViewer.AutoSize = True
        Me.chkOpenViewer.Checked = True
        Me.chkOpenViewer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpenViewer.Location = New System.Drawing.Point(604, 3)
        Me.chkOpenViewer.Name = "chkOpenViewer"
        Me.chkOpenViewer.Size = New System.Drawing.Size(170, 17)
        Me.chkOpenViewer.TabIndex = 70
        Me.chkOpenViewer.Text = "Planfenster beim Laden öffnen"
        Me.chkOpenViewer.UseVisualStyleBackColor = True
        '
        'chkOnTop
        '
        Me.chkOnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOnTop.AutoSize = True
        Me.HelpProvider1.SetHelpKeyword(Me.chkOnTop, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.chkOnTop, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkOnTop.Location = New System.Drawing.Point(792, 3)
        Me.chkOnTop.Name = "chkOnTop"
        Me.HelpProvider1.SetShowHelp(Me.chkOnTop, True)
        Me.chkOnTop.Size = New System.Drawing.Size(158, 17)
        Me.chkOnTop.TabIndex = 2
        Me.chkOnTop.Text = "Automatisch im Vordergrund"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel1.Location = New System.Drawing.Point(4, 62)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(947, 3)
        Me.Panel1.TabIndex = 69
        '
        'panHTrim_Filter
        '
        Me.panHTrim_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panHTrim_Filter.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.panHTrim_Filter.Location = New System.Drawing.Point(4, 135)
        Me.panHTrim_Filter.Name = "panHTrim_Filter"
        Me.panHTrim_Filter.Size = New System.Drawing.Size(947, 3)
        Me.panHTrim_Filter.TabIndex = 69
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "Suchkriterium"
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.lbueberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(12, 9)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(184, 24)
        Me.lbueberschrift.TabIndex = 67
        Me.lbueberschrift.Text = "Scanpläne suchen"
        '
        'cmdSearch
        '
        Me.HelpProvider1.SetHelpKeyword(Me.cmdSearch, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdSearch, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdSearch.Location = New System.Drawing.Point(16, 107)
        Me.cmdSearch.Name = "cmdSearch"
        Me.HelpProvider1.SetShowHelp(Me.cmdSearch, True)
        Me.cmdSearch.Size = New System.Drawing.Size(75, 21)
        Me.cmdSearch.TabIndex = 4
        Me.cmdSearch.Text = "Suchen"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmdCheckDrawings
        '
        Me.cmdCheckDrawings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCheckDrawings.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCheckDrawings.Location = New System.Drawing.Point(824, 35)
        Me.cmdCheckDrawings.Name = "cmdCheckDrawings"
        Me.cmdCheckDrawings.Size = New System.Drawing.Size(117, 23)
        Me.cmdCheckDrawings.TabIndex = 1
        Me.cmdCheckDrawings.Text = "Plandaten prüfen"
        Me.cmdCheckDrawings.UseVisualStyleBackColor = True
        '
        'cmdFilterAdd
        '
        Me.HelpProvider1.SetHelpKeyword(Me.cmdFilterAdd, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdFilterAdd, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdFilterAdd.Image = CType(resources.GetObject("cmdFilterAdd.Image"), System.Drawing.Image)
        Me.cmdFilterAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFilterAdd.Location = New System.Drawing.Point(309, 35)
        Me.cmdFilterAdd.Name = "cmdFilterAdd"
        Me.HelpProvider1.SetShowHelp(Me.cmdFilterAdd, True)
        Me.cmdFilterAdd.Size = New System.Drawing.Size(86, 23)
        Me.cmdFilterAdd.TabIndex = 1
        Me.cmdFilterAdd.Text = "hinzufügen"
        Me.cmdFilterAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdFilterAdd.UseVisualStyleBackColor = True
        '
        'cbFilter
        '
        Me.cbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilter.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.cbFilter, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.cbFilter, System.Windows.Forms.HelpNavigator.Topic)
        Me.cbFilter.Location = New System.Drawing.Point(90, 37)
        Me.cbFilter.Name = "cbFilter"
        Me.HelpProvider1.SetShowHelp(Me.cbFilter, True)
        Me.cbFilter.Size = New System.Drawing.Size(213, 21)
        Me.cbFilter.TabIndex = 0
        '
        'FLP1
        '
        Me.FLP1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FLP1.AutoScroll = True
        Me.HelpProvider1.SetHelpKeyword(Me.FLP1, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.FLP1, System.Windows.Forms.HelpNavigator.Topic)
        Me.FLP1.Location = New System.Drawing.Point(16, 71)
        Me.FLP1.Name = "FLP1"
        Me.HelpProvider1.SetShowHelp(Me.FLP1, True)
        Me.FLP1.Size = New System.Drawing.Size(928, 31)
        Me.FLP1.TabIndex = 3
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdClose)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(732, 324)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(218, 26)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpKeyword(Me.cmdClose, "FMSBaumScanplaene")
        Me.HelpProvider1.SetHelpNavigator(Me.cmdClose, System.Windows.Forms.HelpNavigator.Index)
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(140, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.HelpProvider1.SetShowHelp(Me.cmdClose, True)
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(52, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(82, 23)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmsSuche
        '
        Me.cmsSuche.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuchenToolStripMenuItem, Me.tstb, Me.ToolStripSeparator1, Me.tsbOpenFile, Me.tsbOpenPath})
        Me.cmsSuche.Name = "cmsSuche"
        Me.cmsSuche.Size = New System.Drawing.Size(239, 101)
        '
        'SuchenToolStripMenuItem
        '
        Me.SuchenToolStripMenuItem.Name = "SuchenToolStripMenuItem"
        Me.SuchenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SuchenToolStripMenuItem.Text = "Suchen"
        '
        'tstb
        '
        Me.tstb.Name = "tstb"
        Me.tstb.Size = New System.Drawing.Size(100, 23)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'tsbOpenFile
        '
        Me.tsbOpenFile.Name = "tsbOpenFile"
        Me.tsbOpenFile.Size = New System.Drawing.Size(238, 22)
        Me.tsbOpenFile.Text = "Plan im externen Viewer öffnen"
        '
        'tsbOpenPath
        '
        Me.tsbOpenPath.Name = "tsbOpenPath"
        Me.tsbOpenPath.Size = New System.Drawing.Size(238, 22)
        Me.tsbOpenPath.Text = "Planverzeichnis öffnen"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ID"
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "DWG_Nummer"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Plannummer"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Wirtschaftskoerper"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Wirtschaftskörper"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "DWG_GeschossName"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Geschoß"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "DWG_Massstab"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Maßstab"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 60
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "DWG_Planart"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Planart"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "DWG_Datum"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Plan Datum"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "dwg_Anmerkungen"
        Me.DataGridViewTextBoxColumn8.HeaderText = "Anmerkung"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "objcafm"
        Me.DataGridViewTextBoxColumn9.HeaderText = "CAD-Projektsbetreuer"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 135
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn10.HeaderText = ""
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'colID
        '
        Me.colID.DataPropertyName = "ID"
        Me.colID.HeaderText = "ID"
        Me.colID.MinimumWidth = 24
        Me.colID.Name = "colID"
        Me.colID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colID.Visible = False
        '
        'colPRJNummer
        '
        Me.colPRJNummer.DataPropertyName = "DWG_PRJNummer"
        Me.colPRJNummer.HeaderText = "Lieg-ID"
        Me.colPRJNummer.MinimumWidth = 24
        Me.colPRJNummer.Name = "colPRJNummer"
        Me.colPRJNummer.ReadOnly = True
        Me.colPRJNummer.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPRJNummer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colPRJNummer.Width = 70
        '
        'colDwgNummer
        '
        Me.colDwgNummer.DataPropertyName = "DWG_Nummer"
        Me.colDwgNummer.HeaderText = "Plannummer"
        Me.colDwgNummer.MinimumWidth = 24
        Me.colDwgNummer.Name = "colDwgNummer"
        Me.colDwgNummer.ReadOnly = True
        Me.colDwgNummer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colDwgNummer.Width = 80
        '
        'colExt
        '
        Me.colExt.DataPropertyName = "ext"
        Me.colExt.HeaderText = ""
        Me.colExt.MinimumWidth = 24
        Me.colExt.Name = "colExt"
        Me.colExt.ReadOnly = True
        Me.colExt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colExt.Width = 30
        '
        'colWirtschaftskoerper
        '
        Me.colWirtschaftskoerper.DataPropertyName = "Wirtschaftskoerper"
        Me.colWirtschaftskoerper.HeaderText = "Wirtschaftskörper"
        Me.colWirtschaftskoerper.MinimumWidth = 24
        Me.colWirtschaftskoerper.Name = "colWirtschaftskoerper"
        Me.colWirtschaftskoerper.ReadOnly = True
        Me.colWirtschaftskoerper.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colWirtschaftskoerper.Width = 150
        '
        'colgeschoss
        '
        Me.colgeschoss.DataPropertyName = "DWG_GeschossName"
        Me.colgeschoss.HeaderText = "Geschoß"
        Me.colgeschoss.MaxInputLength = 100
        Me.colgeschoss.MinimumWidth = 24
        Me.colgeschoss.Name = "colgeschoss"
        Me.colgeschoss.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colMassstab
        '
        Me.colMassstab.DataPropertyName = "DWG_Massstab"
        Me.colMassstab.HeaderText = "Maßstab"
        Me.colMassstab.MaxInputLength = 50
        Me.colMassstab.MinimumWidth = 24
        Me.colMassstab.Name = "colMassstab"
        Me.colMassstab.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colMassstab.Width = 60
        '
        'colPlanart
        '
        Me.colPlanart.DataPropertyName = "DWG_Planart"
        Me.colPlanart.HeaderText = "Planart"
        Me.colPlanart.MaxInputLength = 100
        Me.colPlanart.MinimumWidth = 24
        Me.colPlanart.Name = "colPlanart"
        Me.colPlanart.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colPlanDatum
        '
        Me.colPlanDatum.DataPropertyName = "DWG_Datum"
        Me.colPlanDatum.HeaderText = "Plan Datum"
        Me.colPlanDatum.MaxInputLength = 50
        Me.colPlanDatum.MinimumWidth = 24
        Me.colPlanDatum.Name = "colPlanDatum"
        Me.colPlanDatum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colAnmerkung
        '
        Me.colAnmerkung.DataPropertyName = "dwg_Anmerkungen"
        Me.colAnmerkung.HeaderText = "Anmerkung"
        Me.colAnmerkung.MaxInputLength = 100
        Me.colAnmerkung.MinimumWidth = 24
        Me.colAnmerkung.Name = "colAnmerkung"
        Me.colAnmerkung.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colRKVVIEWPlanart
        '
        Me.colRKVVIEWPlanart.DataPropertyName = "rkv_view_planart"
        Me.colRKVVIEWPlanart.HeaderText = "RKVView Planart"
        Me.colRKVVIEWPlanart.MinimumWidth = 24
        Me.colRKVVIEWPlanart.Name = "colRKVVIEWPlanart"
        Me.colRKVVIEWPlanart.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colFilenmae
        '
        Me.colFilenmae.DataPropertyName = "ImportDateiname"
        Me.colFilenmae.HeaderText = "Dateiname"
        Me.colFilenmae.MinimumWidth = 24
        Me.colFilenmae.Name = "colFilenmae"
        Me.colFilenmae.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colBearbeiter
        '
        Me.colBearbeiter.DataPropertyName = "objcafm"
        Me.colBearbeiter.HeaderText = "CAD-Projektsbetreuer"
        Me.colBearbeiter.MaxInputLength = 50
        Me.colBearbeiter.MinimumWidth = 24
        Me.colBearbeiter.Name = "colBearbeiter"
        Me.colBearbeiter.ReadOnly = True
        Me.colBearbeiter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colBearbeiter.Width = 135
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "löschen"
        Me.colDelete.Image = CType(resources.GetObject("colDelete.Image"), System.Drawing.Image)
        Me.colDelete.MinimumWidth = 24
        Me.colDelete.Name = "colDelete"
        Me.colDelete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colDelete.ToolTipText = "löschen "
        Me.colDelete.Width = 60
        '
        'colInaktiv
        '
        Me.colInaktiv.HeaderText = "inaktiv"
        Me.colInaktiv.Image = CType(resources.GetObject("colInaktiv.Image"), System.Drawing.Image)
        Me.colInaktiv.MinimumWidth = 24
        Me.colInaktiv.Name = "colInaktiv"
        Me.colInaktiv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colInaktiv.ToolTipText = "inaktiv setzen"
        Me.colInaktiv.Width = 60
        '
        'colFill
        '
        Me.colFill.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFill.HeaderText = ""
        Me.colFill.MinimumWidth = 24
        Me.colFill.Name = "colFill"
        Me.colFill.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'ucSearchScanplaene
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ucSearchScanplaene"
        Me.Size = New System.Drawing.Size(953, 494)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgScanplaene, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.cmsSuche.ResumeLayout(False)
        Me.cmsSuche.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents panHTrim_Filter As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbueberschrift As System.Windows.Forms.Label
    Friend WithEvents lbCount As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdCheckDrawings As System.Windows.Forms.Button
    Friend WithEvents cmdFilterAdd As System.Windows.Forms.Button
    Friend WithEvents cbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents FLP1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents dgScanplaene As TORTERIO.ADGV.AdvancedDataGridView
    Friend WithEvents cmsSuche As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SuchenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstb As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpenFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbOpenPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkOpenViewer As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents chkShowInaktive As System.Windows.Forms.CheckBox
    Friend WithEvents colID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPRJNummer As TORTERIO.TORTERIO_LinkColumn
    Friend WithEvents colDwgNummer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWirtschaftskoerper As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colgeschoss As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMassstab As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPlanart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPlanDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAnmerkung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRKVVIEWPlanart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFilenmae As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBearbeiter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colInaktiv As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colFill As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
