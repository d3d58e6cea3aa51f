<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIfcModels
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
        Dim TORTERIO_AlternatingRowsDefaultCellStyleDG2 As TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG = New TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG()
        Dim DefaultTheme7 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim TORTERIO_ColumnHeadersDefaultCellStyleDG2 As TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG()
        Dim TORTERIO_DefaultCellStyleDG2 As TORTERIO.TORTERIO_DefaultCellStyleDG = New TORTERIO.TORTERIO_DefaultCellStyleDG()
        Dim TORTERIO_RowHeadersDefaultCellStyleDG2 As TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG()
        Dim DefaultTheme8 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim TORTERIO_AlternatingRowsDefaultCellStyleDG3 As TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG = New TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG()
        Dim TORTERIO_ColumnHeadersDefaultCellStyleDG3 As TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG()
        Dim TORTERIO_DefaultCellStyleDG3 As TORTERIO.TORTERIO_DefaultCellStyleDG = New TORTERIO.TORTERIO_DefaultCellStyleDG()
        Dim TORTERIO_RowHeadersDefaultCellStyleDG3 As TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG()
        Dim DefaultTheme9 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim TORTERIO_AlternatingRowsDefaultCellStyleDG4 As TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG = New TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG()
        Dim TORTERIO_ColumnHeadersDefaultCellStyleDG4 As TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG()
        Dim TORTERIO_DefaultCellStyleDG4 As TORTERIO.TORTERIO_DefaultCellStyleDG = New TORTERIO.TORTERIO_DefaultCellStyleDG()
        Dim TORTERIO_RowHeadersDefaultCellStyleDG4 As TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG()
        Dim DefaultTheme10 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FIfcModels))
        Me.bDeleteProjects = New System.Windows.Forms.Button()
        Me.lIfcModels = New System.Windows.Forms.Label()
        Me.lProjects = New System.Windows.Forms.Label()
        Me.lFmsNodes = New System.Windows.Forms.Label()
        Me.dgFmsNodes = New TORTERIO.TORTERIO_DataGridView()
        Me.dgcSelectedObject = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgtbcFmsProjectIdObjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcNameObjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcIfcProjectsObjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgIfcModels = New TORTERIO.TORTERIO_DataGridView()
        Me.dgcbcSelectedModels = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgtbcDisplayNameModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcNameModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcDescriptionModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcIfcModelIDModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcIfcProjectIDModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgcbcIsVisibleModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcVersionNumModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCrUidModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCrDatModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcChUidModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcChDatModels = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgfbIfcProjects = New TORTERIO.DataGridFilterBox()
        Me.dgIfcProjects = New TORTERIO.TORTERIO_DataGridView()
        Me.dgcSelectedIfcProject = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgtbcIfcProjectIDProject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCRDATProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCRUIDProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCHDATProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcCHUIDProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcNameProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcDescriptionProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgtbcEndDateProjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bReloadProjectTable = New System.Windows.Forms.Button()
        Me.bAddProject = New System.Windows.Forms.Button()
        Me.bAssignProjects = New System.Windows.Forms.Button()
        Me.bReloadObjects = New System.Windows.Forms.Button()
        Me.bDeleteObject = New System.Windows.Forms.Button()
        Me.bAddModels = New System.Windows.Forms.Button()
        Me.bReloadModels = New System.Windows.Forms.Button()
        Me.bDeleteModel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lDetails = New System.Windows.Forms.Label()
        Me.lProjectName = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.bExportIFC = New System.Windows.Forms.Button()
        CType(Me.dgFmsNodes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgIfcModels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgIfcProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bDeleteProjects
        '
        Me.bDeleteProjects.BackgroundImage = My.Resources.Resources.Löschen_32
        Me.bDeleteProjects.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bDeleteProjects.FlatAppearance.BorderSize = 0
        Me.bDeleteProjects.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bDeleteProjects.Location = New System.Drawing.Point(805, 18)
        Me.bDeleteProjects.Margin = New System.Windows.Forms.Padding(2)
        Me.bDeleteProjects.Name = "bDeleteProjects"
        Me.bDeleteProjects.Size = New System.Drawing.Size(20, 20)
        Me.bDeleteProjects.TabIndex = 0
        Me.bDeleteProjects.UseVisualStyleBackColor = True
        '
        'lIfcModels
        '
        Me.lIfcModels.AutoSize = True
        Me.lIfcModels.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lIfcModels.Location = New System.Drawing.Point(7, 505)
        Me.lIfcModels.Name = "lIfcModels"
        Me.lIfcModels.Size = New System.Drawing.Size(106, 20)
        Me.lIfcModels.TabIndex = 4
        Me.lIfcModels.Text = "IFC-Modelle"
        '
        'lProjects
        '
        Me.lProjects.AutoSize = True
        Me.lProjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lProjects.Location = New System.Drawing.Point(7, 13)
        Me.lProjects.Name = "lProjects"
        Me.lProjects.Size = New System.Drawing.Size(172, 25)
        Me.lProjects.TabIndex = 5
        Me.lProjects.Text = "Projektauswahl"
        '
        'lFmsNodes
        '
        Me.lFmsNodes.AutoSize = True
        Me.lFmsNodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lFmsNodes.Location = New System.Drawing.Point(5, 282)
        Me.lFmsNodes.Name = "lFmsNodes"
        Me.lFmsNodes.Size = New System.Drawing.Size(71, 20)
        Me.lFmsNodes.TabIndex = 7
        Me.lFmsNodes.Text = "Objekte"
        '
        'dgFmsNodes
        '
        Me.dgFmsNodes.AllowUserToAddRows = False
        Me.dgFmsNodes.AllowUserToDeleteRows = False
        Me.dgFmsNodes.AllowUserToResizeColumns = False
        TORTERIO_AlternatingRowsDefaultCellStyleDG2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG2.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_AlternatingRowsDefaultCellStyleDG2.Theme = DefaultTheme7
        Me.dgFmsNodes.AlternatingRowsDefaultCellStyle = TORTERIO_AlternatingRowsDefaultCellStyleDG2
        Me.dgFmsNodes.BackgroundColor = System.Drawing.Color.White
        Me.dgFmsNodes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgFmsNodes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SunkenHorizontal
        Me.dgFmsNodes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.Theme = DefaultTheme7
        TORTERIO_ColumnHeadersDefaultCellStyleDG2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFmsNodes.ColumnHeadersDefaultCellStyle = TORTERIO_ColumnHeadersDefaultCellStyleDG2
        Me.dgFmsNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFmsNodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgcSelectedObject, Me.dgtbcFmsProjectIdObjects, Me.dgtbcNameObjects, Me.dgtbcIfcProjectsObjects})
        TORTERIO_DefaultCellStyleDG2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_DefaultCellStyleDG2.BackColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG2.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_DefaultCellStyleDG2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_DefaultCellStyleDG2.NullValue = "-"
        TORTERIO_DefaultCellStyleDG2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_DefaultCellStyleDG2.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG2.Theme = DefaultTheme7
        TORTERIO_DefaultCellStyleDG2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgFmsNodes.DefaultCellStyle = TORTERIO_DefaultCellStyleDG2
        Me.dgFmsNodes.EnableHeadersVisualStyles = False
        Me.dgFmsNodes.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgFmsNodes.GridColor = System.Drawing.Color.White
        Me.dgFmsNodes.Location = New System.Drawing.Point(10, 313)
        Me.dgFmsNodes.Margin = New System.Windows.Forms.Padding(2)
        Me.dgFmsNodes.Name = "dgFmsNodes"
        Me.dgFmsNodes.ReadOnly = True
        TORTERIO_RowHeadersDefaultCellStyleDG2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_RowHeadersDefaultCellStyleDG2.BackColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG2.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_RowHeadersDefaultCellStyleDG2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG2.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG2.Theme = DefaultTheme7
        TORTERIO_RowHeadersDefaultCellStyleDG2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFmsNodes.RowHeadersDefaultCellStyle = TORTERIO_RowHeadersDefaultCellStyleDG2
        Me.dgFmsNodes.RowHeadersVisible = False
        Me.dgFmsNodes.RowHeadersWidth = 51
        Me.dgFmsNodes.RowTemplate.Height = 24
        Me.dgFmsNodes.Size = New System.Drawing.Size(860, 170)
        Me.dgFmsNodes.TabIndex = 6
        Me.dgFmsNodes.Theme = DefaultTheme8
        '
        'dgcSelectedObject
        '
        Me.dgcSelectedObject.HeaderText = ""
        Me.dgcSelectedObject.Name = "dgcSelectedObject"
        Me.dgcSelectedObject.ReadOnly = True
        Me.dgcSelectedObject.Width = 30
        '
        'dgtbcFmsProjectIdObjects
        '
        Me.dgtbcFmsProjectIdObjects.DataPropertyName = "FMS_PROJECT_ID"
        Me.dgtbcFmsProjectIdObjects.HeaderText = "Project-ID"
        Me.dgtbcFmsProjectIdObjects.Name = "dgtbcFmsProjectIdObjects"
        Me.dgtbcFmsProjectIdObjects.ReadOnly = True
        '
        'dgtbcNameObjects
        '
        Me.dgtbcNameObjects.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgtbcNameObjects.DataPropertyName = "Name"
        Me.dgtbcNameObjects.HeaderText = "Name"
        Me.dgtbcNameObjects.Name = "dgtbcNameObjects"
        Me.dgtbcNameObjects.ReadOnly = True
        '
        'dgtbcIfcProjectsObjects
        '
        Me.dgtbcIfcProjectsObjects.DataPropertyName = "IFC_PROJECT_ID"
        Me.dgtbcIfcProjectsObjects.HeaderText = "IfcProjId"
        Me.dgtbcIfcProjectsObjects.Name = "dgtbcIfcProjectsObjects"
        Me.dgtbcIfcProjectsObjects.ReadOnly = True
        Me.dgtbcIfcProjectsObjects.Visible = False
        '
        'dgIfcModels
        '
        Me.dgIfcModels.AllowUserToAddRows = False
        Me.dgIfcModels.AllowUserToDeleteRows = False
        Me.dgIfcModels.AllowUserToResizeColumns = False
        Me.dgIfcModels.AllowUserToResizeRows = False
        TORTERIO_AlternatingRowsDefaultCellStyleDG3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG3.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_AlternatingRowsDefaultCellStyleDG3.Theme = DefaultTheme7
        Me.dgIfcModels.AlternatingRowsDefaultCellStyle = TORTERIO_AlternatingRowsDefaultCellStyleDG3
        Me.dgIfcModels.BackgroundColor = System.Drawing.Color.White
        Me.dgIfcModels.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgIfcModels.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SunkenHorizontal
        Me.dgIfcModels.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.Theme = DefaultTheme7
        TORTERIO_ColumnHeadersDefaultCellStyleDG3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgIfcModels.ColumnHeadersDefaultCellStyle = TORTERIO_ColumnHeadersDefaultCellStyleDG3
        Me.dgIfcModels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgIfcModels.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgcbcSelectedModels, Me.dgtbcDisplayNameModels, Me.dgtbcNameModels, Me.dgtbcDescriptionModels, Me.dgtbcIfcModelIDModels, Me.dgtbcIfcProjectIDModels, Me.dgcbcIsVisibleModels, Me.dgtbcVersionNumModels, Me.dgtbcCrUidModels, Me.dgtbcCrDatModels, Me.dgtbcChUidModels, Me.dgtbcChDatModels})
        TORTERIO_DefaultCellStyleDG3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_DefaultCellStyleDG3.BackColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG3.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_DefaultCellStyleDG3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_DefaultCellStyleDG3.NullValue = "-"
        TORTERIO_DefaultCellStyleDG3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_DefaultCellStyleDG3.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG3.Theme = DefaultTheme7
        TORTERIO_DefaultCellStyleDG3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgIfcModels.DefaultCellStyle = TORTERIO_DefaultCellStyleDG3
        Me.dgIfcModels.EnableHeadersVisualStyles = False
        Me.dgIfcModels.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgIfcModels.GridColor = System.Drawing.Color.White
        Me.dgIfcModels.Location = New System.Drawing.Point(9, 530)
        Me.dgIfcModels.Margin = New System.Windows.Forms.Padding(2)
        Me.dgIfcModels.Name = "dgIfcModels"
        Me.dgIfcModels.ReadOnly = True
        TORTERIO_RowHeadersDefaultCellStyleDG3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_RowHeadersDefaultCellStyleDG3.BackColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG3.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_RowHeadersDefaultCellStyleDG3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG3.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG3.Theme = DefaultTheme7
        TORTERIO_RowHeadersDefaultCellStyleDG3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgIfcModels.RowHeadersDefaultCellStyle = TORTERIO_RowHeadersDefaultCellStyleDG3
        Me.dgIfcModels.RowHeadersVisible = False
        Me.dgIfcModels.RowHeadersWidth = 51
        Me.dgIfcModels.RowTemplate.Height = 24
        Me.dgIfcModels.Size = New System.Drawing.Size(860, 170)
        Me.dgIfcModels.TabIndex = 3
        Me.dgIfcModels.Theme = DefaultTheme9
        '
        'dgcbcSelectedModels
        '
        Me.dgcbcSelectedModels.HeaderText = ""
        Me.dgcbcSelectedModels.Name = "dgcbcSelectedModels"
        Me.dgcbcSelectedModels.ReadOnly = True
        Me.dgcbcSelectedModels.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgcbcSelectedModels.Width = 30
        '
        'dgtbcDisplayNameModels
        '
        Me.dgtbcDisplayNameModels.DataPropertyName = "DISPLAY_NAME"
        Me.dgtbcDisplayNameModels.HeaderText = "Anzeige Name"
        Me.dgtbcDisplayNameModels.Name = "dgtbcDisplayNameModels"
        Me.dgtbcDisplayNameModels.ReadOnly = True
        '
        'dgtbcNameModels
        '
        Me.dgtbcNameModels.DataPropertyName = "NAME"
        Me.dgtbcNameModels.HeaderText = "Model Name"
        Me.dgtbcNameModels.Name = "dgtbcNameModels"
        Me.dgtbcNameModels.ReadOnly = True
        '
        'dgtbcDescriptionModels
        '
        Me.dgtbcDescriptionModels.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgtbcDescriptionModels.DataPropertyName = "DESCRIPTION"
        Me.dgtbcDescriptionModels.HeaderText = "Beschreibung"
        Me.dgtbcDescriptionModels.Name = "dgtbcDescriptionModels"
        Me.dgtbcDescriptionModels.ReadOnly = True
        '
        'dgtbcIfcModelIDModels
        '
        Me.dgtbcIfcModelIDModels.DataPropertyName = "IFC_MODEL_ID"
        Me.dgtbcIfcModelIDModels.HeaderText = "ModelID"
        Me.dgtbcIfcModelIDModels.Name = "dgtbcIfcModelIDModels"
        Me.dgtbcIfcModelIDModels.ReadOnly = True
        Me.dgtbcIfcModelIDModels.Visible = False
        '
        'dgtbcIfcProjectIDModels
        '
        Me.dgtbcIfcProjectIDModels.DataPropertyName = "IFC_PROJECT_ID"
        Me.dgtbcIfcProjectIDModels.HeaderText = "IFCProjId"
        Me.dgtbcIfcProjectIDModels.Name = "dgtbcIfcProjectIDModels"
        Me.dgtbcIfcProjectIDModels.ReadOnly = True
        Me.dgtbcIfcProjectIDModels.Visible = False
        '
        'dgcbcIsVisibleModels
        '
        Me.dgcbcIsVisibleModels.DataPropertyName = "IS_VISIBLE"
        Me.dgcbcIsVisibleModels.HeaderText = "Sichtbar"
        Me.dgcbcIsVisibleModels.Name = "dgcbcIsVisibleModels"
        Me.dgcbcIsVisibleModels.ReadOnly = True
        '
        'dgtbcVersionNumModels
        '
        Me.dgtbcVersionNumModels.DataPropertyName = "VERSION_NUM"
        Me.dgtbcVersionNumModels.HeaderText = "Version Number"
        Me.dgtbcVersionNumModels.Name = "dgtbcVersionNumModels"
        Me.dgtbcVersionNumModels.ReadOnly = True
        '
        'dgtbcCrUidModels
        '
        Me.dgtbcCrUidModels.DataPropertyName = "CRUID"
        Me.dgtbcCrUidModels.HeaderText = "CRUID"
        Me.dgtbcCrUidModels.Name = "dgtbcCrUidModels"
        Me.dgtbcCrUidModels.ReadOnly = True
        Me.dgtbcCrUidModels.Visible = False
        '
        'dgtbcCrDatModels
        '
        Me.dgtbcCrDatModels.DataPropertyName = "CRDAT"
        Me.dgtbcCrDatModels.HeaderText = "CRDAT"
        Me.dgtbcCrDatModels.Name = "dgtbcCrDatModels"
        Me.dgtbcCrDatModels.ReadOnly = True
        Me.dgtbcCrDatModels.Visible = False
        '
        'dgtbcChUidModels
        '
        Me.dgtbcChUidModels.DataPropertyName = "CHUID"
        Me.dgtbcChUidModels.HeaderText = "CHUID"
        Me.dgtbcChUidModels.Name = "dgtbcChUidModels"
        Me.dgtbcChUidModels.ReadOnly = True
        Me.dgtbcChUidModels.Visible = False
        '
        'dgtbcChDatModels
        '
        Me.dgtbcChDatModels.DataPropertyName = "CHDAT"
        Me.dgtbcChDatModels.HeaderText = "CHDAT"
        Me.dgtbcChDatModels.Name = "dgtbcChDatModels"
        Me.dgtbcChDatModels.ReadOnly = True
        Me.dgtbcChDatModels.Visible = False
        '
        'dgfbIfcProjects
        '
        Me.dgfbIfcProjects.Datagrid = Me.dgIfcProjects
        Me.dgfbIfcProjects.ExcludeColumns = New String(-1) {}
        Me.dgfbIfcProjects.FilterDelay = 500
        Me.dgfbIfcProjects.FilterLabel = Nothing
        Me.dgfbIfcProjects.FilterPrefix = Nothing
        Me.dgfbIfcProjects.FilterPrefixOr = False
        Me.dgfbIfcProjects.Location = New System.Drawing.Point(614, 15)
        Me.dgfbIfcProjects.ManualFilter = Nothing
        Me.dgfbIfcProjects.ManualFilterOr = False
        Me.dgfbIfcProjects.MinimumSize = New System.Drawing.Size(0, 22)
        Me.dgfbIfcProjects.Name = "dgfbIfcProjects"
        Me.dgfbIfcProjects.SetFiltertext = ""
        Me.dgfbIfcProjects.Size = New System.Drawing.Size(162, 23)
        Me.dgfbIfcProjects.TabIndex = 2
        '
        'dgIfcProjects
        '
        Me.dgIfcProjects.AllowUserToAddRows = False
        Me.dgIfcProjects.AllowUserToDeleteRows = False
        Me.dgIfcProjects.AllowUserToResizeColumns = False
        Me.dgIfcProjects.AllowUserToResizeRows = False
        TORTERIO_AlternatingRowsDefaultCellStyleDG4.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_AlternatingRowsDefaultCellStyleDG4.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_AlternatingRowsDefaultCellStyleDG4.Theme = DefaultTheme7
        Me.dgIfcProjects.AlternatingRowsDefaultCellStyle = TORTERIO_AlternatingRowsDefaultCellStyleDG4
        Me.dgIfcProjects.BackgroundColor = System.Drawing.Color.White
        Me.dgIfcProjects.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgIfcProjects.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SunkenHorizontal
        Me.dgIfcProjects.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.Theme = DefaultTheme7
        TORTERIO_ColumnHeadersDefaultCellStyleDG4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgIfcProjects.ColumnHeadersDefaultCellStyle = TORTERIO_ColumnHeadersDefaultCellStyleDG4
        Me.dgIfcProjects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgIfcProjects.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgcSelectedIfcProject, Me.dgtbcIfcProjectIDProject, Me.dgtbcCRDATProjects, Me.dgtbcCRUIDProjects, Me.dgtbcCHDATProjects, Me.dgtbcCHUIDProjects, Me.dgtbcNameProjects, Me.dgtbcDescriptionProjects, Me.dgtbcEndDateProjects})
        TORTERIO_DefaultCellStyleDG4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_DefaultCellStyleDG4.BackColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG4.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_DefaultCellStyleDG4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_DefaultCellStyleDG4.NullValue = "-"
        TORTERIO_DefaultCellStyleDG4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_DefaultCellStyleDG4.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_DefaultCellStyleDG4.Theme = DefaultTheme7
        TORTERIO_DefaultCellStyleDG4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgIfcProjects.DefaultCellStyle = TORTERIO_DefaultCellStyleDG4
        Me.dgIfcProjects.EnableHeadersVisualStyles = False
        Me.dgIfcProjects.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgIfcProjects.GridColor = System.Drawing.Color.White
        Me.dgIfcProjects.Location = New System.Drawing.Point(10, 49)
        Me.dgIfcProjects.Margin = New System.Windows.Forms.Padding(2)
        Me.dgIfcProjects.Name = "dgIfcProjects"
        Me.dgIfcProjects.ReadOnly = True
        TORTERIO_RowHeadersDefaultCellStyleDG4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        TORTERIO_RowHeadersDefaultCellStyleDG4.BackColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG4.Font = New System.Drawing.Font("Arial", 9.0!)
        TORTERIO_RowHeadersDefaultCellStyleDG4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        TORTERIO_RowHeadersDefaultCellStyleDG4.SelectionForeColor = System.Drawing.Color.White
        TORTERIO_RowHeadersDefaultCellStyleDG4.Theme = DefaultTheme7
        TORTERIO_RowHeadersDefaultCellStyleDG4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgIfcProjects.RowHeadersDefaultCellStyle = TORTERIO_RowHeadersDefaultCellStyleDG4
        Me.dgIfcProjects.RowHeadersVisible = False
        Me.dgIfcProjects.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgIfcProjects.RowTemplate.Height = 24
        Me.dgIfcProjects.Size = New System.Drawing.Size(860, 170)
        Me.dgIfcProjects.TabIndex = 1
        Me.dgIfcProjects.Theme = DefaultTheme10
        '
        'dgcSelectedIfcProject
        '
        Me.dgcSelectedIfcProject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgcSelectedIfcProject.DataPropertyName = "Selected"
        Me.dgcSelectedIfcProject.HeaderText = ""
        Me.dgcSelectedIfcProject.Name = "dgcSelectedIfcProject"
        Me.dgcSelectedIfcProject.ReadOnly = True
        Me.dgcSelectedIfcProject.Width = 30
        '
        'dgtbcIfcProjectIDProject
        '
        Me.dgtbcIfcProjectIDProject.DataPropertyName = "IFC_PROJECT_ID"
        Me.dgtbcIfcProjectIDProject.HeaderText = "IfcProjId"
        Me.dgtbcIfcProjectIDProject.Name = "dgtbcIfcProjectIDProject"
        Me.dgtbcIfcProjectIDProject.ReadOnly = True
        Me.dgtbcIfcProjectIDProject.Visible = False
        '
        'dgtbcCRDATProjects
        '
        Me.dgtbcCRDATProjects.DataPropertyName = "CRDAT"
        Me.dgtbcCRDATProjects.HeaderText = "CRDAT"
        Me.dgtbcCRDATProjects.Name = "dgtbcCRDATProjects"
        Me.dgtbcCRDATProjects.ReadOnly = True
        Me.dgtbcCRDATProjects.Visible = False
        '
        'dgtbcCRUIDProjects
        '
        Me.dgtbcCRUIDProjects.DataPropertyName = "CRUID"
        Me.dgtbcCRUIDProjects.HeaderText = "CRUID"
        Me.dgtbcCRUIDProjects.Name = "dgtbcCRUIDProjects"
        Me.dgtbcCRUIDProjects.ReadOnly = True
        Me.dgtbcCRUIDProjects.Visible = False
        '
        'dgtbcCHDATProjects
        '
        Me.dgtbcCHDATProjects.DataPropertyName = "CHDAT"
        Me.dgtbcCHDATProjects.HeaderText = "CHDAT"
        Me.dgtbcCHDATProjects.Name = "dgtbcCHDATProjects"
        Me.dgtbcCHDATProjects.ReadOnly = True
        Me.dgtbcCHDATProjects.Visible = False
        '
        'dgtbcCHUIDProjects
        '
        Me.dgtbcCHUIDProjects.DataPropertyName = "CHUID"
        Me.dgtbcCHUIDProjects.HeaderText = "CHUID"
        Me.dgtbcCHUIDProjects.Name = "dgtbcCHUIDProjects"
        Me.dgtbcCHUIDProjects.ReadOnly = True
        Me.dgtbcCHUIDProjects.Visible = False
        '
        'dgtbcNameProjects
        '
        Me.dgtbcNameProjects.DataPropertyName = "NAME"
        Me.dgtbcNameProjects.FillWeight = 1000.0!
        Me.dgtbcNameProjects.HeaderText = "Name"
        Me.dgtbcNameProjects.Name = "dgtbcNameProjects"
        Me.dgtbcNameProjects.ReadOnly = True
        Me.dgtbcNameProjects.Width = 200
        '
        'dgtbcDescriptionProjects
        '
        Me.dgtbcDescriptionProjects.DataPropertyName = "DESCRIPTION"
        Me.dgtbcDescriptionProjects.FillWeight = 1000.0!
        Me.dgtbcDescriptionProjects.HeaderText = "Beschreibung"
        Me.dgtbcDescriptionProjects.Name = "dgtbcDescriptionProjects"
        Me.dgtbcDescriptionProjects.ReadOnly = True
        Me.dgtbcDescriptionProjects.Width = 300
        '
        'dgtbcEndDateProjects
        '
        Me.dgtbcEndDateProjects.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgtbcEndDateProjects.DataPropertyName = "END_DATE"
        Me.dgtbcEndDateProjects.HeaderText = "Gueltig bis"
        Me.dgtbcEndDateProjects.Name = "dgtbcEndDateProjects"
        Me.dgtbcEndDateProjects.ReadOnly = True
        '
        'bReloadProjectTable
        '
        Me.bReloadProjectTable.BackgroundImage = My.Resources.Resources.refresh_32
        Me.bReloadProjectTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bReloadProjectTable.FlatAppearance.BorderSize = 0
        Me.bReloadProjectTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bReloadProjectTable.Location = New System.Drawing.Point(850, 18)
        Me.bReloadProjectTable.Margin = New System.Windows.Forms.Padding(2)
        Me.bReloadProjectTable.Name = "bReloadProjectTable"
        Me.bReloadProjectTable.Size = New System.Drawing.Size(20, 20)
        Me.bReloadProjectTable.TabIndex = 9
        Me.bReloadProjectTable.UseVisualStyleBackColor = True
        '
        'bAddProject
        '
        Me.bAddProject.BackColor = System.Drawing.SystemColors.Window
        Me.bAddProject.BackgroundImage = My.Resources.Resources.Hinzufuegen_32
        Me.bAddProject.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bAddProject.FlatAppearance.BorderSize = 0
        Me.bAddProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bAddProject.Location = New System.Drawing.Point(781, 18)
        Me.bAddProject.Margin = New System.Windows.Forms.Padding(2)
        Me.bAddProject.Name = "bAddProject"
        Me.bAddProject.Size = New System.Drawing.Size(20, 20)
        Me.bAddProject.TabIndex = 10
        Me.bAddProject.UseVisualStyleBackColor = False
        '
        'bAssignProjects
        '
        Me.bAssignProjects.BackgroundImage = My.Resources.Resources.Hinzufuegen_32
        Me.bAssignProjects.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bAssignProjects.FlatAppearance.BorderSize = 0
        Me.bAssignProjects.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bAssignProjects.Location = New System.Drawing.Point(781, 282)
        Me.bAssignProjects.Margin = New System.Windows.Forms.Padding(2)
        Me.bAssignProjects.Name = "bAssignProjects"
        Me.bAssignProjects.Size = New System.Drawing.Size(20, 20)
        Me.bAssignProjects.TabIndex = 13
        Me.bAssignProjects.UseVisualStyleBackColor = True
        '
        'bReloadObjects
        '
        Me.bReloadObjects.BackgroundImage = My.Resources.Resources.refresh_32
        Me.bReloadObjects.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bReloadObjects.FlatAppearance.BorderSize = 0
        Me.bReloadObjects.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bReloadObjects.Location = New System.Drawing.Point(850, 283)
        Me.bReloadObjects.Margin = New System.Windows.Forms.Padding(2)
        Me.bReloadObjects.Name = "bReloadObjects"
        Me.bReloadObjects.Size = New System.Drawing.Size(20, 20)
        Me.bReloadObjects.TabIndex = 12
        Me.bReloadObjects.UseVisualStyleBackColor = True
        '
        'bDeleteObject
        '
        Me.bDeleteObject.BackgroundImage = My.Resources.Resources.Löschen_32
        Me.bDeleteObject.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bDeleteObject.FlatAppearance.BorderSize = 0
        Me.bDeleteObject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bDeleteObject.Location = New System.Drawing.Point(805, 282)
        Me.bDeleteObject.Margin = New System.Windows.Forms.Padding(2)
        Me.bDeleteObject.Name = "bDeleteObject"
        Me.bDeleteObject.Size = New System.Drawing.Size(20, 20)
        Me.bDeleteObject.TabIndex = 11
        Me.bDeleteObject.UseVisualStyleBackColor = True
        '
        'bAddModels
        '
        Me.bAddModels.BackgroundImage = My.Resources.Resources.Hinzufuegen_32
        Me.bAddModels.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bAddModels.FlatAppearance.BorderSize = 0
        Me.bAddModels.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bAddModels.Location = New System.Drawing.Point(781, 506)
        Me.bAddModels.Margin = New System.Windows.Forms.Padding(2)
        Me.bAddModels.Name = "bAddModels"
        Me.bAddModels.Size = New System.Drawing.Size(20, 20)
        Me.bAddModels.TabIndex = 16
        Me.bAddModels.UseVisualStyleBackColor = True
        '
        'bReloadModels
        '
        Me.bReloadModels.BackgroundImage = My.Resources.Resources.refresh_32
        Me.bReloadModels.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bReloadModels.FlatAppearance.BorderSize = 0
        Me.bReloadModels.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bReloadModels.Location = New System.Drawing.Point(850, 506)
        Me.bReloadModels.Margin = New System.Windows.Forms.Padding(2)
        Me.bReloadModels.Name = "bReloadModels"
        Me.bReloadModels.Size = New System.Drawing.Size(20, 20)
        Me.bReloadModels.TabIndex = 15
        Me.bReloadModels.UseVisualStyleBackColor = True
        '
        'bDeleteModel
        '
        Me.bDeleteModel.BackgroundImage = My.Resources.Resources.Löschen_32
        Me.bDeleteModel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bDeleteModel.FlatAppearance.BorderSize = 0
        Me.bDeleteModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bDeleteModel.Location = New System.Drawing.Point(805, 506)
        Me.bDeleteModel.Margin = New System.Windows.Forms.Padding(2)
        Me.bDeleteModel.Name = "bDeleteModel"
        Me.bDeleteModel.Size = New System.Drawing.Size(20, 20)
        Me.bDeleteModel.TabIndex = 14
        Me.bDeleteModel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.HotTrack
        Me.Panel1.Location = New System.Drawing.Point(12, 224)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(860, 4)
        Me.Panel1.TabIndex = 17
        '
        'lDetails
        '
        Me.lDetails.AutoSize = True
        Me.lDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lDetails.Location = New System.Drawing.Point(8, 240)
        Me.lDetails.Name = "lDetails"
        Me.lDetails.Size = New System.Drawing.Size(193, 24)
        Me.lDetails.TabIndex = 18
        Me.lDetails.Text = "Details zum Projekt:"
        '
        'lProjectName
        '
        Me.lProjectName.AutoSize = True
        Me.lProjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lProjectName.Location = New System.Drawing.Point(207, 240)
        Me.lProjectName.Name = "lProjectName"
        Me.lProjectName.Size = New System.Drawing.Size(0, 24)
        Me.lProjectName.TabIndex = 19
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.MenuText
        Me.Panel2.Location = New System.Drawing.Point(835, 293)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(4, 4)
        Me.Panel2.TabIndex = 20
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.MenuText
        Me.Panel3.Location = New System.Drawing.Point(834, 513)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(4, 4)
        Me.Panel3.TabIndex = 21
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.MenuText
        Me.Panel4.Location = New System.Drawing.Point(835, 25)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(4, 4)
        Me.Panel4.TabIndex = 21
        '
        'bExportIFC
        '
        Me.bExportIFC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bExportIFC.FlatAppearance.BorderSize = 0
        Me.bExportIFC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bExportIFC.Location = New System.Drawing.Point(709, 506)
        Me.bExportIFC.Margin = New System.Windows.Forms.Padding(2)
        Me.bExportIFC.Name = "bExportIFC"
        Me.bExportIFC.Size = New System.Drawing.Size(67, 20)
        Me.bExportIFC.TabIndex = 22
        Me.bExportIFC.Text = "IFC Export"
        Me.bExportIFC.UseVisualStyleBackColor = True
        '
        'FIfcModels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(884, 711)
        Me.Controls.Add(Me.bExportIFC)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lProjectName)
        Me.Controls.Add(Me.lDetails)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bAddModels)
        Me.Controls.Add(Me.bReloadModels)
        Me.Controls.Add(Me.bDeleteModel)
        Me.Controls.Add(Me.bAssignProjects)
        Me.Controls.Add(Me.bReloadObjects)
        Me.Controls.Add(Me.bDeleteObject)
        Me.Controls.Add(Me.bAddProject)
        Me.Controls.Add(Me.bReloadProjectTable)
        Me.Controls.Add(Me.lFmsNodes)
        Me.Controls.Add(Me.dgFmsNodes)
        Me.Controls.Add(Me.lProjects)
        Me.Controls.Add(Me.lIfcModels)
        Me.Controls.Add(Me.dgIfcModels)
        Me.Controls.Add(Me.dgfbIfcProjects)
        Me.Controls.Add(Me.dgIfcProjects)
        Me.Controls.Add(Me.bDeleteProjects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FIfcModels"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "IFC Modelle verwalten"
        CType(Me.dgFmsNodes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgIfcModels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgIfcProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents bDeleteProjects As Button
    Friend WithEvents dgIfcProjects As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents dgfbIfcProjects As TORTERIO.DataGridFilterBox
    Friend WithEvents dgIfcModels As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents lIfcModels As Label
    Friend WithEvents lProjects As Label
    Friend WithEvents dgFmsNodes As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents lFmsNodes As Label
    Friend WithEvents bReloadProjectTable As Button
    Friend WithEvents bAddProject As Button
    Friend WithEvents bAssignProjects As Button
    Friend WithEvents bReloadObjects As Button
    Friend WithEvents bDeleteObject As Button
    Friend WithEvents bAddModels As Button
    Friend WithEvents bReloadModels As Button
    Friend WithEvents bDeleteModel As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lDetails As Label
    Friend WithEvents lProjectName As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents dgcSelectedIfcProject As DataGridViewCheckBoxColumn
    Friend WithEvents dgtbcIfcProjectIDProject As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCRDATProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCRUIDProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCHDATProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCHUIDProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcNameProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcDescriptionProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcEndDateProjects As DataGridViewTextBoxColumn
    Friend WithEvents dgcSelectedObject As DataGridViewCheckBoxColumn
    Friend WithEvents dgtbcFmsProjectIdObjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcNameObjects As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcIfcProjectsObjects As DataGridViewTextBoxColumn
    Friend WithEvents dgcbcSelectedModels As DataGridViewCheckBoxColumn
    Friend WithEvents dgtbcDisplayNameModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcNameModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcDescriptionModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcIfcModelIDModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcIfcProjectIDModels As DataGridViewTextBoxColumn
    Friend WithEvents dgcbcIsVisibleModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcVersionNumModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCrUidModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcCrDatModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcChUidModels As DataGridViewTextBoxColumn
    Friend WithEvents dgtbcChDatModels As DataGridViewTextBoxColumn
    Friend WithEvents bExportIFC As Button
End Class
