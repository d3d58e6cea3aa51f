Imports System.ComponentModel

Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    'Hinweis: Die folgende Prozedur ist für Windows Form-Designer erforderlich.
    'Sie kann mit dem Windows Form-Designer modifiziert werden.
    'Die Modifikation mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DefaultTheme1 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmsTree))
        Me.trvFMS = New TORTERIO.TORTERIO_TreeView()
        Me.cmsNodeLink = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiVorlage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgDataTree32 = New System.Windows.Forms.ImageList(Me.components)
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.prgTreeProgess = New System.Windows.Forms.ProgressBar()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.trvFav = New TORTERIO.TORTERIO_TreeView()
        Me.cmnuFav = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFavDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenFMSTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFavSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertyGrid1 = New TORTERIO.TORTERIO_PropertyGrid()
        Me.toolTree = New System.Windows.Forms.ToolStrip()
        Me.tsbRefreshTree = New System.Windows.Forms.ToolStripButton()
        Me.tsbAbortTree = New System.Windows.Forms.ToolStripButton()
        Me.tscSearch = New System.Windows.Forms.ToolStripComboBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbFavoriten = New System.Windows.Forms.ToolStripButton()
        Me.tsbFindAllPlansNotFound = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tspConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRKVUeber = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.tsbInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFmsProject = New System.Windows.Forms.ToolStripButton()
        Me.tsbOrdner = New System.Windows.Forms.ToolStripButton()
        Me.tsbVorlagen = New System.Windows.Forms.ToolStripButton()
        Me.tsbWebPlaene = New System.Windows.Forms.ToolStripButton()
        Me.tsbIfcModels = New System.Windows.Forms.ToolStripButton()
        Me.stsMain = New System.Windows.Forms.StatusStrip()
        Me.lblSts = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgSts = New System.Windows.Forms.ToolStripProgressBar()
        Me.bgTreeFill = New System.ComponentModel.BackgroundWorker()
        Me.cmnuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExpandAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCollapseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.timSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuPlanNode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNVSetSTD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNVStd_AP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNVStd_OBJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNVStd_LIEG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNVAddView = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenExplorerPlan = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiImWebÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDWFHistorie = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNameView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNVNSetNV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNVNDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandTimer = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New TORTERIO.BLL.TORTERIOHelpProvider()
        Me.cmsNodeLink.SuspendLayout()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.cmnuFav.SuspendLayout()
        Me.toolTree.SuspendLayout()
        Me.stsMain.SuspendLayout()
        Me.cmnuMain.SuspendLayout()
        Me.cmnuPlanNode.SuspendLayout()
        Me.cmnuNameView.SuspendLayout()
        Me.SuspendLayout()
        '
        'trvFMS
        '
        Me.trvFMS.AllowDrop = True
        Me.trvFMS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvFMS.BackColor = System.Drawing.Color.White
        Me.trvFMS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvFMS.ContextMenuStrip = Me.cmsNodeLink
        Me.trvFMS.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trvFMS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.trvFMS.FullRowSelect = True
        Me.HelpProvider1.SetHelpKeyword(Me.trvFMS, "fmsbaumbeschreibung")
        Me.HelpProvider1.SetHelpNavigator(Me.trvFMS, System.Windows.Forms.HelpNavigator.Topic)
        Me.trvFMS.HotTracking = True
        Me.trvFMS.Location = New System.Drawing.Point(0, 117)
        Me.trvFMS.Name = "trvFMS"
        Me.HelpProvider1.SetShowHelp(Me.trvFMS, True)
        Me.trvFMS.ShowLines = False
        Me.trvFMS.ShowNodeToolTips = True
        Me.trvFMS.Size = New System.Drawing.Size(889, 106)
        Me.trvFMS.TabIndex = 0
        Me.trvFMS.Theme = DefaultTheme1
        Me.trvFMS.Visible = False
        '
        'cmsNodeLink
        '
        Me.cmsNodeLink.BackColor = System.Drawing.Color.White
        Me.cmsNodeLink.DropShadowEnabled = False
        Me.cmsNodeLink.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cmsNodeLink.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmsNodeLink.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsNodeLink.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiVorlage, Me.tsmiOpenExplorer})
        Me.cmsNodeLink.Name = "cmsNodeLink"
        Me.cmsNodeLink.Size = New System.Drawing.Size(178, 48)
        '
        'tsmiVorlage
        '
        Me.tsmiVorlage.Name = "tsmiVorlage"
        Me.tsmiVorlage.Size = New System.Drawing.Size(177, 22)
        Me.tsmiVorlage.Text = "Vorlagen verwalten"
        '
        'tsmiOpenExplorer
        '
        Me.tsmiOpenExplorer.Name = "tsmiOpenExplorer"
        Me.tsmiOpenExplorer.Size = New System.Drawing.Size(177, 22)
        Me.tsmiOpenExplorer.Text = "Im Explorer öffnen"
        '
        'imgDataTree32
        '
        Me.imgDataTree32.ImageStream = CType(resources.GetObject("imgDataTree32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDataTree32.TransparentColor = System.Drawing.Color.White
        Me.imgDataTree32.Images.SetKeyName(0, "ansicht")
        Me.imgDataTree32.Images.SetKeyName(1, "aussenpl")
        Me.imgDataTree32.Images.SetKeyName(2, "gesch")
        Me.imgDataTree32.Images.SetKeyName(3, "objekt")
        Me.imgDataTree32.Images.SetKeyName(4, "schnitt")
        Me.imgDataTree32.Images.SetKeyName(5, "hollaus")
        Me.imgDataTree32.Images.SetKeyName(6, "boxout")
        Me.imgDataTree32.Images.SetKeyName(7, "box")
        Me.imgDataTree32.Images.SetKeyName(8, "dwf_notfound")
        Me.imgDataTree32.Images.SetKeyName(9, "dir")
        Me.imgDataTree32.Images.SetKeyName(10, "filedefault")
        Me.imgDataTree32.Images.SetKeyName(11, "dwf")
        Me.imgDataTree32.Images.SetKeyName(12, "mdb")
        Me.imgDataTree32.Images.SetKeyName(13, "zip")
        Me.imgDataTree32.Images.SetKeyName(14, "pic")
        Me.imgDataTree32.Images.SetKeyName(15, "doc")
        Me.imgDataTree32.Images.SetKeyName(16, "dwg")
        Me.imgDataTree32.Images.SetKeyName(17, "pdf")
        Me.imgDataTree32.Images.SetKeyName(18, "txt")
        Me.imgDataTree32.Images.SetKeyName(19, "xls")
        Me.imgDataTree32.Images.SetKeyName(20, "GBMP")
        Me.imgDataTree32.Images.SetKeyName(21, "lieg")
        Me.imgDataTree32.Images.SetKeyName(22, "land")
        Me.imgDataTree32.Images.SetKeyName(23, "refresh.bmp")
        Me.imgDataTree32.Images.SetKeyName(24, "lieg_ix")
        Me.imgDataTree32.Images.SetKeyName(25, "abort")
        Me.imgDataTree32.Images.SetKeyName(26, "view")
        Me.imgDataTree32.Images.SetKeyName(27, "historie")
        '
        'splMain
        '
        Me.splMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splMain.Location = New System.Drawing.Point(0, 28)
        Me.splMain.Name = "splMain"
        Me.splMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.BackColor = System.Drawing.Color.White
        Me.splMain.Panel1.Controls.Add(Me.prgTreeProgess)
        Me.splMain.Panel1.Controls.Add(Me.trvFMS)
        Me.splMain.Panel1.Controls.Add(Me.lblTime)
        Me.splMain.Panel1.Controls.Add(Me.lblProgress)
        Me.HelpProvider1.SetHelpKeyword(Me.splMain.Panel1, "fmsbaumbeschreibung")
        Me.HelpProvider1.SetHelpNavigator(Me.splMain.Panel1, System.Windows.Forms.HelpNavigator.Topic)
        Me.HelpProvider1.SetShowHelp(Me.splMain.Panel1, True)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splMain.Panel2.Controls.Add(Me.trvFav)
        Me.splMain.Panel2.Controls.Add(Me.PropertyGrid1)
        Me.splMain.Size = New System.Drawing.Size(902, 457)
        Me.splMain.SplitterDistance = 311
        Me.splMain.TabIndex = 6
        '
        'prgTreeProgess
        '
        Me.prgTreeProgess.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgTreeProgess.Location = New System.Drawing.Point(6, 65)
        Me.prgTreeProgess.Name = "prgTreeProgess"
        Me.prgTreeProgess.Size = New System.Drawing.Size(883, 20)
        Me.prgTreeProgess.TabIndex = 2
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(3, 294)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(39, 13)
        Me.lblTime.TabIndex = 1
        Me.lblTime.Text = "Label2"
        Me.lblTime.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.Color.White
        Me.lblProgress.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.DarkRed
        Me.lblProgress.Location = New System.Drawing.Point(3, 46)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(184, 16)
        Me.lblProgress.TabIndex = 3
        Me.lblProgress.Text = "FMS Baum wird aufgebaut..."
        '
        'trvFav
        '
        Me.trvFav.AllowDrop = True
        Me.trvFav.BackColor = System.Drawing.Color.White
        Me.trvFav.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvFav.ContextMenuStrip = Me.cmnuFav
        Me.trvFav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFav.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trvFav.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.trvFav.FullRowSelect = True
        Me.HelpProvider1.SetHelpKeyword(Me.trvFav, "fmsbaumfavanzeigen")
        Me.HelpProvider1.SetHelpNavigator(Me.trvFav, System.Windows.Forms.HelpNavigator.Topic)
        Me.trvFav.HideSelection = False
        Me.trvFav.HotTracking = True
        Me.trvFav.ImageIndex = 0
        Me.trvFav.ImageList = Me.imgDataTree32
        Me.trvFav.Location = New System.Drawing.Point(0, 0)
        Me.trvFav.Name = "trvFav"
        Me.trvFav.SelectedImageIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.trvFav, True)
        Me.trvFav.ShowLines = False
        Me.trvFav.ShowPlusMinus = False
        Me.trvFav.ShowRootLines = False
        Me.trvFav.Size = New System.Drawing.Size(902, 142)
        Me.trvFav.TabIndex = 6
        Me.trvFav.Theme = DefaultTheme1
        '
        'cmnuFav
        '
        Me.cmnuFav.BackColor = System.Drawing.Color.White
        Me.cmnuFav.DropShadowEnabled = False
        Me.cmnuFav.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cmnuFav.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.cmnuFav.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuFav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFavDelete, Me.ToolStripSeparator3, Me.mnuOpenFMSTree, Me.ToolStripSeparator4, Me.mnuFavSave})
        Me.cmnuFav.Name = "cmnuFav"
        Me.cmnuFav.Size = New System.Drawing.Size(191, 94)
        '
        'mnuFavDelete
        '
        Me.mnuFavDelete.Image = CType(resources.GetObject("mnuFavDelete.Image"), System.Drawing.Image)
        Me.mnuFavDelete.Name = "mnuFavDelete"
        Me.mnuFavDelete.Size = New System.Drawing.Size(190, 26)
        Me.mnuFavDelete.Text = "Löschen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(187, 6)
        '
        'mnuOpenFMSTree
        '
        Me.mnuOpenFMSTree.Name = "mnuOpenFMSTree"
        Me.mnuOpenFMSTree.Size = New System.Drawing.Size(190, 26)
        Me.mnuOpenFMSTree.Text = "Im Baum anzeigen..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(187, 6)
        '
        'mnuFavSave
        '
        Me.mnuFavSave.Image = CType(resources.GetObject("mnuFavSave.Image"), System.Drawing.Image)
        Me.mnuFavSave.Name = "mnuFavSave"
        Me.mnuFavSave.Size = New System.Drawing.Size(190, 26)
        Me.mnuFavSave.Text = "Speichern"
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.PropertyGrid1.CategoryForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.PropertyGrid1.DisabledItemForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.PropertyGrid1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PropertyGrid1.HelpBackColor = System.Drawing.Color.White
        Me.PropertyGrid1.HelpBorderColor = System.Drawing.Color.White
        Me.PropertyGrid1.HelpForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.PropertyGrid1.HelpVisible = False
        Me.PropertyGrid1.LineColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.PropertyGrid1.Location = New System.Drawing.Point(270, 52)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(66, 87)
        Me.PropertyGrid1.TabIndex = 5
        Me.PropertyGrid1.Theme = DefaultTheme1
        Me.PropertyGrid1.ToolbarVisible = False
        Me.PropertyGrid1.ViewBackColor = System.Drawing.Color.White
        Me.PropertyGrid1.ViewBorderColor = System.Drawing.Color.White
        Me.PropertyGrid1.ViewForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.PropertyGrid1.Visible = False
        '
        'toolTree
        '
        Me.toolTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.toolTree.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolTree.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.toolTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRefreshTree, Me.tsbAbortTree, Me.tscSearch, Me.tsbSearch, Me.tsbFavoriten, Me.tsbFindAllPlansNotFound, Me.ToolStripSeparator1, Me.tspConfig, Me.ToolStripSeparator2, Me.tsbRKVUeber, Me.ToolStripSeparator6, Me.tsb1, Me.ToolStripSeparator7, Me.tsbHelp, Me.tsbInfo, Me.ToolStripSeparator8, Me.tsbFmsProject, Me.tsbOrdner, Me.tsbVorlagen, Me.tsbWebPlaene, Me.tsbIfcModels})
        Me.toolTree.Location = New System.Drawing.Point(0, 0)
        Me.toolTree.Name = "toolTree"
        Me.toolTree.Size = New System.Drawing.Size(902, 27)
        Me.toolTree.TabIndex = 4
        Me.toolTree.Text = "ToolStrip1"
        '
        'tsbRefreshTree
        '
        Me.tsbRefreshTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbRefreshTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefreshTree.Image = CType(resources.GetObject("tsbRefreshTree.Image"), System.Drawing.Image)
        Me.tsbRefreshTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefreshTree.Name = "tsbRefreshTree"
        Me.tsbRefreshTree.Size = New System.Drawing.Size(24, 24)
        Me.tsbRefreshTree.Text = "Aktualisieren"
        Me.tsbRefreshTree.ToolTipText = "Baum neu aufbauen."
        '
        'tsbAbortTree
        '
        Me.tsbAbortTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbAbortTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAbortTree.Image = CType(resources.GetObject("tsbAbortTree.Image"), System.Drawing.Image)
        Me.tsbAbortTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbortTree.Name = "tsbAbortTree"
        Me.tsbAbortTree.Size = New System.Drawing.Size(24, 24)
        Me.tsbAbortTree.Text = "Abbrechen"
        Me.tsbAbortTree.Visible = False
        '
        'tscSearch
        '
        Me.tscSearch.AutoSize = False
        Me.tscSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tscSearch.Name = "tscSearch"
        Me.tscSearch.Size = New System.Drawing.Size(170, 23)
        '
        'tsbSearch
        '
        Me.tsbSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(24, 24)
        Me.tsbSearch.Text = "Im Baum suchen"
        '
        'tsbFavoriten
        '
        Me.tsbFavoriten.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbFavoriten.CheckOnClick = True
        Me.tsbFavoriten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFavoriten.Image = CType(resources.GetObject("tsbFavoriten.Image"), System.Drawing.Image)
        Me.tsbFavoriten.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbFavoriten.Name = "tsbFavoriten"
        Me.tsbFavoriten.Size = New System.Drawing.Size(24, 24)
        Me.tsbFavoriten.Text = "Favoriten anzeigen"
        '
        'tsbFindAllPlansNotFound
        '
        Me.tsbFindAllPlansNotFound.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbFindAllPlansNotFound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFindAllPlansNotFound.Image = CType(resources.GetObject("tsbFindAllPlansNotFound.Image"), System.Drawing.Image)
        Me.tsbFindAllPlansNotFound.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFindAllPlansNotFound.Name = "tsbFindAllPlansNotFound"
        Me.tsbFindAllPlansNotFound.Size = New System.Drawing.Size(59, 24)
        Me.tsbFindAllPlansNotFound.Text = "kein Plan"
        Me.tsbFindAllPlansNotFound.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'tspConfig
        '
        Me.tspConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tspConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tspConfig.Image = CType(resources.GetObject("tspConfig.Image"), System.Drawing.Image)
        Me.tspConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tspConfig.Name = "tspConfig"
        Me.tspConfig.Size = New System.Drawing.Size(24, 24)
        Me.tspConfig.Text = "Optionen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'tsbRKVUeber
        '
        Me.tsbRKVUeber.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbRKVUeber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRKVUeber.Image = CType(resources.GetObject("tsbRKVUeber.Image"), System.Drawing.Image)
        Me.tsbRKVUeber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRKVUeber.Name = "tsbRKVUeber"
        Me.tsbRKVUeber.Size = New System.Drawing.Size(24, 24)
        Me.tsbRKVUeber.Text = "RKV Übernahme verschieben..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 27)
        '
        'tsb1
        '
        Me.tsb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsb1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb1.Image = CType(resources.GetObject("tsb1.Image"), System.Drawing.Image)
        Me.tsb1.ImageTransparentColor = System.Drawing.Color.White
        Me.tsb1.Name = "tsb1"
        Me.tsb1.Size = New System.Drawing.Size(24, 24)
        Me.tsb1.Text = "Scanpläne suchen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 27)
        '
        'tsbHelp
        '
        Me.tsbHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(24, 24)
        Me.tsbHelp.Text = "Hilfe"
        '
        'tsbInfo
        '
        Me.tsbInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInfo.Image = CType(resources.GetObject("tsbInfo.Image"), System.Drawing.Image)
        Me.tsbInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInfo.Name = "tsbInfo"
        Me.tsbInfo.Size = New System.Drawing.Size(24, 24)
        Me.tsbInfo.Text = "Info"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 27)
        '
        'tsbFmsProject
        '
        Me.tsbFmsProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbFmsProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFmsProject.Image = CType(resources.GetObject("tsbFmsProject.Image"), System.Drawing.Image)
        Me.tsbFmsProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFmsProject.Name = "tsbFmsProject"
        Me.tsbFmsProject.Size = New System.Drawing.Size(24, 24)
        Me.tsbFmsProject.Text = "FMS Projekte verwalten"
        '
        'tsbOrdner
        '
        Me.tsbOrdner.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbOrdner.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOrdner.Image = CType(resources.GetObject("tsbOrdner.Image"), System.Drawing.Image)
        Me.tsbOrdner.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOrdner.Name = "tsbOrdner"
        Me.tsbOrdner.Size = New System.Drawing.Size(24, 24)
        Me.tsbOrdner.Text = "Ordnerstruktur anlegen/überprüfen"
        '
        'tsbVorlagen
        '
        Me.tsbVorlagen.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbVorlagen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVorlagen.Image = CType(resources.GetObject("tsbVorlagen.Image"), System.Drawing.Image)
        Me.tsbVorlagen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVorlagen.Name = "tsbVorlagen"
        Me.tsbVorlagen.Size = New System.Drawing.Size(24, 24)
        Me.tsbVorlagen.Text = "Vorlagen verwalten"
        '
        'tsbWebPlaene
        '
        Me.tsbWebPlaene.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbWebPlaene.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbWebPlaene.Image = CType(resources.GetObject("tsbWebPlaene.Image"), System.Drawing.Image)
        Me.tsbWebPlaene.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWebPlaene.Name = "tsbWebPlaene"
        Me.tsbWebPlaene.Size = New System.Drawing.Size(24, 24)
        Me.tsbWebPlaene.Text = "Webpläne"
        '
        'tsbIfcModels
        '
        Me.tsbIfcModels.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsbIfcModels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIfcModels.Image = My.Resources.Resources.IFCViewer
        Me.tsbIfcModels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIfcModels.Name = "tsbIfcModels"
        Me.tsbIfcModels.Size = New System.Drawing.Size(24, 24)
        Me.tsbIfcModels.Text = "s"
        '
        'stsMain
        '
        Me.stsMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.stsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblSts, Me.prgSts})
        Me.stsMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.stsMain.Location = New System.Drawing.Point(0, 463)
        Me.stsMain.Name = "stsMain"
        Me.stsMain.Size = New System.Drawing.Size(902, 22)
        Me.stsMain.TabIndex = 5
        Me.stsMain.Visible = False
        '
        'lblSts
        '
        Me.lblSts.Name = "lblSts"
        Me.lblSts.Size = New System.Drawing.Size(37, 15)
        Me.lblSts.Text = "Fertig"
        '
        'prgSts
        '
        Me.prgSts.Name = "prgSts"
        Me.prgSts.Size = New System.Drawing.Size(100, 16)
        Me.prgSts.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'bgTreeFill
        '
        Me.bgTreeFill.WorkerReportsProgress = True
        Me.bgTreeFill.WorkerSupportsCancellation = True
        '
        'cmnuMain
        '
        Me.cmnuMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExpandAll, Me.mnuCollapseAll})
        Me.cmnuMain.Name = "cmnuMain"
        Me.cmnuMain.Size = New System.Drawing.Size(193, 48)
        '
        'mnuExpandAll
        '
        Me.mnuExpandAll.Name = "mnuExpandAll"
        Me.mnuExpandAll.Size = New System.Drawing.Size(192, 22)
        Me.mnuExpandAll.Text = "Alle erweitern"
        '
        'mnuCollapseAll
        '
        Me.mnuCollapseAll.Name = "mnuCollapseAll"
        Me.mnuCollapseAll.Size = New System.Drawing.Size(192, 22)
        Me.mnuCollapseAll.Text = "Alle  zusammenziehen"
        '
        'timSearch
        '
        Me.timSearch.Interval = 3000
        '
        'cmnuPlanNode
        '
        Me.cmnuPlanNode.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuPlanNode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNVSetSTD, Me.mnuNVAddView, Me.tsmiOpenExplorerPlan, Me.tsmiImWebÖffnen, Me.mnuDWFHistorie})
        Me.cmnuPlanNode.Name = "cmnuPlanNode"
        Me.cmnuPlanNode.Size = New System.Drawing.Size(222, 114)
        '
        'mnuNVSetSTD
        '
        Me.mnuNVSetSTD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNVStd_AP, Me.mnuNVStd_OBJ, Me.mnuNVStd_LIEG})
        Me.mnuNVSetSTD.Name = "mnuNVSetSTD"
        Me.mnuNVSetSTD.Size = New System.Drawing.Size(221, 22)
        Me.mnuNVSetSTD.Text = "Ansicht übernehmen"
        '
        'mnuNVStd_AP
        '
        Me.mnuNVStd_AP.Name = "mnuNVStd_AP"
        Me.mnuNVStd_AP.Size = New System.Drawing.Size(147, 22)
        Me.mnuNVStd_AP.Text = "Aktueller Plan"
        '
        'mnuNVStd_OBJ
        '
        Me.mnuNVStd_OBJ.Name = "mnuNVStd_OBJ"
        Me.mnuNVStd_OBJ.Size = New System.Drawing.Size(147, 22)
        Me.mnuNVStd_OBJ.Text = "Objekt"
        '
        'mnuNVStd_LIEG
        '
        Me.mnuNVStd_LIEG.Name = "mnuNVStd_LIEG"
        Me.mnuNVStd_LIEG.Size = New System.Drawing.Size(147, 22)
        Me.mnuNVStd_LIEG.Text = "Liegenschaft"
        '
        'mnuNVAddView
        '
        Me.mnuNVAddView.Name = "mnuNVAddView"
        Me.mnuNVAddView.Size = New System.Drawing.Size(221, 22)
        Me.mnuNVAddView.Text = "Benannte Ansicht anlegen..."
        '
        'tsmiOpenExplorerPlan
        '
        Me.tsmiOpenExplorerPlan.Name = "tsmiOpenExplorerPlan"
        Me.tsmiOpenExplorerPlan.Size = New System.Drawing.Size(221, 22)
        Me.tsmiOpenExplorerPlan.Text = "Im Explorer öffnen"
        '
        'tsmiImWebÖffnen
        '
        Me.tsmiImWebÖffnen.Name = "tsmiImWebÖffnen"
        Me.tsmiImWebÖffnen.Size = New System.Drawing.Size(221, 22)
        Me.tsmiImWebÖffnen.Text = "Im Web öffnen"
        '
        'mnuDWFHistorie
        '
        Me.mnuDWFHistorie.Name = "mnuDWFHistorie"
        Me.mnuDWFHistorie.Size = New System.Drawing.Size(221, 22)
        Me.mnuDWFHistorie.Text = "DWF Historie"
        '
        'cmnuNameView
        '
        Me.cmnuNameView.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuNameView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNVNSetNV, Me.ToolStripSeparator5, Me.mnuNVNDelete})
        Me.cmnuNameView.Name = "cmnuNameView"
        Me.cmnuNameView.Size = New System.Drawing.Size(190, 62)
        '
        'mnuNVNSetNV
        '
        Me.mnuNVNSetNV.Name = "mnuNVNSetNV"
        Me.mnuNVNSetNV.Size = New System.Drawing.Size(189, 26)
        Me.mnuNVNSetNV.Text = "Ansich übernehmen"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(186, 6)
        '
        'mnuNVNDelete
        '
        Me.mnuNVNDelete.Image = CType(resources.GetObject("mnuNVNDelete.Image"), System.Drawing.Image)
        Me.mnuNVNDelete.Name = "mnuNVNDelete"
        Me.mnuNVNDelete.Size = New System.Drawing.Size(189, 26)
        Me.mnuNVNDelete.Text = "Löschen"
        '
        'ExpandTimer
        '
        Me.ExpandTimer.Interval = 5000
        '
        'fmsTree
        '
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.toolTree)
        Me.Controls.Add(Me.splMain)
        Me.Name = "fmsTree"
        Me.Size = New System.Drawing.Size(902, 485)
        Me.cmsNodeLink.ResumeLayout(False)
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel1.PerformLayout()
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.cmnuFav.ResumeLayout(False)
        Me.toolTree.ResumeLayout(False)
        Me.toolTree.PerformLayout()
        Me.stsMain.ResumeLayout(False)
        Me.stsMain.PerformLayout()
        Me.cmnuMain.ResumeLayout(False)
        Me.cmnuPlanNode.ResumeLayout(False)
        Me.cmnuNameView.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
