' Startup code for the FMS tree plug-in control. The constructor creates every lookup collection
' and the fill callbacks, localizes the control texts, loads two security policies and sets the
' matching toolbar and menu visibility. The Load handler then resolves the data source, registers
' the viewer context-menu extension, restores favorites, fills the tree when a data source exists
' and optionally starts the auto-expand timer. The constructor must have run before Load, because
' Load reads m_SecPolicy and the collections it created. LoadTemplatesAndTreeImageList builds one
' image list that both trees share: the default icons plus template icons read from the database.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.IO
Imports TORTERIO
Imports TORTERIO.Localization
Imports TORTERIO.Logging
Imports TORTERIO.DRARALIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports System.Linq
Imports TORTERIO.XMLStructure.resxInspirePlanDetailsCodes
Imports RKVView.BLL

Imports TORTERIO.BLL
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIOClient

Partial Public Class fmsTree
    Inherits AbstractPlugInUC

#Region "Test"

    ''' <summary>
    ''' Shows a diagnostic table in FInfo. Each row maps a label to the size of one lookup
    ''' collection, and the last row adds the tree's total node count; GetNodeCount(True) includes
    ''' nested nodes at every depth.
    ''' </summary>
    Private Sub tsbInfo_Click(sender As Object, e As EventArgs) Handles tsbInfo.Click
        Dim lst As New Dictionary(Of String, String)
        lst.Add("Elemente mit DWF", pNodesWithDWF.Count)
        lst.Add("Elemente", m_Nodes.Count)
        lst.Add("Elemente gruppiert nach RKV-Id", m_NodesByRKVId.Count)
        lst.Add("Elemente gruppiert nach Liegenschafts-Ids", m_NodesByLiegId.Count)
        lst.Add("Elemente gruppiert nach Objekt-Ids", m_NodesByObjId.Count)
        lst.Add("Schnitte", m_NodesBySchnitte.Count)
        lst.Add("Ansichten", m_NodesByAnsichten.Count)
        lst.Add("Verzeichnisse der Liegenschaften", m_LiegDirs.Count)
        lst.Add("Verzeichnisse GBM Projektsdaten", m_GBMProjDirs.Count)
        lst.Add("Dokumente", m_Docs.Count)
        lst.Add("Scanpläne", m_ScanNodes.Count)
        lst.Add("Scanpläne gruppiert nach RKV-Id", m_ScanNodesGroupByLiegId.Count)
        lst.Add("Anzahl der Elemente im FMS-Baum", trvFMS.GetNodeCount(True))
        Dim info As New FInfo(lst)
        info.ShowDialog()
    End Sub

#End Region

#Region "Security-Settings"

    ''' <summary>
    ''' The order matters here. m_DataSource is resolved before the IFC flag is read and before
    ''' FillTree runs, and favorites are deserialized before the tree is filled.
    ''' </summary>
    Private Sub fmsTree_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler PlugInManager.ExtensionPointChangedEvent, AddressOf ExtensionPointChanged

        ' When the control is hosted in a container form, the form's menu is hidden and the form
        ' gets the tree icon; without a container, only the status strip is hidden.
        If Not ContainerForm Is Nothing Then
            ContainerFormMenu.Visible = False
            ContainerForm.Icon = Drawing.Icon.FromHandle(My.Resources.FMS_Baum.GetHicon())
        Else
            stsMain.Visible = False
        End If

        tsbRKVUeber.Visible = m_SecPolicy.AllowWrite


        ' The favorites button state and the collapsed second panel both come from the same user
        ' setting, so the two stay in step.
        tsbFavoriten.Checked = My.Settings.ShowFavoriten
        splMain.Panel2Collapsed = Not My.Settings.ShowFavoriten

        ' This is Nothing when no project is active or the lookup fails; in that case the tree is
        ' left unfilled.
        m_DataSource = CheckDataSource(My.Settings.DRARALIO_SqlServer)

        ' The IFC button appears only when the web config value "IFC_BetaEnabled" is true; the
        ' default is False.
        tsbIfcModels.Visible = FMWebLayer.GetWebConfigBoolean(m_DataSource, "IFC_BetaEnabled", False)

        AddExtensionPoint()

        DeserializeFavorites()

        If Not (m_DataSource Is Nothing) Then
            trvFMS.Dock = DockStyle.Fill
            FillTree()
            ' The flag was read in the constructor, and the timer starts only after a tree fill
            ' has begun.
            If m_ExpandTreeTillExpand Then
                ExpandTimer.Start()
            End If
        End If

        ' The watcher is initialized whether or not the tree was filled; without a fill it gets
        ' the liegenschaft directory dictionary that the constructor left empty.
        FRKVCopy.InitWatcher(m_LiegDirs, m_DataSource)

        m_PluginManager = PlugInManager

        AddHandler SessionService.SessionValueChanged, AddressOf OnSessionValueChanged

        ' Only the height is limited, to at least 300 pixels; a width of 0 leaves the width free.
        MinimumSize = New Size(0, 300)
    End Sub

    ''' <summary>
    ''' The collections are created here, so tsbInfo_Click and the tree code see empty dictionaries
    ''' instead of Nothing before any fill.
    ''' </summary>
    Public Sub New()
        pDropEvents = True
        pNodesWithDWF = New Dictionary(Of String, Boolean)
        m_Nodes = New Dictionary(Of Integer, cFMSTreeNode)
        m_NodesByRKVId = New Dictionary(Of String, cFMSTreeNode)
        m_NodesByLiegId = New Dictionary(Of String, List(Of cFMSTreeNode))
        m_NodesByObjId = New Dictionary(Of String, List(Of cFMSTreeNode))
        m_NodesByAnsichten = New Dictionary(Of String, List(Of cFMSTreeNode))
        m_NodesBySchnitte = New Dictionary(Of String, List(Of cFMSTreeNode))
        m_NodesByHistorie = New Dictionary(Of String, Dictionary(Of String, TreeNode))
        m_LiegDirs = New Dictionary(Of String, DirectoryInfo)
        m_GBMProjDirs = New Dictionary(Of String, TreeNode)
        m_Docs = New Dictionary(Of String, ArrayList)
        m_ScanNodes = New Dictionary(Of String, cScanTreeNode)
        m_ScanNodesGroupByLiegId = New Dictionary(Of String, List(Of cScanTreeNode))
        m_SearchNodes = New List(Of TreeNode)
        ' The progress and completion handlers are created once and kept for reuse by the tree
        ' fill.
        m_DelFillTreeThreadProgress = New ProgressChangedEventHandler(AddressOf FillTreeThreadProgress)
        m_DelFillTreeThreadCompleted = New AsyncCompletedEventHandler(AddressOf FillTreeThreadWorkCompleted)
        m_NodeCount = 0
        m_ExpandedNodes = New List(Of String)
        m_TreeDataDeserialized = False
        m_TreeDataBuilt = False
        m_FirstOpen = True
        ' The auto-expand setting defaults to False when the property is missing.
        m_ExpandTreeTillExpand = PropertyService.Get(Of Boolean)("RKVView.FMSTree.ExpandTreeTillFull", False)

        ' Dieser Aufruf ist für den Designer notwendig.
        InitializeComponent()
        ' This must follow InitializeComponent, because it writes to the controls that call
        ' creates.
        ApplyLocalization()

        ' Both policies must be loaded before LoadBerechtigung, which reads each of them. If the
        ' order were reversed, the null access would land in its Catch and show an error.
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        m_SecPolicyImExplorerOeffnenUnsichtbar = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameImExplorerOeffnenUnsichtbar)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        HelpProvider1.HelpNamespace = PlugInManager.OnlineHelpURL & "FMSBaum/FMSBaum"
        HelpProvider1.InitializeHelpNamespaceFromType(GetType(fmsTree))

        'Berechtigung laden
        LoadBerechtigung()

        ' Instance is assigned last, so it only ever refers to a fully initialized control.
        Instance = Me
    End Sub

    ''' <summary>
    ''' Resource keys follow the pattern "GarlaRen.fmsTree.&lt;control type&gt;$&lt;control
    ''' name&gt;". A renamed control needs its key renamed to match.
    ''' </summary>
    Private Sub ApplyLocalization()
        lblProgress.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.Label$lblProgress")
        lblSts.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripStatusLabel$lblSts")
        mnuCollapseAll.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuCollapseAll")
        mnuDWFHistorie.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuDWFHistorie")
        mnuExpandAll.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuExpandAll")
        mnuFavDelete.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuFavDelete")
        mnuFavSave.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuFavSave")
        mnuNVAddView.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVAddView")
        mnuNVNDelete.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVNDelete")
        mnuNVNSetNV.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVNSetNV")
        mnuNVSetSTD.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVSetSTD")
        mnuNVStd_AP.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVStd_AP")
        mnuNVStd_LIEG.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVStd_LIEG")
        mnuNVStd_OBJ.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuNVStd_OBJ")
        mnuOpenFMSTree.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$mnuOpenFMSTree")
        tsmiImWebÖffnen.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$tsmiImWebÖffnen")
        tsmiOpenExplorer.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$tsmiOpenExplorer")
        tsmiOpenExplorerPlan.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$tsmiOpenExplorerPlan")
        tsmiVorlage.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$tsmiVorlage")
        tsb1.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsb1")
        tsbAbortTree.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbAbortTree")
        tsbFavoriten.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbFavoriten")
        tsbFindAllPlansNotFound.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbFindAllPlansNotFound")
        tsbFmsProject.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbFmsProject")
        tsbHelp.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbHelp")
        tsbInfo.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbInfo")
        tsbOrdner.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbOrdner")
        tsbRefreshTree.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbRefreshTree")
        tsbRKVUeber.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbRKVUeber")
        tsbSearch.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbSearch")
        tsbVorlagen.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbVorlagen")
        tsbWebPlaene.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbWebPlaene")
        tspConfig.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tspConfig")
        'Tooltips
        tsbRefreshTree.ToolTipText = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButtonToolTipText$tsbRefreshTree")
    End Sub

    ''' <summary>
    ''' Expands the children of tn in order while the running total m_countExpanded plus each
    ''' child's subnode count stays within VisibleCount. For example, with VisibleCount 20 and
    ''' children holding 5, 8 and 10 subnodes, the first two expand (total 13); the third would
    ''' reach 23, so the counter resets to 0 and the loop stops.
    ''' </summary>
    Private Sub ExpandTreeTillFull(ByVal tn As TreeNode)
        Dim IsmaxcountReached As Boolean = False
        For Each node As TreeNode In tn.Nodes
            If m_countExpanded + node.Nodes.Count <= trvFMS.VisibleCount Then
                m_countExpanded += node.Nodes.Count
                node.Expand()
            Else
                m_countExpanded = 0
                IsmaxcountReached = True
                Exit For
            End If
        Next

        ' The method descends only into the first child, and only when the limit was not reached.
        ' The counter carries over, so deeper levels fill the remaining visible rows.
        If Not IsmaxcountReached AndAlso tn.Nodes.Count > 0 Then
            ExpandTreeTillFull(tn.Nodes(0))
        End If
        ' Stop runs at every recursion level, so the timer ends after a single pass.
        ExpandTimer.Stop()
    End Sub

    ''' <summary>
    ''' A lower GroupLevel unlocks more: the project button needs a level of 200 or less, and the
    ''' template and folder items need 100 or less, each together with write access. The explorer
    ''' items need 500 or less with read access.
    ''' </summary>
    Private Sub LoadBerechtigung()
        Try
            tsbFmsProject.Visible = m_SecPolicy.GroupLevel <= 200 And m_SecPolicy.AllowWrite
            tsmiVorlage.Visible = m_SecPolicy.GroupLevel <= 100 And m_SecPolicy.AllowWrite
            tsbVorlagen.Visible = m_SecPolicy.GroupLevel <= 100 And m_SecPolicy.AllowWrite
            tsbOrdner.Visible = m_SecPolicy.GroupLevel <= 100 And m_SecPolicy.AllowWrite
            ' The second policy hides the explorer items only when its GroupLevel is exactly 500.
            tsmiOpenExplorer.Visible = m_SecPolicy.GroupLevel <= 500 And m_SecPolicy.AllowRead AndAlso Not m_SecPolicyImExplorerOeffnenUnsichtbar.GroupLevel.Equals(500)
            tsmiOpenExplorerPlan.Visible = m_SecPolicy.GroupLevel <= 500 And m_SecPolicy.AllowRead
            ' Available is read because it returns the value just assigned. The Visible getter
            ' reports False while the drop-down holding the item is not shown.
            tsmiOpenExplorerPlan.Visible = tsmiOpenExplorerPlan.Available AndAlso Not m_SecPolicyImExplorerOeffnenUnsichtbar.GroupLevel.Equals(500)

        Catch ex As Exception
            ' When an exception occurs, any items not yet set keep their designer visibility.
            LogHandler.ShowError(GetType(fmsTree), "Fehler beim Laden der Berechtigung" & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three scope sub-items share one click handler and take their text from the resource keys
    ''' in the second array element. The finished menu is registered under
    ''' "RKVView.ViewerContextMenu".
    ''' </summary>
    Private Sub AddExtensionPoint()
        ' The sub-item names "plan", "lieg" and "obj" pick the scope in mnuGetView_OnClick.
        m_ExtmnuGetView = New ToolStripMenuItem("Ansicht im Plan speichern")
        For Each scope As String() In {New String() {"plan", "mnuNVStd_AP"}, New String() {"lieg", "mnuNVStd_LIEG"}, New String() {"obj", "mnuNVStd_OBJ"}}
            Dim mnuScope As New ToolStripMenuItem(ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MenuItem$" & scope(1)))
            mnuScope.Name = scope(0)
            AddHandler mnuScope.Click, AddressOf mnuGetView_OnClick
            m_ExtmnuGetView.DropDownItems.Add(mnuScope)
        Next
        PlugInManager.AddExtensionPoint("RKVView.ViewerContextMenu", m_ExtmnuGetView)
    End Sub

#End Region

#Region "Datei/Ordnerauswahl"

    ''' <summary>
    ''' Returns the named data source of the active project, but only when that project and its
    ''' DataSources collection exist; otherwise the result is Nothing.
    ''' </summary>
    Friend Function CheckDataSource(ByVal DSName As String) As TORTERIODataSource
        Dim aDS As TORTERIODataSource = Nothing
        Try
            If Not (XMLProject.ActiveProject Is Nothing) AndAlso XMLProject.ActiveProject.DataSources IsNot Nothing Then
                Return XMLProject.ActiveProject.GetDataSource(DSName)
            End If
        Catch ex As Exception
            ' aDS is never assigned in this method, so an exception from the lookup is shown
            ' through LogHandler, and the function then reaches the final Return Nothing.
            If aDS IsNot Nothing Then
                If MsgBox(TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$CheckDataSource"), _
                       MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, _
                       TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1")) = MsgBoxResult.Yes Then
                    Return aDS
                Else
                    Return Nothing
                End If
            Else
                LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$CheckDataSource_1"), _
                                     TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' On OK only My.Settings is saved; the dialog does not offer to create new folders.
    ''' </summary>
    Private Sub cmdSelDWFPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim dlg As New FolderBrowserDialog With {.ShowNewFolderButton = False}

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            My.Settings.Save()
        End If
    End Sub

    'Load tree-Imagelist + icons from database
    Private Sub LoadTemplatesAndTreeImageList()
        ' Only templates marked IsEnabled = 1 contribute icons.
        Dim sqlCmd As String = "SELECT * FROM fmsProjectTemplate WHERE IsEnabled = 1"
        Dim dt As DataTable = m_DataSource.RunQuery(sqlCmd)
        Dim il As New ImageList
        ' The BigImages property chooses which default list GetImageList returns, and its
        ' ImageSize becomes the size of the new list.
        Dim bigImages As Boolean = PropertyService.Get(Of Boolean)("RKVView.FMSTree.BigImages", False)
        Dim defaultil As ImageList = GetImageList(bigImages)

        ' The size is set before any image is added, so the copied icons and the template icons
        ' are all stored at the default list's size.
        il.ImageSize = defaultil.ImageSize
        ' The defaults are copied key by key into a fresh list, so adding template icons never
        ' changes the list GetImageList returned.
        Dim enumerator As StringEnumerator = defaultil.Images.Keys.GetEnumerator
        Dim key As String
        While enumerator.MoveNext
            key = enumerator.Current
            il.Images.Add(key, defaultil.Images.Item(key))
        End While

        ' Rows with a null Icon are skipped. Every other row becomes the key "LINK_" plus its Id;
        ' for example, Id 7 becomes "LINK_7". An existing entry under that key is removed first,
        ' so each key stays unique and the last row wins.
        For Each dr As DataRow In dt.Rows
            If Not IsDBNull(dr.Item("Icon")) Then
                Using ms As New MemoryStream(CType(dr.Item("Icon"), Byte()))
                    ' A copy, so the image list can still draw it once the stream is closed.
                    Dim bm As New Bitmap(New Bitmap(ms))
                    If il.Images.ContainsKey("LINK_" & dr.Item("Id")) Then _
                        il.Images.RemoveByKey("LINK_" & dr.Item("Id"))
                    il.Images.Add("LINK_" & dr.Item("Id"), bm)
                End Using
            End If
        Next

        ' Both trees get the same list, so a node's image key resolves to the same icon in the
        ' main tree and in the favorites.
        trvFMS.ImageList = il
        trvFav.ImageList = il
    End Sub


#End Region

End Class
