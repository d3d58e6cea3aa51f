' Adds search, reordering, node lookup, caching and a favourites panel to the fmsTree plug-in
' control. SearchTree colours its matches through ColorSearchNode, which records them in
' m_SearchNodes so that timSearch_Tick can restore their colour later. Keypad plus and minus
' reorder scan nodes and write the new order to the t_dwg table. QueryInformation answers prefixed
' keys from the m_Nodes, m_NodesByLiegId and m_LiegDirs maps or from the cached tree. The tree and
' favourites are stored as BinaryFormatter files in an FMSBaum folder under the plug-in data path,
' and SerializeFavorites runs after every favourites change.
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument
Imports System.ComponentModel
Imports TORTERIO.BLL
Imports TORTERIO.BLL.FmsTreeNodes

Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    ''' <summary>
    ''' Enter in the search box runs the same path as clicking the search button.
    ''' </summary>
    Private Sub tscSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles tscSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            tsbSearch.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Depth-first and recursive: a node's children are searched and counted before the node
    ''' itself, and the result is the total number of matches in the subtree. FirstOnly stays True,
    ''' so every match is selected in turn and the last one visited stays selected.
    ''' </summary>
    Private Function SearchTree(ParentNode As TreeNode, SearchText As String) As Integer
        Dim FirstOnly As Boolean = True
        Dim NodesFound As Integer = 0
        For Each n As TreeNode In ParentNode.Nodes
            If n.Nodes.Count > 0 Then
                NodesFound += SearchTree(n, SearchText)
            End If
            Dim found As Boolean = False
            ' VB Like treats SearchText as a pattern, so *, ? and # act as wildcards. Both sides
            ' are lowered, which makes the match case-insensitive. For example, "abc*" matches
            ' "ABCdef".
            If n.Text.ToLower Like SearchText.ToLower Then
                found = True
            End If
            ' cFMSTreeNode items may also match on RKVId. Because found is a flag, a node matching
            ' on both text and id is counted once.
            If TypeOf n Is cFMSTreeNode AndAlso CType(n, cFMSTreeNode).RKVId.ToLower Like SearchText.ToLower Then
                found = True
            End If
            If found Then
                NodesFound += 1
                ColorSearchNode(n)
                If Not n.IsExpanded Then
                    n.Expand()
                End If
                If FirstOnly Then
                    trvFMS.SelectedNode = n
                    n.EnsureVisible()
                End If
            End If
        Next n
        Return NodesFound
    End Function
    ''' <summary>
    ''' The node is recorded so that timSearch_Tick can reset its colour.
    ''' </summary>
    Private Sub ColorSearchNode(Node As TreeNode)
        m_SearchNodes.Add(Node)
        Node.BackColor = Color.LightGreen
        Node.EnsureVisible()
    End Sub
    ''' <summary>
    ''' Resets every highlighted node to the tree's background, empties the list and stops the
    ''' timer, so each enabling gives one reset. If an exception occurs, the list is kept and the
    ''' timer stays on, so the next tick tries again.
    ''' </summary>
    Private Sub timSearch_Tick(sender As Object, e As EventArgs) Handles timSearch.Tick
        Try
            For Each Node In m_SearchNodes
                Node.BackColor = trvFMS.BackColor
            Next Node
            m_SearchNodes.Clear()
            timSearch.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Document changes are ignored by this control.
    ''' </summary>
    Public Overrides Sub XMLDocChanged(ByVal CurrXMLDoc As TORTERIO.XMLStructure.XMLDocument.XMLDoc)
    End Sub
    ''' <summary>
    ''' Keys.Add and Keys.Subtract are the numeric keypad keys. Only nodes whose runtime type name
    ''' equals cScanTreeNode are moved; a subclass with another name is not. After the swap, every
    ''' sibling's position is written back to the database.
    ''' </summary>
    Private Sub trvFMS_KeyDown(sender As Object, e As KeyEventArgs) Handles trvFMS.KeyDown
        If (e.KeyCode = Keys.Add Or e.KeyCode = Keys.Subtract) AndAlso Not trvFMS.SelectedNode Is Nothing Then
            Dim selectedNode As TreeNode = trvFMS.SelectedNode
            If selectedNode.GetType().Name = GetType(cScanTreeNode).Name Then
                Dim Liegid As String = selectedNode.Parent.Text
                Dim ParentNode As TreeNode = selectedNode.Parent
                SuspendLayout()
                If e.KeyCode = Keys.Add Then

                    ' Moving up: the previous sibling is taken out, which shifts this node down by
                    ' one, and selectedNode.Index is read again after that. At index 3, the sibling at
                    ' 2 is removed, the node drops to 2, and the sibling goes back in at 3, after
                    ' it.
                    If Not selectedNode.Index = 0 Then
                        Dim TempNode As TreeNode = ParentNode.Nodes(selectedNode.Index - 1)
                        ParentNode.Nodes.RemoveAt(selectedNode.Index - 1)
                        ParentNode.Nodes.Insert(selectedNode.Index + 1, TempNode)
                    End If
                Else
                    ' Moving down: the next sibling is taken out and put back at the node's own
                    ' index, ahead of it. At index 2, the sibling at 3 is removed and reinserted
                    ' at 2, and the node moves to 3.
                    If Not selectedNode.Index = selectedNode.Parent.Nodes.Count - 1 Then
                        Dim TempNode As TreeNode = ParentNode.Nodes(selectedNode.Index + 1)
                        ParentNode.Nodes.RemoveAt(selectedNode.Index + 1)
                        ParentNode.Nodes.Insert(selectedNode.Index, TempNode)
                    End If
                End If
                ' False skips an immediate layout pass; the tree redraws on its own.
                ResumeLayout(False)
                trvFMS.SelectedNode = selectedNode
                Try
                    m_DataSource.OpenConnection()
                    ' Every sibling is cast to cScanTreeNode. A sibling of any other type raises
                    ' an InvalidCastException, which the Catch below reports.
                    For Each subNode As cScanTreeNode In ParentNode.Nodes
                        Dim updateCmd As IDbCommand = m_DataSource.Connection.CreateCommand
                        ' The sort key is the 1-based position padded to three digits, so index 0
                        ' becomes "001" and index 11 becomes "012". Single quotes are doubled in
                        ' both values so that they stay inside the SQL string literals.
                        updateCmd.CommandText = "UPDATE t_dwg set rkv_view_namesort='" & (subNode.Index + 1).ToString.PadLeft(3, "0") & "' where dwg_prjnummer='" & Replace(subNode.LiegId, "'", "''") & "' AND dwg_Nummer='" & Replace(subNode.PlanNr, "'", "''") & "'"
                        updateCmd.ExecuteNonQuery()
                        updateCmd.Dispose()
                    Next
                    m_DataSource.CloseConnection()
                Catch ex As Exception
                    ' The tree keeps its new order even when an update fails. Nothing here reverts
                    ' it, but the error is reported.
                    m_DataSource.CloseConnection()
                    TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE") & ex.Message, ex)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' A right click selects the clicked node first so the context menu acts on it. The menu
    ''' entries are reset on every click, and the explorer entries are enabled only on a right click
    ''' whose node resolves to a rooted path.
    ''' </summary>
    Private Sub trvFMS_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trvFMS.NodeMouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then
            trvFMS.SelectedNode = e.Node
        End If

        tsmiVorlage.Enabled = TypeOf e.Node Is cFMSTreeNode
        tsmiOpenExplorer.Enabled = False
        tsmiOpenExplorerPlan.Enabled = False
        tsmiImWebÖffnen.Enabled = True

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim StrPath As String = GetDirectryPathFromNode(e.Node)
                ' Leaving here keeps both explorer entries disabled.
                If StrPath = String.Empty Then Exit Try
                tsmiOpenExplorer.Enabled = CanOpenExplorer(StrPath)
                tsmiOpenExplorerPlan.Enabled = tsmiOpenExplorer.Enabled
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.LogError(GetType(fmsTree), "Fehler beim prüfen der aktiven Kontextmenü Einträge.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the toolbar shows or hides the button that finds missing plans.
    ''' </summary>
    Private Sub toolTree_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles toolTree.MouseDoubleClick
        tsbFindAllPlansNotFound.Visible = Not tsbFindAllPlansNotFound.Visible
    End Sub

    ''' <summary>
    ''' Only the first root node is walked, and it is not counted itself, so the tooltip shows the
    ''' number of its descendants. An empty tree makes Nodes(0) throw.
    ''' </summary>
    Private Sub tsbFindAllPlansNotFound_Click(sender As Object, e As EventArgs) Handles tsbFindAllPlansNotFound.Click
        m_NodeCount = 0
        FindNoPlanNodes(trvFMS.Nodes(0))
        tsbFindAllPlansNotFound.ToolTipText = "Anzahl der Knoten im Baum: " & m_NodeCount
    End Sub

    ''' <summary>
    ''' Marks every node whose ImageKey equals "dwf_notfound", ignoring case, and scrolls it into
    ''' view. The check on node itself after the loop is what covers the root. Nodes that have
    ''' children are checked once by their parent's loop and again by their own call.
    ''' </summary>
    Private Sub FindNoPlanNodes(ByVal node As TreeNode)
        For Each subNode As TreeNode In node.Nodes
            m_NodeCount += 1
            If subNode.ImageKey.ToLower = "dwf_notfound".ToLower Then
                subNode.BackColor = Color.LightCoral
                subNode.EnsureVisible()
            End If
            If subNode.Nodes.Count > 0 Then
                FindNoPlanNodes(subNode)
            End If
        Next subNode
        If node.ImageKey.ToLower = "dwf_notfound".ToLower Then
            node.BackColor = Color.LightCoral
            node.EnsureVisible()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on a key prefix that is compared without case. "nodes" returns a fresh copy read
    ''' from the cache file, or an exception object as the value when the tree is not ready; that
    ''' exception is returned, not thrown. The dwf branches scan m_Nodes.Values and keep the first
    ''' match. rkvid searches the visible tree. liegid and liegpath cut the prefix from the original
    ''' key, so the id keeps its case. Any other key is used as is to look up a folder path.
    ''' </summary>
    Public Overrides Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object
        Dim result As Object
        If Key.ToLower = "nodes" Then
            If Me.m_TreeDataDeserialized OrElse Me.m_TreeDataBuilt Then
                result = DeserializeTreeData()
            Else
                result = New InvalidOperationException("FMS Baum kann keine gültigen Informationen liefern, da der Lesevorgang noch nicht abgeschlossen wurde!")
            End If
        ElseIf Key.ToLower Like "dwf:*" Then
            For Each Node As cFMSTreeNode In m_Nodes.Values
                If ("dwf:" & Node.DWFFile).ToLower = Key.ToLower Then
                    result = Node.Text
                    GoTo cont
                End If
            Next
            result = String.Empty
        ElseIf Key.ToLower Like "dwf_node:*" Then
            For Each Node As cFMSTreeNode In m_Nodes.Values
                ' Besides a full match, this also accepts a node whose DWFFile has the same file
                ' name in any folder, so the first such node in m_Nodes.Values order wins.
                If ("dwf_node:" & Node.DWFFile).ToLower = Key.ToLower OrElse System.IO.Path.GetFileName(Key).ToLower = System.IO.Path.GetFileName(Node.DWFFile).ToLower Then
                    result = Node
                    GoTo cont
                End If
            Next
            result = Nothing
        ElseIf Key.ToLower Like "dwf_fullpath:*" Then
            For Each Node As cFMSTreeNode In m_Nodes.Values
                If ("dwf_fullpath:" & Node.DWFFile).ToLower = Key.ToLower Then
                    result = Node
                    GoTo cont
                End If
            Next
            result = Nothing
        ElseIf Key.ToLower Like "rkvid:*" Then
            ' Replace removes every occurrence of "rkvid:", including any inside the id itself.
            Dim Node As cFMSTreeNode = FindNodeByRkvId(Key.ToLower.Replace("rkvid:", ""), trvFMS.Nodes)
            If Not Node Is Nothing Then
                result = Node.DWFFile
            Else
                result = String.Empty
            End If
        ElseIf Key.ToLower Like "liegid:*" Then
            Dim strLiegId As String = Key.Substring("liegid:".Length)
            If Not m_NodesByLiegId.ContainsKey(strLiegId) Then GoTo contParams
            result = m_NodesByLiegId.Item(strLiegId)
        ElseIf Key.ToLower Like "liegpath:*" Then
            Dim strLiegId As String = Key.Substring("liegpath:".Length)
            If Not m_LiegDirs.ContainsKey(strLiegId) Then GoTo contParams
            result = m_LiegDirs.Item(strLiegId).FullName
        Else
            If m_LiegDirs.ContainsKey(Key) Then
                result = m_LiegDirs.Item(Key).FullName
            Else
                result = Nothing
            End If
        End If
        ' This return must stay above the labels. Otherwise every branch would fall through and
        ' reset result to Nothing.
        Return result
' A liegid or liegpath key that is not in its dictionary jumps here and yields Nothing.
contParams:
        result = Nothing
' Loop hits jump here directly, which skips the reset above.
cont:
        Return result
    End Function
    ''' <summary>
    ''' Pre-order depth-first search using exact, case-insensitive equality on RKVId, not Like. Only
    ''' nodes that do not match are descended into, and the first hit ends both the loop and the
    ''' recursion.
    ''' </summary>
    Private Function FindNodeByRkvId(RkvId As String, nodes As System.Collections.IList) As cFMSTreeNode
        Dim FoundNode As cFMSTreeNode = Nothing
        For Each Node As TreeNode In nodes
            If (TypeOf Node Is cFMSTreeNode) AndAlso CType(Node, cFMSTreeNode).RKVId.ToLower = RkvId.ToLower Then
                FoundNode = Node
                Exit For
            Else
                FoundNode = FindNodeByRkvId(RkvId, Node.Nodes)
                If Not FoundNode Is Nothing Then Exit For
            End If
        Next Node
        Return FoundNode
    End Function
    ''' <summary>
    ''' Takes the path from the first node type that matches, in the order checked. Empty or
    ''' relative paths give String.Empty, and so does Nothing, because VB compares Nothing equal to
    ''' "". A path that is not an existing directory is cut to its folder, so "C:\p\a.dwf" gives
    ''' "C:\p".
    ''' </summary>
    Private Function GetDirectryPathFromNode(ByVal node As TreeNode) As String
        Dim StrDir As String
        If TypeOf node Is cScanTreeNode Then
            StrDir = CType(node, cScanTreeNode).FullFileName
        ElseIf TypeOf node Is cFMSPlanFolderNode Then
            StrDir = node.Name
        ElseIf TypeOf node Is cFMSTreeNodeBase Then
            StrDir = CType(node, cFMSTreeNodeBase).DWFFile
        Else
            StrDir = node.Name
        End If
        If Not StrDir = String.Empty AndAlso IO.Path.IsPathRooted(StrDir) Then
            If Not IO.Directory.Exists(StrDir) Then StrDir = IO.Path.GetDirectoryName(StrDir)
            Return StrDir
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' A fill thread that is still running is aborted, with 3 as its state object, before base
    ''' disposal.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not m_FillTreeThread Is Nothing AndAlso m_FillTreeThread.IsAlive Then
            m_FillTreeThread.Abort(3)
            m_FillTreeThread = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub tspConfig_Click(sender As Object, e As EventArgs) Handles tspConfig.Click
        Dim optionsDialog As New FOptions
        optionsDialog.ShowDialog(Me)
    End Sub

    Private Sub tsbRKVUeber_Click(sender As Object, e As EventArgs) Handles tsbRKVUeber.Click
        ' The copy dialog shares this control's folder map and data source and is owned by the
        ' parent form.
        Dim copyDialog As New FRKVCopy(m_LiegDirs, m_DataSource)
        copyDialog.ShowDialog(Me.ParentForm)
    End Sub

    ''' <summary>
    ''' Writes the tree's root nodes, with their subtrees, to cache.bin as one ArrayList, after
    ''' deleting the old file. Errors are swallowed, so a failed write can leave no cache file at
    ''' all.
    ''' </summary>
    Private Sub SerializeTree(ByVal trvTemp As TreeView)
        Dim fs As IO.FileStream = Nothing
        Try
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

            Dim strPath As String = IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "FMSBaum\")
            Dim strFile As String = IO.Path.Combine(strPath, "cache.bin")
            If Not IO.Directory.Exists(strPath) Then
                IO.Directory.CreateDirectory(strPath)
            End If
            If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
            Dim serTree As New ArrayList
            For Each Node As TreeNode In trvTemp.Nodes
                serTree.Add(Node)
            Next

            fs = New IO.FileStream(strFile, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            bf.Serialize(fs, serTree)
            fs.Close()
            fs.Dispose()
        Catch ex As Exception
            If Not fs Is Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs DeserializeTreeData on the thread pool; any exception surfaces through the returned
    ''' task.
    ''' </summary>
    Private Function DeserializeTreeDataAsync() As Threading.Tasks.Task(Of ArrayList)
        Return Threading.Tasks.Task.Run(Function()
                                            Return DeserializeTreeData()
                                        End Function)

    End Function
    ''' <summary>
    ''' Reads the ArrayList written by SerializeTree, with types resolved through FMSTreeBinder. It
    ''' returns Nothing when there is no cache file and rethrows any read error after closing the
    ''' stream.
    ''' </summary>
    Private Function DeserializeTreeData() As ArrayList
        Dim fs As IO.FileStream = Nothing
        Try
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            bf.Binder = New FMSTreeBinder
            Dim strPath As String = IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "FMSBaum\")
            Dim strFile As String = IO.Path.Combine(strPath, "cache.bin")
            If Not IO.Directory.Exists(strPath) Then
                IO.Directory.CreateDirectory(strPath)
            End If
            If IO.File.Exists(strFile) Then
                fs = New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim deSerTree As ArrayList = bf.Deserialize(fs)
                fs.Close()
                fs.Dispose()
                Return deSerTree
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If Not fs Is Nothing Then
                fs.Close()
                fs.Dispose()
            End If
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Each entry is a path whose segments are joined by trvFMS.PathSeparator, as in
    ''' TreeNode.FullPath.
    ''' </summary>
    Public Sub ExpandOldNodes(NodePaths() As String)
        For Each StrPath As String In NodePaths
            ExpandOldNode(StrPath, trvFMS.Nodes)
        Next
    End Sub
    ''' <summary>
    ''' Follows one segment per recursion level, matching Text exactly. For "A\B\C", it finds A,
    ''' recurses with "B\C", then with "C", and the node found last is shown and expanded.
    ''' SelectNode is not passed on, so only a one-segment call can select.
    ''' </summary>
    Private Sub ExpandOldNode(Name As String, Nodes As TreeNodeCollection, Optional SelectNode As Boolean = False)
        If Name Is Nothing Then
            Exit Sub
        End If
        Dim MatchName() As String = Name.Split(New String() {trvFMS.PathSeparator}, StringSplitOptions.RemoveEmptyEntries)
        If MatchName.Length > 0 Then
            Dim FoundNode As TreeNode = Nothing
            For Each Node As TreeNode In Nodes
                If Node.Text = MatchName(0) Then
                    FoundNode = Node
                    Exit For
                End If
            Next
            If Not FoundNode Is Nothing Then
                If MatchName.Length > 1 Then
                    ' Mid is 1-based and IndexOf is 0-based, so +2 starts just after the first
                    ' separator: for "A\B\C" the index is 1 and Mid from 3 gives "B\C".
                    Dim NewName As String = Mid(Name, Name.IndexOf(trvFMS.PathSeparator) + 2)
                    ExpandOldNode(NewName, FoundNode.Nodes)
                    Exit Sub
                Else
                    FoundNode.EnsureVisible()
                    FoundNode.Expand()
                    If SelectNode Then
                        trvFMS.SelectedNode = FoundNode
                    End If
                End If
            End If
        Else
            ' Reached when Name is empty or holds only separators; the raw Name is then compared
            ' as text.
            For Each Node As TreeNode In Nodes
                If Node.Text = Name Then
                    Node.EnsureVisible()
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' A left-button drag of a cFMSTreeNode offers the node itself as data, with Link as the only
    ''' effect.
    ''' </summary>
    Private Sub trvFMS_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles trvFMS.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If TypeOf e.Item Is cFMSTreeNode Then
                Dim Node As cFMSTreeNode = DirectCast(e.Item, cFMSTreeNode)
                DoDragDrop(CType(e.Item, cFMSTreeNode), DragDropEffects.Link)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an offer of exactly Link or exactly Move is accepted; Link also needs a cFMSTreeNode in
    ''' the data. Combined effects get no drop effect.
    ''' </summary>
    Private Sub trvFav_DragEnter(sender As Object, e As DragEventArgs) Handles trvFav.DragEnter
        If e.AllowedEffect = DragDropEffects.Link Then
            Dim formats As String() = e.Data.GetFormats()
            If e.Data.GetDataPresent(GetType(cFMSTreeNode)) Then
                e.Effect = DragDropEffects.Link
            End If
        ElseIf e.AllowedEffect = DragDropEffects.Move Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' A Link drop adds a clone to the favourites and stores a copy of the DWF path in its Tag. A
    ''' Move drop reorders existing favourites. Both paths save the favourites file.
    ''' </summary>
    Private Sub trvFav_DragDrop(sender As Object, e As DragEventArgs) Handles trvFav.DragDrop
        If e.Effect = DragDropEffects.Link Then
            If e.Data.GetDataPresent(GetType(cFMSTreeNode)) Then
                Dim Node As cFMSTreeNode = DirectCast(e.Data.GetData(GetType(cFMSTreeNode)), cFMSTreeNode)
                Dim CloneNode As TreeNode = DirectCast(Node.Clone(), TreeNode)
                trvFav.Nodes.Add(CloneNode)
                CloneNode.Tag = New String(Node.DWFFile)
                Dim NodeText As String = Node.Text
                If Not Node.Parent Is Nothing Then
                    Dim ParentNode As TreeNode = Node.Parent
                    Do Until ParentNode Is Nothing
                        ' Ancestors whose RKVId matches the LiegId folder pattern, after trailing
                        ' "_", "*" and "-" are trimmed and one "*" appended, are prefixed, except
                        ' one titled "Projektstamm". The walk goes outward, so matching ancestors
                        ' P (outer) and Q (inner) around "Plan" give "P - Q - Plan".
                        If TypeOf ParentNode Is cFMSTreeNode AndAlso CType(ParentNode, cFMSTreeNode).RKVId Like Infrastructure_Settings.Setting_PATTERN_LIEGID_FOLDER.TrimEnd("_", "*", "-") & "*" AndAlso Not ParentNode.Text = "Projektstamm" Then
                            NodeText = ParentNode.Text & " - " & NodeText
                        End If
                        If Not ParentNode.Parent Is Nothing Then
                            ParentNode = ParentNode.Parent
                        Else
                            ParentNode = Nothing
                        End If
                    Loop
                End If
                ' Only the clone is renamed; the node in the main tree keeps its text.
                CloneNode.Text = NodeText
                SerializeFavorites()
            End If
        ElseIf e.Effect = DragDropEffects.Move Then
            Dim theDataObject As Windows.Forms.IDataObject = e.Data
            ' Drop coordinates arrive in screen space and are converted to the favourites tree's
            ' client space.
            Dim thePoint As Point = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim nodeFound As TreeNode = FindNodeInDataObject(theDataObject)
            Dim targetNode As TreeNode = trvFav.GetNodeAt(thePoint)
            nodeFound.Remove()
            ' A drop on empty space appends the node; otherwise it takes the target's index and
            ' lands before it.
            If targetNode Is Nothing Then
                trvFav.Nodes.Insert(trvFav.Nodes.Count, nodeFound)
            Else
                trvFav.Nodes.Insert(targetNode.Index, nodeFound)
            End If

            Me.Refresh()
            trvFav.SelectedNode = nodeFound
            SerializeFavorites()
        End If
    End Sub

    ''' <summary>
    ''' Returns the data of the first format holding a TreeNode or subclass, or Nothing when there
    ''' is none.
    ''' </summary>
    Private Function FindNodeInDataObject(ByVal dataObject As IDataObject) As TreeNode
        Dim supportedFormats As String() = dataObject.GetFormats()
        For Each dataFormat As String In supportedFormats

            Dim dataValue As Object = dataObject.GetData(dataFormat)
            If GetType(TreeNode).IsAssignableFrom(dataValue.GetType()) Then
                Return DirectCast(dataValue, TreeNode)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' The node is stored in the session under this type's name. OpenDrawing runs only when Tag is
    ''' not empty, and a missing Tag compares equal to "". The main tree then jumps to the node
    ''' through the open menu entry.
    ''' </summary>
    Private Sub trvFav_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trvFav.NodeMouseDoubleClick
        TORTERIO.SessionService.Set(GetType(fmsTree).ToString(), "FMSTree_DoubleClickedNode", e.Node)
        If e.Node.Tag <> String.Empty Then
            OpenDrawing(e.Node, CType(e.Node.Tag, String))
        End If
        mnuOpenFMSTree.PerformClick()
    End Sub

    ''' <summary>
    ''' Panel visibility is saved to settings at once, so it survives a restart.
    ''' </summary>
    Private Sub tsbFavoriten_Click(sender As Object, e As EventArgs) Handles tsbFavoriten.Click
        splMain.Panel2Collapsed = Not tsbFavoriten.Checked
        My.Settings.ShowFavoriten = tsbFavoriten.Checked
        My.Settings.Save()
    End Sub

    Private Sub cmnuFav_Opening(sender As Object, e As CancelEventArgs) Handles cmnuFav.Opening
        mnuFavDelete.Enabled = Not trvFav.SelectedNode Is Nothing
    End Sub

    ''' <summary>
    ''' Entries are told apart by Name. For the open entry, favourites are matched to main-tree
    ''' nodes by Name at every depth; each match is expanded and selected in turn, so the last one
    ''' stays selected.
    ''' </summary>
    Private Sub cmnuFav_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmnuFav.ItemClicked
        Select Case e.ClickedItem.Name
            Case mnuFavDelete.Name
                If trvFav.SelectedNode Is Nothing Then Exit Select
                trvFav.Nodes.Remove(trvFav.SelectedNode)
                SerializeFavorites()
            Case mnuFavSave.Name
                SerializeFavorites()
            Case mnuOpenFMSTree.Name
                If trvFav.SelectedNode Is Nothing Then Exit Select
                Dim RefNodeArray As TreeNode() = trvFMS.Nodes.Find(trvFav.SelectedNode.Name, True)
                If Not RefNodeArray Is Nothing AndAlso RefNodeArray.Length > 0 Then
                    For Each RefNode As TreeNode In RefNodeArray
                        RefNode.EnsureVisible()
                        trvFMS.SelectedNode = RefNode
                        trvFMS.SelectedNode.Expand()
                    Next
                End If
                trvFMS.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same pattern as SerializeTree, but writes the favourites' root nodes to favorites.bin.
    ''' Errors are swallowed.
    ''' </summary>
    Private Sub SerializeFavorites()
        Dim fs As IO.FileStream = Nothing
        Try
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

            Dim strPath As String = IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "FMSBaum\")
            Dim strFile As String = IO.Path.Combine(strPath, "favorites.bin")
            If Not IO.Directory.Exists(strPath) Then
                IO.Directory.CreateDirectory(strPath)
            End If
            If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
            Dim serFavTree As New ArrayList
            For Each Node As TreeNode In trvFav.Nodes
                serFavTree.Add(Node)
            Next

            fs = New IO.FileStream(strFile, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            bf.Serialize(fs, serFavTree)
            fs.Close()
            fs.Dispose()
        Catch ex As Exception
            If Not fs Is Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try
    End Sub

End Class
