''' <summary>
''' Lookup keys for localized error-message titles. Each value is the constant name with its first
''' two underscores turned into dots and the double underscore into "$", e.g.
''' TORTERIO_Common_MessageTextError__ERROR_TITLE gives
''' "TORTERIO.Common.MessageTextError$ERROR_TITLE".
''' </summary>
Public Class LocalizationCommon


    ''' <summary>
    ''' Being Const, each value is copied into compiled callers at build time, so a change to a
    ''' string here only reaches other assemblies once they are rebuilt.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__ChangeProjectGroup_TITLE As String = "TORTERIO.Common.MessageTextError$ChangeProjectGroup_TITLE"

    Public Const TORTERIO_Common_MessageTextError__CheckProjectChanged_TITLE As String = "TORTERIO.Common.MessageTextError$CheckProjectChanged_TITLE"

    Public Const TORTERIO_Common_MessageTextError__CheckXMLDocChanged_TITLE As String = "TORTERIO.Common.MessageTextError$CheckXMLDocChanged_TITLE"

    ''' <summary>
    ''' Only the underscores before the double underscore become dots; the single underscores after
    ''' the "$", as in cmnuProjectTree_ItemClicked_1_TITLE, stay as written in the value.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_1_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_1_TITLE"

    ''' <summary>
    ''' The number keeps the keys for one handler apart, and each value repeats its constant's
    ''' number, so 2 here pairs with "$cmnuProjectTree_ItemClicked_2_TITLE".
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_2_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_2_TITLE"

    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_3_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_3_TITLE"

    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_6_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_6_TITLE"

    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_7_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_7_TITLE"

    Public Const TORTERIO_Common_MessageTextError__cmnuProjectTree_ItemClicked_8_TITLE As String = "TORTERIO.Common.MessageTextError$cmnuProjectTree_ItemClicked_8_TITLE"

    ''' <summary>
    ''' The value keeps the constant name's spelling letter for letter, so renaming the constant
    ''' alone would put the name out of step with its key.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__EndLoadDrawingHanlder_TITLE As String = "TORTERIO.Common.MessageTextError$EndLoadDrawingHanlder_TITLE"

    ''' <summary>
    ''' ERROR_TITLE_1 and ERROR_TITLE differ only by the trailing _1, which is all that keeps these
    ''' two keys apart.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__ERROR_TITLE_1 As String = "TORTERIO.Common.MessageTextError$ERROR_TITLE_1"

    Public Const TORTERIO_Common_MessageTextError__ERROR_TITLE As String = "TORTERIO.Common.MessageTextError$ERROR_TITLE"

    Public Const TORTERIO_Common_MessageTextError__ExtensionPointChanged_TITLE As String = "TORTERIO.Common.MessageTextError$ExtensionPointChanged_TITLE"

    ''' <summary>
    ''' As with every entry, the part after "$" is the constant name after its double underscore,
    ''' here InitialzeProjects_TITLE, unchanged.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__InitialzeProjects_TITLE As String = "TORTERIO.Common.MessageTextError$InitialzeProjects_TITLE"

    Public Const TORTERIO_Common_MessageTextError__LoadProject_1_TITLE As String = "TORTERIO.Common.MessageTextError$LoadProject_1_TITLE"

    Public Const TORTERIO_Common_MessageTextError__LoadProject_TITLE As String = "TORTERIO.Common.MessageTextError$LoadProject_TITLE"

    ''' <summary>
    ''' Case is kept as in the name, so the lowercase prefix of mnuCloseRKVView_Click appears
    ''' unchanged after the "$".
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__mnuCloseRKVView_Click_TITLE As String = "TORTERIO.Common.MessageTextError$mnuCloseRKVView_Click_TITLE"

    Public Const TORTERIO_Common_MessageTextError__mnuGetView_OnClick_TITLE As String = "TORTERIO.Common.MessageTextError$mnuGetView_OnClick_TITLE"

    Public Const TORTERIO_Common_MessageTextError__OpenPrintWindow_TITLE As String = "TORTERIO.Common.MessageTextError$OpenPrintWindow_TITLE"

    Public Const TORTERIO_Common_MessageTextError__PastProperties_TITLE As String = "TORTERIO.Common.MessageTextError$PastProperties_TITLE"

    Public Const TORTERIO_Common_MessageTextError__ProfilBackup_Click_TITLE As String = "TORTERIO.Common.MessageTextError$ProfilBackup_Click_TITLE"

    Public Const TORTERIO_Common_MessageTextError__ReloadDrawing_TITLE As String = "TORTERIO.Common.MessageTextError$ReloadDrawing_TITLE"

    Public Const TORTERIO_Common_MessageTextError__StartAnalyse_TITLE As String = "TORTERIO.Common.MessageTextError$StartAnalyse_TITLE"

    Public Const TORTERIO_Common_MessageTextError__toolDraw_ItemClicked_TITLE As String = "TORTERIO.Common.MessageTextError$toolDraw_ItemClicked_TITLE"

    Public Const TORTERIO_Common_MessageTextError__trvFMS_NodeMouseDoubleClick_TITLE As String = "TORTERIO.Common.MessageTextError$trvFMS_NodeMouseDoubleClick_TITLE"

    Public Const TORTERIO_Common_MessageTextError__trvProjects_NodeMouseClick_TITLE As String = "TORTERIO.Common.MessageTextError$trvProjects_NodeMouseClick_TITLE"

    Public Const TORTERIO_Common_MessageTextError__tsbAdmin_Click_TITLE As String = "TORTERIO.Common.MessageTextError$tsbAdmin_Click_TITLE"

    ''' <summary>
    ''' Every value here starts with "TORTERIO.Common.MessageTextError$" and ends in _TITLE, except
    ''' ERROR_TITLE_1, which ends in _TITLE_1.
    ''' </summary>
    Public Const TORTERIO_Common_MessageTextError__ViewerContextMenuClicked_TITLE As String = "TORTERIO.Common.MessageTextError$ViewerContextMenuClicked_TITLE"

End Class
