''' <summary>
''' Holds public string constants whose values join a prefix, a segment, a "$" and a name, so code
''' can refer to each string through a compiler-checked constant instead of retyping the literal.
''' The values use two prefixes: "GarlaRen.fmsTree." for most entries and "ISH.fmsTree." for the
''' MessageTextError block. The class has no methods or state, and every member is a Const, so its
''' value is put into calling code at compile time.
''' </summary>
Public Class LocalizationFMSTree

	''' <summary>
	''' In this block the value is the prefix, the control type, a "$" and the control name, and the
	''' constant name puts "__" where the "$" is. For example MenuItem__mnuExpandAll is
	''' "GarlaRen.fmsTree.MenuItem$mnuExpandAll".
	''' </summary>
	Public Const Label__lblProgress As String = "GarlaRen.fmsTree.Label$lblProgress"
	''' <summary>
	''' Because these are Const, code in other assemblies keeps the old string after a value here
	''' changes, until that code is rebuilt.
	''' </summary>
	Public Const MenuItem__mnuCollapseAll As String = "GarlaRen.fmsTree.MenuItem$mnuCollapseAll"
	Public Const MenuItem__mnuDWFHistorie As String = "GarlaRen.fmsTree.MenuItem$mnuDWFHistorie"
	Public Const MenuItem__mnuExpandAll As String = "GarlaRen.fmsTree.MenuItem$mnuExpandAll"
	Public Const MenuItem__mnuFavDelete As String = "GarlaRen.fmsTree.MenuItem$mnuFavDelete"
	Public Const MenuItem__mnuFavSave As String = "GarlaRen.fmsTree.MenuItem$mnuFavSave"
	Public Const MenuItem__mnuNVAddView As String = "GarlaRen.fmsTree.MenuItem$mnuNVAddView"
	Public Const MenuItem__mnuNVNDelete As String = "GarlaRen.fmsTree.MenuItem$mnuNVNDelete"
	Public Const MenuItem__mnuNVNSetNV As String = "GarlaRen.fmsTree.MenuItem$mnuNVNSetNV"
	Public Const MenuItem__mnuNVSetSTD As String = "GarlaRen.fmsTree.MenuItem$mnuNVSetSTD"
	Public Const MenuItem__mnuNVStd_AP As String = "GarlaRen.fmsTree.MenuItem$mnuNVStd_AP"
	Public Const MenuItem__mnuNVStd_LIEG As String = "GarlaRen.fmsTree.MenuItem$mnuNVStd_LIEG"
	Public Const MenuItem__mnuNVStd_OBJ As String = "GarlaRen.fmsTree.MenuItem$mnuNVStd_OBJ"
	Public Const MenuItem__mnuOpenFMSTree As String = "GarlaRen.fmsTree.MenuItem$mnuOpenFMSTree"
	''' <summary>
	''' Both the constant name and the value contain the non-ASCII letter Ö, so any place that
	''' stores this key must keep that exact character for the strings to match.
	''' </summary>
	Public Const MenuItem__tsmiImWebÖffnen As String = "GarlaRen.fmsTree.MenuItem$tsmiImWebÖffnen"
	Public Const MenuItem__tsmiOpenExplorer As String = "GarlaRen.fmsTree.MenuItem$tsmiOpenExplorer"
	Public Const MenuItem__tsmiOpenExplorerPlan As String = "GarlaRen.fmsTree.MenuItem$tsmiOpenExplorerPlan"
	Public Const MenuItem__tsmiVorlage As String = "GarlaRen.fmsTree.MenuItem$tsmiVorlage"
	Public Const ToolStripButton__tsb1 As String = "GarlaRen.fmsTree.ToolStripButton$tsb1"
	Public Const ToolStripButton__tsbAbortTree As String = "GarlaRen.fmsTree.ToolStripButton$tsbAbortTree"
	Public Const ToolStripButton__tsbFavoriten As String = "GarlaRen.fmsTree.ToolStripButton$tsbFavoriten"
	Public Const ToolStripButton__tsbFindAllPlansNotFound As String = "GarlaRen.fmsTree.ToolStripButton$tsbFindAllPlansNotFound"
	Public Const ToolStripButton__tsbFmsProject As String = "GarlaRen.fmsTree.ToolStripButton$tsbFmsProject"
	Public Const ToolStripButton__tsbHelp As String = "GarlaRen.fmsTree.ToolStripButton$tsbHelp"
	Public Const ToolStripButton__tsbInfo As String = "GarlaRen.fmsTree.ToolStripButton$tsbInfo"
	Public Const ToolStripButton__tsbOrdner As String = "GarlaRen.fmsTree.ToolStripButton$tsbOrdner"
	Public Const ToolStripButton__tsbRefreshTree As String = "GarlaRen.fmsTree.ToolStripButton$tsbRefreshTree"
	Public Const ToolStripButton__tsbRKVUeber As String = "GarlaRen.fmsTree.ToolStripButton$tsbRKVUeber"
	Public Const ToolStripButton__tsbSearch As String = "GarlaRen.fmsTree.ToolStripButton$tsbSearch"
    Public Const ToolStripButton__tsbVorlagen As String = "GarlaRen.fmsTree.ToolStripButton$tsbVorlagen"
    Public Const ToolStripButton__tsbWebPlaene As String = "GarlaRen.fmsTree.ToolStripButton$tsbWebPlaene"
	''' <summary>
	''' tspConfig keeps its tsp prefix but sits under the ToolStripButton segment, so the segment
	''' comes from this value and not from the control name's prefix.
	''' </summary>
	Public Const ToolStripButton__tspConfig As String = "GarlaRen.fmsTree.ToolStripButton$tspConfig"
	''' <summary>
	''' tsbRefreshTree also appears under ToolStripButton above, so the same control has two
	''' separate keys that differ only in the segment.
	''' </summary>
	Public Const ToolStripButtonToolTipText__tsbRefreshTree As String = "GarlaRen.fmsTree.ToolStripButtonToolTipText$tsbRefreshTree"
	Public Const ToolStripStatusLabel__lblSts As String = "GarlaRen.fmsTree.ToolStripStatusLabel$lblSts"
	''' <summary>
	''' PluginName is not a control type and name is not a control name, yet the value still keeps
	''' the prefix, segment, "$", name form.
	''' </summary>
	Public Const PluginName__name As String = "GarlaRen.fmsTree.PluginName$name"

    ''' <summary>
    ''' From here on the constant name drops the control name's leading "l".
    ''' Label__ProjektAuswahl_Text holds "Label$lProjektAuswahl_Text", so the text after "__" cannot
    ''' be copied straight into the part after "$".
    ''' </summary>
    Public Const Label__ProjektAuswahl_Text As String = "GarlaRen.fmsTree.Label$lProjektAuswahl_Text"
    Public Const Label__ProjektDetails_Text As String = "GarlaRen.fmsTree.Label$lProjektDetails_Text"
    Public Const Label__Objects_Text As String = "GarlaRen.fmsTree.Label$lObjects_Text"
    Public Const Label__IfcModells_Text As String = "GarlaRen.fmsTree.Label$lIfcModells_Text"

    ''' <summary>
    ''' The constant names use DataGridHeader while the values use DataGridHeaderText, and the part
    ''' after "$" has a dgtbc prefix. For example, DataGridHeader__Name holds
    ''' "GarlaRen.fmsTree.DataGridHeaderText$dgtbcName".
    ''' </summary>
    Public Const DataGridHeader__Name As String = "GarlaRen.fmsTree.DataGridHeaderText$dgtbcName"
    ''' <summary>
    ''' Project_ID maps to dgtbcProjectID, without the underscore.
    ''' </summary>
    Public Const DataGridHeader__Project_ID As String = "GarlaRen.fmsTree.DataGridHeaderText$dgtbcProjectID"
    ''' <summary>
    ''' The wording differs here, since Beschreibung maps to dgtbcDescription, so search for this
    ''' key elsewhere by its value and not by the constant name.
    ''' </summary>
    Public Const DataGridHeader__Beschreibung As String = "GarlaRen.fmsTree.DataGridHeaderText$dgtbcDescription"
    Public Const DataGridHeader__ModelName As String = "GarlaRen.fmsTree.DataGridHeaderText$dgtbcModelName"
    Public Const DataGridHeader__DisplayName As String = "GarlaRen.fmsTree.DataGridHeaderText$dgtbcDisplayName"

    ''' <summary>
    ''' The constant leaves out the msgb prefix that the value keeps after "$".
    ''' </summary>
    Public Const MessageBox__ConfirmationText As String = "GarlaRen.fmsTree.MessageBox$msgbConfirmationText"

    ''' <summary>
    ''' Error texts use the prefix "ISH.fmsTree." instead of "GarlaRen.fmsTree.". A "_1" suffix is
    ''' part of the key, so the plain entry and the "_1" entry are two separate keys.
    ''' </summary>
    Public Const ISH_fmsTree_MessageTextError__CheckDataSource_1 As String = "ISH.fmsTree.MessageTextError$CheckDataSource_1"
    ''' <summary>
    ''' Each constant name repeats the "ISH.fmsTree." prefix with the dots turned into underscores,
    ''' followed by the segment, "__" and the name. For example,
    ''' ISH_fmsTree_MessageTextError__FillTree holds "ISH.fmsTree.MessageTextError$FillTree".
    ''' </summary>
    Public Const ISH_fmsTree_MessageTextError__CheckDataSource As String = "ISH.fmsTree.MessageTextError$CheckDataSource"
    Public Const ISH_fmsTree_MessageTextError__ExtensionPointChanged As String = "ISH.fmsTree.MessageTextError$ExtensionPointChanged"
    Public Const ISH_fmsTree_MessageTextError__FillTree As String = "ISH.fmsTree.MessageTextError$FillTree"
    Public Const ISH_fmsTree_MessageTextError__GeschossMenuItem_Click As String = "ISH.fmsTree.MessageTextError$GeschossMenuItem_Click"
    Public Const ISH_fmsTree_MessageTextError__LoadBerechtigung As String = "ISH.fmsTree.MessageTextError$LoadBerechtigung"
    Public Const ISH_fmsTree_MessageTextError__LoadDirectoryStructure_1 As String = "ISH.fmsTree.MessageTextError$LoadDirectoryStructure_1"
    Public Const ISH_fmsTree_MessageTextError__LoadDirectoryStructure As String = "ISH.fmsTree.MessageTextError$LoadDirectoryStructure"
    Public Const ISH_fmsTree_MessageTextError__mnuGetView_OnClick_1 As String = "ISH.fmsTree.MessageTextError$mnuGetView_OnClick_1"
    Public Const ISH_fmsTree_MessageTextError__mnuGetView_OnClick As String = "ISH.fmsTree.MessageTextError$mnuGetView_OnClick"
    Public Const ISH_fmsTree_MessageTextError__mnuNVNDelete_Click As String = "ISH.fmsTree.MessageTextError$mnuNVNDelete_Click"
    Public Const ISH_fmsTree_MessageTextError__mnuNVNSetNV_Click As String = "ISH.fmsTree.MessageTextError$mnuNVNSetNV_Click"
    Public Const ISH_fmsTree_MessageTextError__mnuNVSetSTD_DropDownItemClicked As String = "ISH.fmsTree.MessageTextError$mnuNVSetSTD_DropDownItemClicked"
    Public Const ISH_fmsTree_MessageTextError__OnSessionValueChanged As String = "ISH.fmsTree.MessageTextError$OnSessionValueChanged"
    Public Const ISH_fmsTree_MessageTextError__OpenDrawing As String = "ISH.fmsTree.MessageTextError$OpenDrawing"
    ''' <summary>
    ''' Names such as trvFMS_BeforeExpand contain a single underscore that belongs to the name
    ''' itself, unlike the "__" that stands for "$".
    ''' </summary>
    Public Const ISH_fmsTree_MessageTextError__trvFMS_BeforeExpand As String = "ISH.fmsTree.MessageTextError$trvFMS_BeforeExpand"
    Public Const ISH_fmsTree_MessageTextError__trvFMS_DragDrop_1 As String = "ISH.fmsTree.MessageTextError$trvFMS_DragDrop_1"
    Public Const ISH_fmsTree_MessageTextError__trvFMS_DragDrop As String = "ISH.fmsTree.MessageTextError$trvFMS_DragDrop"
    ''' <summary>
    ''' trvFMS_MouseClick has no "_1" partner, unlike DragDrop and NodeMouseDoubleClick around it.
    ''' </summary>
    Public Const ISH_fmsTree_MessageTextError__trvFMS_MouseClick As String = "ISH.fmsTree.MessageTextError$trvFMS_MouseClick"
    Public Const ISH_fmsTree_MessageTextError__trvFMS_NodeMouseDoubleClick_1 As String = "ISH.fmsTree.MessageTextError$trvFMS_NodeMouseDoubleClick_1"
    Public Const ISH_fmsTree_MessageTextError__trvFMS_NodeMouseDoubleClick As String = "ISH.fmsTree.MessageTextError$trvFMS_NodeMouseDoubleClick"


End Class
