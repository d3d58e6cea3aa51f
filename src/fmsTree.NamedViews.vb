' Manages named views for plan nodes in trvFMS and fills tree branches only when they are
' expanded. A named view is a rectangle stored in fmsProjectView against a node ID: X and Y are
' the left and bottom edges, and DX and DY are the width and height. The view named "$$STD$$"
' becomes a node's DefaultView instead of a visible child. Menu handlers read the extents of
' PlugInManager.GetView(0), write them through AddViewNode, SetViewCoords and DeleteViewNode, and
' mirror each change on the in-memory view nodes and on matching favorites in trvFav.
' trvFMS_BeforeExpand loads views, folder contents and documents on demand, and
' DeserializeFavorites restores the favorites tree from a binary file.
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib


Partial Public Class fmsTree
    Inherits AbstractPlugInUC

    ''' <summary>
    ''' Returns True only when favorites.bin exists under AppDataPath\FMSBaum and its nodes were
    ''' read and added to trvFav. A missing file, or any exception, yields False, and the exception
    ''' is swallowed. The folder is created if it is missing, even when there is no file to read.
    ''' </summary>
    Private Function DeserializeFavorites() As Boolean
        Dim favStream As System.IO.FileStream = Nothing
        Dim rc = False
        Try
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            ' Type resolution during deserialization goes through FMSTreeBinder instead of the
            ' formatter's default lookup.
            formatter.Binder = New FMSTreeBinder
            Dim favPath = System.IO.Path.Combine(PlugInManager.AppDataPath, "FMSBaum\")
            Dim favFile As String = System.IO.Path.Combine(favPath, "favorites.bin")
            If Not System.IO.Directory.Exists(favPath) Then
                System.IO.Directory.CreateDirectory(favPath)
            End If
            If System.IO.File.Exists(favFile) Then
                favStream = New System.IO.FileStream(favFile, IO.FileMode.Open, IO.FileAccess.Read)
                ' The file must hold an ArrayList of TreeNode objects. Any other root type makes
                ' DirectCast throw, and an element that is not a TreeNode throws in the loop
                ' below; both cases end in the Catch.
                Dim nodes As ArrayList = DirectCast(formatter.Deserialize(favStream), ArrayList)
                ' The stream is released before the tree is touched, so the file is not held open
                ' while nodes are added.
                favStream.Close()
                favStream.Dispose()
                trvFav.SuspendLayout()
                For Each node As TreeNode In nodes
                    trvFav.Nodes.Add(node)
                Next
                trvFav.ResumeLayout()
                rc = True
            End If
        Catch ex As Exception
            ' The stream only needs releasing when the failure happened while it was open; rc
            ' stays False either way.
            If favStream IsNot Nothing Then
                favStream.Close()
                favStream.Dispose()
            End If
        End Try
        Return rc
    End Function

    ''' <summary>
    ''' Writes the current extents of view 0 into fmsProject for the node that opened the menu, and
    ''' the clicked item's Name decides the scope. "plan" updates only the row with the node's ID.
    ''' "lieg" updates every row whose RKV_KEY starts with the same 6 characters and has the node's
    ''' CLASSID, and "obj" does the same with 10 characters. Nodes with a negative ID are skipped
    ''' without any message.
    ''' </summary>
    Private Sub mnuGetView_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim openedNode As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(m_OpenedNode, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
            If openedNode.ID >= 0 Then
                m_DataSource.OpenConnection()
                Dim vw = PlugInManager.GetView(0)
                Dim lCmd = m_DataSource.Connection.CreateCommand()
                Dim mnuName As String = DirectCast(sender, ToolStripMenuItem).Name
                Dim rkvKey As String = Nothing
                Select Case mnuName
                    Case "plan"
                        lCmd.CommandText = "Update fmsProject SET X=@x, Y=@y, DX=@dx, DY=@dy WHERE ID=" & openedNode.ID
                    Case "lieg"
                        lCmd.CommandText = "Update fmsProject SET X=@x, Y=@y, DX=@dx, DY=@dy WHERE left(RKV_KEY,6)=@rkv AND ClassId=@classid"
                        ' An RKVId shorter than 6 characters (or 10 below) makes Substring throw;
                        ' the Catch then shows the error and nothing is updated.
                        rkvKey = openedNode.RKVId.Substring(0, 6)
                    Case "obj"
                        lCmd.CommandText = "Update fmsProject SET X=@x, Y=@y, DX=@dx, DY=@dy WHERE left(RKV_KEY,10)=@rkv AND ClassId=@classid"
                        rkvKey = openedNode.RKVId.Substring(0, 10)
                End Select

                ' X and Y are the lower-left corner, and DX and DY are width and height. For
                ' example, Left 100, Right 350, Bottom 20 and Top 220 give x=100, y=20, dx=250 and
                ' dy=200.
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("x", vw.Left))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("y", vw.Bottom))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("dx", vw.Right - vw.Left))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("dy", vw.Top - vw.Bottom))
                ' The "plan" statement uses neither @rkv nor @classid, so these two parameters are
                ' only added for the prefix cases.
                If rkvKey IsNot Nothing Then
                    lCmd.Parameters.Add(m_DataSource.GetNewParameter("rkv", rkvKey))
                    lCmd.Parameters.Add(m_DataSource.GetNewParameter("classid", openedNode.Values("CLASSID")))
                End If
                lCmd.ExecuteNonQuery()
                MsgBox(TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$mnuGetView_OnClick"), MsgBoxStyle.Information, TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$mnuGetView_OnClick_" & "TITLE"))
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$mnuGetView_OnClick_" & "1"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
        ' Placed outside the Try so the connection is closed both after a successful update and
        ' after the error was shown.
        If m_DataSource IsNot Nothing Then
            m_DataSource.CloseConnection()
        End If
    End Sub

    ''' <summary>
    ''' Prepares each child of the expanding node. cFMSTreeNode children without children of their
    ''' own get their named views attached, and dummy placeholder children are replaced by the
    ''' content they stand for. BeginUpdate and EndUpdate wrap the whole pass, and EndUpdate sits
    ''' after the Try so painting resumes even when an error was shown.
    ''' </summary>
    Private Sub trvFMS_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvFMS.BeforeExpand
        trvFMS.BeginUpdate()
        Try
            If e.Node.Nodes.Count > 0 Then
                For Each node As TreeNode In e.Node.Nodes
                    If TypeOf node Is TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode AndAlso node.Nodes.Count = 0 Then
                        Dim ftn As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(node, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
                        Select Case CInt(ftn.Values("CLASSID"))
                            ' Only these four plan classes carry named views; nodes of other
                            ' classes pass through unchanged. A plan node with no views, or with
                            ' only $$STD$$, keeps zero children, so it is queried again on the
                            ' next expansion of its parent.
                            Case FMSClassIds.Geschossplan, FMSClassIds.Aussenanlageplan, FMSClassIds.Schnitt, FMSClassIds.Ansicht
                                If m_SecPolicy.AllowWrite Then
                                    ftn.ContextMenuStrip = cmnuPlanNode
                                End If
                                Dim viewNodes = GetViewNodesById(ftn.ID)
                                If viewNodes IsNot Nothing Then
                                    For Each vn In viewNodes
                                        ' "$$STD$$" marks the standard view. It becomes
                                        ' DefaultView instead of a child, and every favorite with
                                        ' the same ID gets the same object, so both trees share
                                        ' one view instance.
                                        If vn.Name = "$$STD$$" Then
                                            ftn.DefaultView = vn
                                            For Each fav As TreeNode In trvFav.Nodes
                                                If TypeOf fav Is TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode Then
                                                    Dim favNode As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(fav, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
                                                    If favNode.ID = ftn.ID Then
                                                        favNode.DefaultView = vn
                                                    End If
                                                End If
                                            Next
                                        Else
                                            ftn.Nodes.Add(vn)
                                            ' Write permission decides whether the view node gets
                                            ' the menu for renaming, deleting or re-saving.
                                            If m_SecPolicy.AllowWrite Then
                                                vn.ContextMenuStrip = cmnuNameView
                                            End If
                                        End If
                                    Next
                                End If
                        End Select
                    ElseIf TypeOf node Is TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode Then
                        Dim dummynode As TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode = DirectCast(node, TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode)
                        ' The Tag text, compared in upper case, selects what the placeholder
                        ' stands for; Tag2 holds the folder path in the folder-based cases.
                        Select Case node.Tag.ToString.ToUpper
                            Case "PROJEKTSPLAENE"
                                Dim dirInf As New System.IO.DirectoryInfo(dummynode.Tag2)
                                ' node.Parent is the node being expanded, so files from the folder
                                ' that match these patterns are read into it before the
                                ' placeholder is removed.
                                ReadSubFoldersProj(dirInf, Nothing, node.Parent, {"*.dwf", "*.pdf", "*.jpg", "*.mp4"}, True, 0, 3)
                                dummynode.Parent.Nodes.Remove(dummynode)
                            Case "GBMPROJ"
                                ' GBMPROJ content is loaded straight into the expanding node, and
                                ' the placeholder is then dropped.
                                LoadGBMProjStructure(e.Node)
                                dummynode.Parent.Nodes.Remove(dummynode)


                            Case "OTHER"
                                Dim dirInf As New System.IO.DirectoryInfo(dummynode.Tag2)
                                ' For "OTHER" the placeholder sits two levels below a
                                ' cFMSTreeNode, whose RKVId supplies the 6-character prefix used
                                ' in the m_Docs key.
                                Dim ftn As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(dummynode.Parent.Parent, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
                                Dim tn As TreeNode = dummynode.Parent
                                ReadSubFoldersProj(dirInf, ftn, tn, {"*.*"}, False, 0, 10)
                                ' m_Docs is keyed by folder name followed by that prefix; for
                                ' example, folder "Docs" with RKVId "AB1234XY" gives "DocsAB1234".
                                ' The entry is an ArrayList of DataRows describing documents for
                                ' that folder.
                                If m_Docs.ContainsKey(dirInf.Name & ftn.RKVId.Substring(0, 6)) Then
                                    Dim docRows As ArrayList = m_Docs.Item(dirInf.Name & ftn.RKVId.Substring(0, 6))
                                    If tn Is Nothing Then
                                        tn = ftn.Nodes.Add(dirInf.Name)
                                    End If
                                    ' The folder node gets the "dir" image, the same image when
                                    ' selected, and its full path as Name.
                                    tn.ImageKey = "dir"
                                    tn.Name = dirInf.FullName
                                    tn.SelectedImageKey = tn.ImageKey
                                    For Each r As DataRow In docRows
                                        Dim docFileName As String = r.Item("name") & "." & r.Item("ext")
                                        Dim docNode As TreeNode
                                        ' The title is Bezeichnung plus " - (AZ)" when AZ is not
                                        ' empty, so "Plan A" with AZ "17" becomes "Plan A - (17)".
                                        Dim title As String = r.Item("Bezeichnung") & IIf(r.Item("AZ").ToString = String.Empty, "", " - (" & r.Item("AZ") & ")")
                                        ' A node already keyed by the document's name.ext is only
                                        ' retitled, so that entry appears once instead of twice.
                                        If tn.Nodes.ContainsKey(docFileName) Then
                                            docNode = tn.Nodes(docFileName)
                                            docNode.Text = title
                                        Else
                                            docNode = tn.Nodes.Add(title)
                                            ' The "x." prefix hands GetFileImgKey a file name
                                            ' ending in the row's extension, so the icon depends
                                            ' on ext alone.
                                            docNode.ImageKey = GetFileImgKey("x." & r.Item("ext"))

                                            docNode.SelectedImageKey = docNode.ImageKey
                                            ' Documents with a database ID are tagged "DocID:"
                                            ' followed by that ID; the rest carry the full path
                                            ' built from Path, Name and ext.
                                            If Not IsDBNull(r.Item("docid")) Then
                                                docNode.Tag = "DocID:" & r.Item("docid")
                                            Else
                                                docNode.Tag = IO.Path.Combine(r.Item("Path").ToString, r.Item("Name").ToString) & "." & r.Item("ext")
                                            End If
                                        End If

                                    Next
                                    ' Sorting runs once after all document nodes are in place, not
                                    ' per insert.
                                    NodeCollectionSorter.SortNodes(tn)
                                End If
                                dummynode.Parent.Nodes.Remove(dummynode)
                        End Select

                    End If
                Next

            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_BeforeExpand"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
        trvFMS.EndUpdate()
    End Sub

    ''' <summary>
    ''' Opens the node behind a menu item by replaying a left double-click on the node stored in the
    ''' item's NodeAndFilePath tag, so the double-click handler's code path runs. Items without such
    ''' a tag do nothing.
    ''' </summary>
    Private Sub GeschossMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If menuItem?.Tag IsNot Nothing Then
                Dim nodeAndFilePath As NodeAndFilePath = TryCast(menuItem.Tag, NodeAndFilePath)
                If nodeAndFilePath IsNot Nothing Then
                    Dim node As TreeNode = nodeAndFilePath.Node
                    ' The synthetic event reports the left button with two clicks at 0,0, and the
                    ' sender is Nothing.
                    trvFMS_NodeMouseDoubleClick(Nothing, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0))
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$GeschossMenuItem_Click"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a named view under the selected plan node with all coordinates zero; mnuNVNSetNV_Click
    ''' can store real extents later. If the insert fails, AddViewNode returns Nothing and the tree
    ''' stays unchanged. The selected node must be a cFMSTreeNode, otherwise the cast throws.
    ''' </summary>
    Private Sub mnuNVAddView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNVAddView.Click
        Dim viewDialog As New FNameViewAdd
        If viewDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim viewName As String = viewDialog.txtName.Text
            Dim viewDesc As String = viewDialog.txtDesc.Text
            Dim level As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
            Dim nV As TORTERIO.BLL.FmsTreeNodes.cFMSViewNode = AddViewNode(level.ID, viewName, viewDesc, 0, 0, 0, 0)
            If nV IsNot Nothing Then
                level.Nodes.Add(nV)
                nV.ContextMenuStrip = cmnuNameView
            End If
        End If
    End Sub


    ''' <summary>
    ''' Saves the current view extents as the standard "$$STD$$" view. The AP item updates the
    ''' node's own DefaultView row, or inserts one when none exists, and then points matching
    ''' favorites at it. LIEG and OBJ pass the first 6 or 10 characters of RKVId, together with the
    ''' node's CLASSID, to the key-based SetViewCoords overload.
    ''' </summary>
    Private Sub mnuNVSetSTD_DropDownItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuNVSetSTD.DropDownItemClicked
        Try
            Dim ftn As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
            Dim vw = PlugInManager.GetView(0)
            Select Case e.ClickedItem.Name

                Case mnuNVStd_AP.Name
                    If ftn.DefaultView IsNot Nothing Then
                        ' Both the database row and the in-memory object are updated, so the node
                        ' matches the stored extents without a reload.
                        SetViewCoords(ftn.DefaultView.Id, vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)
                        ftn.DefaultView.UpdateViewCoords(vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)
                    Else
                        ' When the insert fails, AddViewNode returns Nothing and DefaultView stays
                        ' unset.
                        ftn.DefaultView = AddViewNode(ftn.ID, "$$STD$$", "", vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)
                    End If
                    For Each fav As TreeNode In trvFav.Nodes
                        If TypeOf fav Is TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode Then
                            Dim favNode As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = DirectCast(fav, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
                            If favNode.ID = ftn.ID Then favNode.DefaultView = ftn.DefaultView
                        End If
                    Next

                Case mnuNVStd_LIEG.Name
                    SetViewCoords(ftn.RKVId.Substring(0, 6), "$$STD$$", "", CInt(ftn.Values("CLASSID")), vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)

                Case mnuNVStd_OBJ.Name
                    SetViewCoords(ftn.RKVId.Substring(0, 10), "$$STD$$", "", CInt(ftn.Values("CLASSID")), vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)


            End Select
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$mnuNVSetSTD_DropDownItemClicked"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected named view, first its database row and then its tree node.
    ''' DeleteViewNode swallows its own errors and returns no result, so the node leaves the tree in
    ''' either case.
    ''' </summary>
    Private Sub mnuNVNDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNVNDelete.Click
        Try
            Dim nV As TORTERIO.BLL.FmsTreeNodes.cFMSViewNode = DirectCast(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSViewNode)
            DeleteViewNode(nV.Id)
            nV.Parent.Nodes.Remove(nV)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$mnuNVNDelete_Click"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the selected named view with the current extents of view 0, both in
    ''' fmsProjectView and on the node object.
    ''' </summary>
    Private Sub mnuNVNSetNV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNVNSetNV.Click
        Try
            Dim nV As TORTERIO.BLL.FmsTreeNodes.cFMSViewNode = DirectCast(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSViewNode)
            Dim vw = PlugInManager.GetView(0)
            SetViewCoords(nV.Id, vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)
            nV.UpdateViewCoords(vw.Left, vw.Bottom, vw.Right - vw.Left, vw.Top - vw.Bottom)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$mnuNVNSetNV_Click"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds cFMSViewNode objects from the columns ID, NodeId, NAME, DESC, X, Y, DX and DY for one
    ''' node. It returns Nothing rather than an empty list when there are no rows or an error
    ''' occurs, so callers test for Nothing.
    ''' </summary>
    Private Function GetViewNodesById(ByVal NodeId As Integer) As List(Of TORTERIO.BLL.FmsTreeNodes.cFMSViewNode)
        Try
            Dim nList As List(Of TORTERIO.BLL.FmsTreeNodes.cFMSViewNode)
            m_DataSource.OpenConnection()
            nList = Nothing
            Dim lData As DataTable = m_DataSource.RunQuery("SELECT * FROM fmsProjectView WHERE NodeId=" & NodeId)
            If lData IsNot Nothing AndAlso lData.Rows.Count > 0 Then
                nList = New List(Of TORTERIO.BLL.FmsTreeNodes.cFMSViewNode)
                For Each r As DataRow In lData.Rows
                    Dim nV As New TORTERIO.BLL.FmsTreeNodes.cFMSViewNode(CInt(r("ID")), CInt(r("NodeId")), r("NAME").ToString, r("DESC").ToString, CDbl(r("X")), CDbl(r("Y")), CDbl(r("DX")), CDbl(r("DY")))
                    nList.Add(nV)
                Next
            End If
            m_DataSource.CloseConnection()
            Return nList
        Catch ex As Exception
            If m_DataSource IsNot Nothing Then
                m_DataSource.CloseConnection()
            End If
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Inserts a view row and returns a matching cFMSViewNode. It returns Nothing when no row was
    ''' inserted or an exception occurred; the connection is closed on both paths.
    ''' </summary>
    Private Function AddViewNode(ByVal NodeId As Integer, ByVal Name As String, ByVal Desc As String, ByVal X As Double, ByVal Y As Double, ByVal DX As Double, ByVal DY As Double) As TORTERIO.BLL.FmsTreeNodes.cFMSViewNode
        Try
            m_DataSource.OpenConnection()
            Dim newViewNode As TORTERIO.BLL.FmsTreeNodes.cFMSViewNode = Nothing
            Dim lCmd = m_DataSource.Connection.CreateCommand()
            lCmd.CommandText = "INSERT INTO fmsProjectView (NodeId,[Name],[Desc],X,Y,DX,DY) VALUES (@nodeid,@name,@desc,@x,@y,@dx,@dy)"

            lCmd.Parameters.Add(m_DataSource.GetNewParameter("nodeid", NodeId))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("name", Name))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("desc", Desc))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("x", X))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("y", Y))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("dx", DX))
            lCmd.Parameters.Add(m_DataSource.GetNewParameter("dy", DY))
            If lCmd.ExecuteNonQuery > 0 Then
                ' Parameters are cleared because the follow-up SELECT uses none; the new ID is
                ' taken as the highest ID in fmsProjectView.
                lCmd.Parameters.Clear()
                lCmd.CommandText = "SELECT Max(ID) FROM fmsProjectView"
                Dim newId As Integer = CInt(lCmd.ExecuteScalar)
                newViewNode = New TORTERIO.BLL.FmsTreeNodes.cFMSViewNode(newId, NodeId, Name, Desc, X, Y, DX, DY)
            End If
            lCmd.Dispose()
            m_DataSource.CloseConnection()
            Return newViewNode
        Catch ex As Exception
            If m_DataSource IsNot Nothing Then
                m_DataSource.CloseConnection()
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes the view row with the given ID. Errors are swallowed after the connection is closed,
    ''' so the caller gets no sign of failure.
    ''' </summary>
    Private Sub DeleteViewNode(ByVal Id As Integer)
        Try
            m_DataSource.OpenConnection()
            Using lCmd = m_DataSource.Connection.CreateCommand()
                lCmd.CommandText = "DELETE FROM fmsProjectView WHERE ID=" & Id
                lCmd.ExecuteNonQuery()
            End Using
            m_DataSource.CloseConnection()
        Catch ex As Exception
            If m_DataSource IsNot Nothing Then
                m_DataSource.CloseConnection()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the coordinates of the view row with the given ID, leaving name and description
    ''' unchanged. As in DeleteViewNode, errors are swallowed after the connection is closed.
    ''' </summary>
    Private Sub SetViewCoords(ByVal Id As Integer, ByVal X As Double, ByVal Y As Double, ByVal DX As Double, ByVal DY As Double)
        Try
            m_DataSource.OpenConnection()
            Using lCmd = m_DataSource.Connection.CreateCommand()

                lCmd.CommandText = "UPDATE fmsProjectView Set X=@x,y=@y,dx=@dx,dy=@dy WHERE ID=" & Id
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("x", X))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("y", Y))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("dx", DX))
                lCmd.Parameters.Add(m_DataSource.GetNewParameter("dy", DY))
                lCmd.ExecuteNonQuery()
            End Using
            m_DataSource.CloseConnection()
        Catch ex As Exception
            If m_DataSource IsNot Nothing Then
                m_DataSource.CloseConnection()
            End If
        End Try
    End Sub


End Class
