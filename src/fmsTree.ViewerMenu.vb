' The fmsTree control's toolbar buttons, its entries in the RKV viewer's context menu, and the
' write-back of view coordinates all live here. SetViewCoords takes fmsProject rows that match an
' RKV key prefix and a class. For each row, ViewExsists decides whether a "$$STD$$" view is passed
' on by ID or added as new, and the resulting view node becomes DefaultView on matching nodes in
' trvFMS and trvFav. ExtensionPointChanged finds the FMS node for a single selected graph object
' through m_NodesByRKVId. AddItems2Menu mirrors that node's subtree as menu items whose Tag
' carries the node, and OnRKVViewContextMenuItemClicked reads that Tag on click. GetNodesFromTree
' and GetChilds gather typed nodes, keyed by file name, for the scan plan search window.
Imports System.IO
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.Localization
Imports TORTERIO.Common
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.Common.DrawingHandlingLib
Imports TORTERIO.DataBase
Imports TORTERIO.TORTERIOCollections
Imports TORTERIO.InteractiveDWF
Imports TORTERIO.PlugInLib
Imports TORTERIO.Secure

Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    Private Sub SetViewCoords(RkvId As String, ViewName As String, Desc As String, ClassId As Integer, X As Double, Y As Double, DX As Double, DY As Double)
        Try
            Call m_DataSource.OpenConnection()
            ' Left(RKV_KEY, n) compares the first n characters with RkvId, so this is a prefix
            ' match: RkvId "AB1" selects keys "AB1" and "AB12" but not "A1". Single quotes are
            ' doubled so they stay inside the literal.
            Dim projectRows As DataTable = m_DataSource.RunQuery("SELECT * FROM fmsProject WHERE Left(RKV_KEY," & RkvId.Length & ")='" & Replace(RkvId, "'", "''") & "' AND ClassId=" & ClassId)
            For Each row As DataRow In projectRows.Rows
                ' The lookup always uses the fixed name "$$STD$$", while ViewName only labels the
                ' node built below. The result is an ID above 0 for a found view, -2 when no row
                ' exists, and -1 when the query threw.
                Dim ViewId As Integer = ViewExsists(row.Item("ID"), "$$STD$$")
                ' Find with searchAllChildren True matches node Names equal to the ID text at any
                ' depth, so a project shown in several places gets the view everywhere.
                Dim treeNodes As TreeNode() = trvFMS.Nodes.Find(row.Item("ID"), True)
                Dim viewNode As cFMSViewNode = Nothing
                ' On -1 neither branch runs, so viewNode stays Nothing and the nodes below get their
                ' DefaultView set to Nothing.
                If ViewId > 0 Then
                    ' An existing view hands the coordinates to the overload keyed by view ID,
                    ' then a fresh cFMSViewNode is built from the same values instead of reusing a
                    ' stored one.
                    SetViewCoords(ViewId, X, Y, DX, DY)
                    viewNode = New cFMSViewNode(ViewId, row.Item("ID"), ViewName, Desc, X, Y, DX, DY)
                ElseIf ViewId = -2 Then
                    viewNode = AddViewNode(row.Item("ID"), ViewName, Desc, X, Y, DX, DY)
                Else

                End If
                If Not (treeNodes Is Nothing) Then
                    If treeNodes.Length > 0 Then
                        For Each nde As TreeNode In treeNodes
                            If TypeOf nde Is cFMSTreeNode Then
                                CType(nde, cFMSTreeNode).DefaultView = viewNode
                            End If
                        Next
                    End If
                End If

                ' Only the top level of trvFav is walked. Every cFMSTreeNode there with this
                ' row's ID receives viewNode.
                For Each favNode As TreeNode In trvFav.Nodes
                    If TypeOf favNode Is cFMSTreeNode AndAlso CType(favNode, cFMSTreeNode).ID = CInt(row.Item("ID")) Then
                        CType(favNode, cFMSTreeNode).DefaultView = viewNode
                    End If
                Next
            Next
        Catch ex As Exception
            ' An exception ends the whole row loop, so rows handled before the failing one keep
            ' their new DefaultView. The connection is closed only on this path.
            If Not m_DataSource Is Nothing Then
                Call m_DataSource.CloseConnection()
            End If
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE") & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A failed query returns -1 rather than throwing, and callers treat that as "do nothing". An
    ''' ID read as DBNull would fail in CInt and so also give -1.
    ''' </summary>
    Private Function ViewExsists(NodeId As Integer, ViewName As String) As Integer
        Dim iRet As Integer = -1
        Try
            m_DataSource.OpenConnection()
            Using cmd As IDbCommand = m_DataSource.Connection.CreateCommand
                cmd.CommandText = "SELECT ID FROM fmsProjectView WHERE NodeID=" & NodeId & " AND [Name]='" & Replace(ViewName, "'", "''") & "'"
                Dim res As Object = cmd.ExecuteScalar
                If Not (res Is Nothing) Then
                    iRet = CInt(res)
                Else
                    iRet = -2
                End If
            End Using
        Catch ex As Exception
            If Not m_DataSource Is Nothing Then
                Call m_DataSource.CloseConnection()
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Requires ParentForm and its ParentForm to be set. Sizes are 70% of that outer form and the
    ''' offset is 15%, which centres the window: a 1000-pixel-wide form gives a 700-pixel control, a
    ''' 715-pixel window, and a left offset of 150.
    ''' </summary>
    Private Sub tsb1_Click(sender As Object, e As EventArgs) Handles tsb1.Click
        ' Scan nodes keyed by FileNameWithoutExtension are handed to the search control as the
        ' nodes it may redraw.
        Dim redrawNodes As Dictionary(Of String, cScanTreeNode) = GetNodesFromTree(Of cScanTreeNode)()
        Dim frm As New Form
        Dim UCSearchPlan As New ucSearchScanplaene(m_DataSource, PlugInManager, redrawNodes, m_LiegDirs)
        frm.Controls.Add(UCSearchPlan)
        Dim frm_width As Integer = ParentForm.ParentForm.Width * 0.7
        Dim frm_height As Integer = ParentForm.ParentForm.Height * 0.7
        UCSearchPlan.Width = frm_width
        UCSearchPlan.Height = frm_height
        frm.Width = frm_width + 15
        frm.Height = frm_height + 40
        UCSearchPlan.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
        frm.Left = ParentForm.ParentForm.Left + ParentForm.ParentForm.Width * 0.15
        frm.Top = ParentForm.ParentForm.Top + ParentForm.ParentForm.Height * 0.15
        frm.Icon = Icon.FromHandle(My.Resources.FMS_Baum.GetHicon)
        frm.Show()
    End Sub

    ''' <summary>
    ''' The tree is walked depth-first, with top-level nodes here and deeper levels in GetChilds.
    ''' The first node seen for a file name wins and later duplicates are skipped. The key is read
    ''' through a cast to cScanTreeNode, so a T that is not compatible throws. That exception is
    ''' logged, and the node's children are then never visited.
    ''' </summary>
    Friend Function GetNodesFromTree(Of T)() As Dictionary(Of String, T)
        GetNodesFromTree = New Dictionary(Of String, T)
        For Each nde As Object In trvFMS.Nodes
            Try
                If TypeOf nde Is T Then
                    If Not GetNodesFromTree.Keys.Contains(CType(nde, cScanTreeNode).FileNameWithoutExtension) Then
                        GetNodesFromTree.Add(CType(nde, cScanTreeNode).FileNameWithoutExtension, CType(nde, T))
                    End If
                End If
                If CType(nde, TreeNode).Nodes.Count > 0 Then
                    GetChilds(Of T)(GetNodesFromTree, CType(nde, TreeNode))
                End If
            Catch ex As Exception
                LogHandler.LogError(GetType(fmsTree), "FMS-Tree GetNodesFromTree: " & ex.ToString)
            End Try
        Next
    End Function

    ''' <summary>
    ''' The same rules apply per level as in GetNodesFromTree. The dictionary is filled in place, so
    ''' the caller's instance collects every match.
    ''' </summary>
    Private Sub GetChilds(Of T)(ByRef list As Dictionary(Of String, T), node As TreeNode)
        For Each nde As Object In node.Nodes
            Try
                If TypeOf nde Is T Then
                    If Not list.Keys.Contains(CType(nde, cScanTreeNode).FileNameWithoutExtension) Then
                        list.Add(CType(nde, cScanTreeNode).FileNameWithoutExtension, CType(nde, T))
                    End If
                End If
                If CType(nde, TreeNode).Nodes.Count > 0 Then
                    GetChilds(Of T)(list, CType(nde, TreeNode))
                End If
            Catch ex As Exception
                LogHandler.LogError(GetType(fmsTree), "FMS-Tree GetNodesFromTree: " & ex.ToString)
            End Try
        Next
    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        TORTERIO.PlugInLib.PlugInManager.ShowHelp(Me, "ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumUeberschrift")
    End Sub

    Private Sub tsbFmsProject_Click(sender As Object, e As EventArgs) Handles tsbFmsProject.Click
        ' The button stays disabled while this window is open, and FMSEditClosed re-enables it, so
        ' the button can open only one editor at a time.
        m_FMSEditWindows = New FfmsProjekt(m_DataSource, m_PluginManager)
        m_FMSEditWindows.Icon = Icon.FromHandle(My.Resources.FMS_Baum.GetHicon)
        m_FMSEditWindows.Show()
        AddHandler m_FMSEditWindows.FormClosed, AddressOf FMSEditClosed
        tsbFmsProject.Enabled = False
        If Not ParentForm Is Nothing Then
            If Not ParentForm.ParentForm Is Nothing Then
                With ParentForm.ParentForm
                    ' The window is centred on the outer form after Show. For example, a form at
                    ' Left 0 that is 1200 wide and a 400-wide window give X = 0 + 600 - 200 = 400.
                    m_FMSEditWindows.Location = New Point(.Left + .Width / 2 - m_FMSEditWindows.Width / 2, .Top + .Height / 2 - m_FMSEditWindows.Height / 2)
                End With
            End If
        End If
    End Sub

    Private Sub FMSEditClosed(sender As Object, e As FormClosedEventArgs)
        tsbFmsProject.Enabled = True
    End Sub

    Private Sub ExtensionPointChanged(sender As Object, e As ExtensionPointChangedEventArgs)
        Try
            ' Only the viewer's context menu extension point is handled, and only when exactly one
            ' ISHGBase is selected and its attached TORTERIOGraphNode has theme field values.
            If e.Name = "RKVView.ViewerContextMenu" Then
                Dim xmlDoc As ISHGDocument = XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc
                If CType(xmlDoc.SelectedObjects, ArrayList).Count = 1 Then
                    If TypeOf xmlDoc.SelectedObjects(0) Is ISHGBase Then
                        Dim graphObject As ISHGBase = CType(xmlDoc.SelectedObjects(0), ISHGBase)
                        If Not graphObject.AttachedObjects Is Nothing AndAlso Not (CType(graphObject.AttachedObjects, TORTERIOGraphNode).ThemeFieldValColl Is Nothing) Then
                            Dim node As TORTERIOGraphNode = CType(graphObject.AttachedObjects, TORTERIOGraphNode)
                            Dim foundNode As cFMSTreeNode = Nothing
                            ' The object's own RKVId is tried first, with Nothing mapped to "".
                            ' Otherwise the theme field values are scanned in key order, and the
                            ' first value that is a known RKV id is used.
                            If m_NodesByRKVId.ContainsKey(If(graphObject.RKVId, "")) Then
                                foundNode = m_NodesByRKVId(If(graphObject.RKVId, ""))
                            Else
                                For Each ky As String In node.ThemeFieldValColl.Keys
                                    If m_NodesByRKVId.ContainsKey(If(node.ThemeFieldValColl(ky), "")) Then
                                        foundNode = m_NodesByRKVId(If(node.ThemeFieldValColl(ky), ""))
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not (foundNode Is Nothing) Then
                                Dim cmnu As ContextMenuStrip
                                cmnu = CType(e.ExtensionPoint, ContextMenuStrip)
                                ' A separator and one item titled with the node's text are
                                ' appended. The node's subtree then becomes nested dropdowns under
                                ' that item.
                                cmnu.Items.Add(New ToolStripSeparator)
                                Dim tMnuItem As ToolStripMenuItem = cmnu.Items.Add(foundNode.Text)
                                tMnuItem.Name = foundNode.Name
                                tMnuItem.Image = IconFromNode(foundNode)
                                AddItems2Menu(tMnuItem, foundNode)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$ExtensionPointChanged"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ExtensionPointChanged_TITLE"), ex)
        End Try
    End Sub

    Private Sub OnRKVViewContextMenuItemClicked(sender As Object, e As EventArgs)
        ' cFMSTreeNode is tested before TreeNode because it is a TreeNode too. Reversing the order
        ' would send FMS nodes down the file-open branch.
        If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is cFMSTreeNode Then
            Dim newNode As cFMSTreeNode = CType(CType(sender, ToolStripItem).Tag, cFMSTreeNode)
            ' The node is resolved again from m_Nodes by ID, and its DWF file is opened only if
            ' that ID is still registered.
            If m_Nodes.ContainsKey(newNode.ID) Then
                Dim node As cFMSTreeNode = m_Nodes(newNode.ID)

                OpenDrawing(node, node.DWFFile)
            End If
        ElseIf TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is TreeNode Then
            Dim newTNode As TreeNode = CType(CType(sender, ToolStripItem).Tag, TreeNode)
            ' A plain tree node counts only when its Tag is the path of an existing file, which
            ' Process.Start then opens with its shell association.
            If Not (newTNode.Tag Is Nothing) AndAlso File.Exists(CStr(newTNode.Tag)) Then
                Process.Start(newTNode.Tag)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Icons always come from trvFMS's image list, even for nodes of other trees. A missing key
    ''' gives an item without an image.
    ''' </summary>
    Private Function IconFromNode(Node As TreeNode) As Image
        If Not (Node.ImageKey = String.Empty) Then
            Return trvFMS.ImageList.Images(Node.ImageKey)
        Else
            Return Nothing
        End If
    End Function

    Private Sub AddItems2Menu(tMnuItem As ToolStripMenuItem, Node As TreeNode)
        For Each nde As TreeNode In Node.Nodes
            ' DropDownItems.Add with text creates a ToolStripMenuItem, which is why the cast in
            ' the recursive call succeeds. Items that have children still get the click handler.
            Dim menuItem As ToolStripItem = tMnuItem.DropDownItems.Add(nde.Text)
            menuItem.Name = nde.Name
            menuItem.Image = IconFromNode(nde)
            menuItem.Tag = nde
            AddHandler menuItem.Click, AddressOf OnRKVViewContextMenuItemClicked
            If nde.Nodes.Count > 0 Then
                AddItems2Menu(CType(menuItem, ToolStripMenuItem), nde)
            End If
        Next
    End Sub

    Public Overrides Sub SelectedGraphElementsChanged(Elements As TORTERIOHashArrayList)
        If CType(Elements, ArrayList).Count = 1 Then
            ' With exactly one element, the entry is read as ISHGBase, and TryCast gives Nothing
            ' for any other type.
            Dim graphElemt As ISHGBase = TryCast(Elements(0), ISHGBase)
        End If
    End Sub

End Class
