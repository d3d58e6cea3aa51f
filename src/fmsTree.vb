' Declares the state behind a plugin user control that displays FMS data as a tree; the attributes
' register it with the plugin library under a display name, an enabled flag, a description and the
' "FMSBaum" security key. This partial holds no methods; it keeps the data tables the tree is
' built from, several lookup dictionaries that index the same cFMSTreeNode and cScanTreeNode
' objects by different keys, and the bookkeeping for filling the tree off the UI thread. All of
' these must be kept in step whenever nodes are added or removed, or lookups by one key will
' disagree with lookups by another.
Imports System.IO
Imports TORTERIO.XMLStructure.TORTERIODataSource.Collections
Imports System.Collections.Generic
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.XMLStructure
Imports System.Threading
Imports OpenAbstractionLayer = Secure.OpenAbstractionLayer
<TORTERIO.PlugInLib.PlugInInfoAttribute("FMS Baum", True, "Stellt den ixFMS Baum dar")>
<TORTERIO.PlugInLib.SecurityInfoAttribute({"FMSBaum"})>
Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    ' ---------------------------------------------------------------------------
    ' User Control to show the FMS in a tree structure
    '
    ' Plugin members: "FMSBaum", -
    ' ---------------------------------------------------------------------------

    Public Shared Instance As fmsTree
    ''' <summary>
    ''' Shared across the whole type, so every control of this class sees the same last-assigned
    ''' value.
    ''' </summary>
    Private m_DataSource As TORTERIODataSource
    Private pDropEvents As Boolean
    ''' <summary>
    ''' Maps a string key to a flag; a missing key and a False value are distinct states for any
    ''' caller that tests ContainsKey.
    ''' </summary>
    Private pNodesWithDWF As Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Two separate tables, one for FMS rows and one for scan rows, matching the separate
    ''' cFMSTreeNode and cScanTreeNode indexes below.
    ''' </summary>
    Private m_dtFMS As DataTable
    Private m_dtScan As DataTable
    ''' <summary>
    ''' Integer-keyed index; the other node indexes are keyed by String, so ids must be converted to
    ''' text before using them.
    ''' </summary>
    Private m_Nodes As Dictionary(Of Integer, cFMSTreeNode)
    ''' <summary>
    ''' One node per RKV key, whereas the Lieg, Obj, Ansichten and Schnitte indexes map a key to a
    ''' List because several nodes can share that key.
    ''' </summary>
    Private m_NodesByRKVId As Dictionary(Of String, cFMSTreeNode)
    Private m_NodesByLiegId As Dictionary(Of String, List(Of cFMSTreeNode))
    Private m_NodesByObjId As Dictionary(Of String, List(Of cFMSTreeNode))
    Private m_NodesByAnsichten As Dictionary(Of String, List(Of cFMSTreeNode))
    Private m_NodesBySchnitte As Dictionary(Of String, List(Of cFMSTreeNode))
    ''' <summary>
    ''' Two-level index: outer string key, then inner string key to a plain TreeNode rather than a
    ''' cFMSTreeNode.
    ''' </summary>
    Private m_NodesByHistorie As Dictionary(Of String, Dictionary(Of String, TreeNode))
    ''' <summary>
    ''' Friend, so other code in the same assembly can read or replace these directory entries
    ''' directly.
    ''' </summary>
    Friend m_LiegDirs As Dictionary(Of String, DirectoryInfo)
    Private m_GBMProjDirs As Dictionary(Of String, TreeNode)
    Private m_Docs As Dictionary(Of String, ArrayList)
    ''' <summary>
    ''' Scan nodes are indexed singly by key and also grouped by Lieg key, so a scan node added to
    ''' one dictionary needs adding to the other.
    ''' </summary>
    Private m_ScanNodes As Dictionary(Of String, cScanTreeNode)
    Private m_ScanNodesGroupByLiegId As Dictionary(Of String, List(Of cScanTreeNode))
    Private m_SearchNodes As List(Of TreeNode)
    Private m_OpenedNode As TreeNode
    Private m_ExtmnuGetView As ToolStripMenuItem
    ''' <summary>
    ''' Tree filling has both an explicit Thread and the bgTreeFill BackgroundWorker; the two
    ''' handler fields below match the ProgressChanged and completed event signatures used to report
    ''' back.
    ''' </summary>
    Private m_FillTreeThread As Thread
    Private m_DelFillTreeThreadProgress As ComponentModel.ProgressChangedEventHandler
    Private m_DelFillTreeThreadCompleted As ComponentModel.AsyncCompletedEventHandler
    ''' <summary>
    ''' Counters for progress reporting, such as a maximum and the number of nodes processed so far.
    ''' </summary>
    Private m_countmax As Integer
    Private m_countnodes As Integer
    Private m_countExpanded As Integer

    ''' <summary>
    ''' Kept as a String so it compares directly against the String keys of m_NodesByRKVId.
    ''' </summary>
    Private Const RKV_Key_Exclude As String = "999999"
    ''' <summary>
    ''' Two policies from the security layer, the second tied to the ImExplorerOeffnenUnsichtbar
    ''' name declared below.
    ''' </summary>
    Private m_SecPolicy As OpenAbstractionLayer.DRARALIOSecurityPolicy
    Private m_SecPolicyImExplorerOeffnenUnsichtbar As OpenAbstractionLayer.DRARALIOSecurityPolicy
    Private m_NodeCount As Integer
    ''' <summary>
    ''' Expanded nodes and the selected node are held as strings rather than TreeNode references, so
    ''' they can still be matched after the tree has been rebuilt.
    ''' </summary>
    Private m_ExpandedNodes As List(Of String)
    Private m_SelectedNodePath As String
    ''' <summary>
    ''' Separate flags for whether tree data was deserialized and whether it was built.
    ''' </summary>
    Private m_TreeDataDeserialized As Boolean
    Private m_TreeDataBuilt As Boolean
    Private m_FirstOpen As Boolean
    Private m_FMSEditWindows As Form
    ''' <summary>
    ''' Public, so other assemblies can refer to this security name; the type is taken from the
    ''' string literal.
    ''' </summary>
    Public Const ProvidedNameImExplorerOeffnenUnsichtbar = "FMSBaumImExplorerOeffnenUnsichtbar"
    Private m_ExpandTreeTillExpand As Boolean
    Private m_PluginManager As TORTERIO.PlugInLib.PlugInManager

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Designer-created controls; WithEvents lets Handles clauses bind their events.
    ''' </summary>
    Friend WithEvents toolTree As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbRefreshTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscSearch As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuExpandAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCollapseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents PropertyGrid1 As TORTERIO.TORTERIO_PropertyGrid
    Friend WithEvents timSearch As System.Windows.Forms.Timer
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents prgTreeProgess As System.Windows.Forms.ProgressBar
    Friend WithEvents tsbFindAllPlansNotFound As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbWebPlaene As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tspConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAbortTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRKVUeber As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A second tree for favourites beside trvFMS, each with its own context menu.
    ''' </summary>
    Friend WithEvents trvFav As TORTERIO.TORTERIO_TreeView
    Friend WithEvents tsbFavoriten As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuFav As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFavDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFavSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenFMSTree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuPlanNode As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuNameView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNVNSetNV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNVNDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNVSetSTD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDWFHistorie As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNVStd_AP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNVStd_OBJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNVStd_LIEG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNVAddView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpProvider1 As TORTERIO.BLL.TORTERIOHelpProvider
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFmsProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsOrdner As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbOrdner As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbVorlagen As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsNodeLink As ContextMenuStrip
    Friend WithEvents tsmiVorlage As ToolStripMenuItem
    Friend WithEvents tsmiOpenExplorer As ToolStripMenuItem
    Friend WithEvents tsmiOpenExplorerPlan As ToolStripMenuItem
    Friend WithEvents ExpandTimer As System.Windows.Forms.Timer
    Friend WithEvents tsmiImWebÖffnen As ToolStripMenuItem
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents tsbIfcModels As ToolStripButton
    Friend WithEvents lblTime As Label
    Friend WithEvents imgDataTree32 As System.Windows.Forms.ImageList
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblSts As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents prgSts As System.Windows.Forms.ToolStripProgressBar
    ''' <summary>
    ''' Background worker for filling the tree; its progress and completion events run on the UI
    ''' thread when the worker was started from it.
    ''' </summary>
    Friend WithEvents bgTreeFill As System.ComponentModel.BackgroundWorker
    Friend WithEvents trvFMS As TORTERIO.TORTERIO_TreeView
End Class
