' Builds the file-system part of a folder and drawing tree and handles the tree's user events.
' Recursive readers turn directory contents into TreeNodes with image keys, filtered through
' semicolon-separated extension settings. Plan-history subfolders become date-labelled snapshot
' nodes indexed by a derived id in m_NodesByHistorie. Event handlers publish nodes through
' SessionService, track expansion in m_ExpandedNodes, and open .dwf files in the viewer via
' PlugInManager and other files through the shell. OpenDrawing records the highlighted node in
' m_OpenedNode, which the view-node double-click compares against before reopening. The search
' button retries with widening wildcard patterns.
Imports TORTERIO
Imports TORTERIO.Localization
Imports TORTERIO.PlugInLib

Partial Public Class fmsTree
    Inherits AbstractPlugInUC

    ''' <summary>
    ''' Maps the extension, lower-cased, to an image-list key. For example, "Plan.JPEG" yields
    ''' ".jpeg" and so "pic", while ".docx" or a name without an extension falls through to
    ''' "filedefault".
    ''' </summary>
    Private Function GetFileImgKey(ByVal filename As String) As String
        Dim extension As String = System.IO.Path.GetExtension(filename).ToLower
        Select Case extension
            Case ".mdb"
                Return "mdb"
            Case ".pdf"
                Return "pdf"
            Case ".doc"
                Return "doc"
            Case ".xls"
                Return "xls"
            Case ".zip"
                Return "zip"
            Case ".txt"
                Return "txt"
            Case ".dwg"
                Return "dwg"
            Case ".dwf"
                Return "dwf"
            Case ".jpg", ".jpeg", ".bmp", ".gif", ".tif"
                Return "pic"
            Case ".lnk"
                Return "lnk"
            Case Else
                Return "filedefault"
        End Select
    End Function

    ''' <summary>
    ''' Adds a history branch only when tTopDir has subdirectories, creating tPlanNode under
    ''' tTopNode if the caller passed none. Each subfolder gets a node holding its .dwf files. Each
    ''' folder one level below that becomes a snapshot node whose label is a date and time parsed
    ''' from its name. Files are always matched with "*.dwf" here.
    ''' </summary>
    Private Sub ReadSubFolders(ByVal tTopDir As System.IO.DirectoryInfo, ByVal tTopNode As System.Windows.Forms.TreeNode, ByVal tPlanNode As System.Windows.Forms.TreeNode, ByVal FilePattern As String, Optional ByVal MakeFMSNode As Boolean = False)
        Dim lDirectories As System.IO.DirectoryInfo() = tTopDir.GetDirectories
        If lDirectories.Length > 0 Then
            If tPlanNode Is Nothing Then
                ' Name carries the folder's full path while Text shows only its short name.
                tPlanNode = tTopNode.Nodes.Add(tTopDir.Name)
                tPlanNode.ImageKey = "dir"
                tPlanNode.Name = tTopDir.FullName
                tPlanNode.SelectedImageKey = tPlanNode.ImageKey
            End If
            ' Each subdirectory name is compared case-insensitively with
            ' RKVView.FMSTree.ExcludeFolder, which is read again on every iteration. With the
            ' empty default no folder is skipped, since a directory name is never empty.
            For Each lDirectory As System.IO.DirectoryInfo In lDirectories
                'aktuelle Historie Ordner sollen nicht im Baum erscheinen
                If lDirectory.Name.ToLower <> TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeFolder", "").ToLower Then
                    Dim sDirectoryName As String = lDirectory.Name
                    ' Only the displayed label changes; Name still receives the real full path.
                    If lDirectory.Name.ToLower = "dwfhistorie" Then
                        sDirectoryName = "Planhistorie"
                    End If
                    Dim lSubTreeNode As System.Windows.Forms.TreeNode = tPlanNode.Nodes.Add(sDirectoryName)
                    lSubTreeNode.ImageKey = "historie"
                    lSubTreeNode.Name = lDirectory.FullName
                    lSubTreeNode.SelectedImageKey = tPlanNode.ImageKey

                    'Dateien auslesen
                    For Each lFile As System.IO.FileInfo In lDirectory.GetFiles("*.dwf")
                        Dim lSubTreeNode2 As System.Windows.Forms.TreeNode
                        ' GetFiles("*.dwf") also returns upper-case names and, because a
                        ' three-character extension pattern matches longer extensions, names such
                        ' as ".dwfx". The lower-case comparison lets only real ".dwf" files become
                        ' cFMSPlanHistoryNode objects; the rest become plain nodes.
                        If MakeFMSNode AndAlso lFile.Extension.ToLower = ".dwf" Then
                            Dim historienode As New BLL.FmsTreeNodes.cFMSPlanHistoryNode
                            historienode.SetDWFFile(lFile.FullName)
                            ' Name and Text are set through a TreeNode cast, so the base TreeNode
                            ' members are the ones written.
                            CType(historienode, TreeNode).Name = lFile.Name
                            CType(historienode, TreeNode).Text = CType(historienode, TreeNode).Name
                            lSubTreeNode2 = historienode
                            lSubTreeNode.Nodes.Add(lSubTreeNode2)
                        Else
                            lSubTreeNode2 = lSubTreeNode.Nodes.Add(lFile.Name)
                            lSubTreeNode2.Tag = lFile.FullName
                        End If
                        ' Set after the branch, so both node kinds end up with the "dwf" icon and
                        ' the file's full path in Tag.
                        lSubTreeNode2.ImageKey = "dwf"
                        lSubTreeNode2.SelectedImageKey = lSubTreeNode2.ImageKey
                        lSubTreeNode2.Tag = lFile.FullName
                    Next
                    ' Each folder at this level is one dated snapshot. The Try sits inside the
                    ' loop, so a failing snapshot is logged and the remaining ones still load.
                    For Each lDirectory2 As System.IO.DirectoryInfo In lDirectory.GetDirectories
                        Try
                            Dim tempTime As Date
                            If lDirectory2.Name.ToString.Length > 20 Then
                                ' This reads 14 characters from offset 7, so the name needs at
                                ' least 21 characters, e.g. "123456_20240102103000". Names of 15
                                ' to 20 characters start with the timestamp. Names of 14
                                ' characters or fewer leave tempTime at the Date default.
                                tempTime = TORTERIO.BLL.FMCommon.FromX14Date(lDirectory2.Name.Substring(7, 14))
                            ElseIf lDirectory2.Name.ToString.Length > 14 Then
                                tempTime = TORTERIO.BLL.FMCommon.FromX14Date(lDirectory2.Name.Substring(0, 14))
                            End If
                            ' The label is the culture's short date, a space and a 24-hour "HH:mm"
                            ' time. A name too short to parse shows the Date default with "00:00".
                            ' The same text becomes the key in m_NodesByHistorie, so two snapshots
                            ' within the same minute share that key.
                            Dim lSubTreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(tempTime.ToShortDateString & " " & tempTime.ToString("HH:mm"))
                            lSubTreeNode2.ImageKey = "dir"
                            lSubTreeNode2.SelectedImageKey = tPlanNode.ImageKey

                            'Dateien auslesen
                            For Each lFile As System.IO.FileInfo In lDirectory2.GetFiles("*.dwf")
                                Dim lSubTreeNode3 As System.Windows.Forms.TreeNode
                                ' The id is the file name with ".dwf" removed and underscores
                                ' turned into hyphens, so "123456_01.dwf" gives "123456-01".
                                ' Replace is case-sensitive, so "A.DWF" keeps its extension in the
                                ' id.
                                Dim tmpRKVId As String = lFile.Name.ToString.Replace(".dwf", "").Replace("_", "-")
                                If MakeFMSNode AndAlso lFile.Extension.ToLower = ".dwf" Then
                                    Dim historienode As New BLL.FmsTreeNodes.cFMSPlanHistoryNode
                                    historienode.SetDWFFile(lFile.FullName)
                                    CType(historienode, TreeNode).Name = lFile.Name
                                    CType(historienode, TreeNode).Text = CType(historienode, TreeNode).Name
                                    lSubTreeNode3 = historienode
                                    lSubTreeNode2.Nodes.Add(lSubTreeNode3)
                                Else
                                    ' For a known id, the snapshot entry copies the label of the
                                    ' existing node. TreeNode.ToString yields "TreeNode: " plus
                                    ' Text, so a node with Text "Floor 1" gives " Floor 1", with a
                                    ' leading space. Unknown ids show the file name.
                                    If m_NodesByRKVId.ContainsKey(tmpRKVId) Then
                                        lSubTreeNode3 = lSubTreeNode2.Nodes.Add(CType(m_NodesByRKVId(tmpRKVId), TreeNode).ToString.Replace("TreeNode:", ""))
                                        lSubTreeNode3.Tag = lFile.FullName
                                    Else
                                        lSubTreeNode3 = lSubTreeNode2.Nodes.Add(lFile.Name)
                                        lSubTreeNode3.Tag = lFile.FullName
                                    End If
                                End If

                                lSubTreeNode3.ImageKey = "dwf"
                                lSubTreeNode3.SelectedImageKey = lSubTreeNode3.ImageKey
                                lSubTreeNode3.Tag = lFile.FullName

                                'Dictionary von Dateinamen => RKVId füllen
                                If Not m_NodesByHistorie.ContainsKey(tmpRKVId) Then
                                    m_NodesByHistorie.Add(tmpRKVId, New Generic.Dictionary(Of String, TreeNode))
                                End If
                                If m_NodesByHistorie(tmpRKVId).ContainsKey(lSubTreeNode2.Text) = False Then
                                    m_NodesByHistorie(tmpRKVId).Add(lSubTreeNode2.Text, lSubTreeNode3)
                                End If
                            Next

                            ' The snapshot is attached only after all its files are processed. A
                            ' snapshot that throws part-way never appears in the tree, yet entries
                            ' already added for it to m_NodesByHistorie remain.
                            lSubTreeNode.Nodes.Add(lSubTreeNode2)
                        Catch ex As Exception
                            TORTERIO.LogHandler.LogError(GetType(fmsTree), "Fehler beim Lesen der Planhistorie " & lDirectory2.FullName, ex)
                        End Try
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists planDir under planNode: non-empty subfolders become "dir" nodes, then files matching
    ''' any pattern become file nodes. With the defaults Depth 0 and MaxDepth 1, the first call adds
    ''' level-1 folder nodes and recurses once. That call adds level-1 files and level-2 folder
    ''' nodes but does not fill them. Any exception is logged and leaves the nodes added so far.
    ''' </summary>
    Private Sub ReadSubFoldersProj(ByVal planDir As IO.DirectoryInfo, ByVal topNode As TreeNode, ByVal planNode As TreeNode, ByVal FilePattern As String(), Optional ByVal MakeFMSNode As Boolean = False, Optional ByVal Depth As Integer = 0, Optional ByVal MaxDepth As Integer = 1)
        Try
            Dim planSubDirs As IO.DirectoryInfo() = planDir.GetDirectories
            If planSubDirs.Length > 0 Then
                ' Sibling order comes from DirectoryInfoComparer, not from the order the file
                ' system returns.
                Array.Sort(planSubDirs, New DirectoryInfoComparer)
                For Each planSubDir As IO.DirectoryInfo In planSubDirs
                    ' A folder gets no node when its whole subtree holds only files with excluded
                    ' extensions. This check scans all levels, even those below MaxDepth.
                    If IsDirectoryEmptyFileRecursive(planSubDir) = False Then
                        'neuen untergeordneten Knoten der aktuellen Historie anhängen
                        Dim planSubNode As TreeNode = planNode.Nodes.Add(planSubDir.Name)
                        planSubNode.ImageKey = "dir"
                        planSubNode.Name = planSubDir.FullName
                        planSubNode.SelectedImageKey = planSubNode.ImageKey
                        'rekursiver Aufruf
                        If Depth < MaxDepth Then
                            ' The new folder node becomes the parent for the next level, and Depth
                            ' grows by one per call, which bounds the recursion.
                            ReadSubFoldersProj(planSubDir, planNode, planSubNode, FilePattern, MakeFMSNode, Depth + 1, MaxDepth)
                        End If
                    End If
                Next
            End If

            'Dateien auslesen
            Dim files As New List(Of String)

            ' Files from every pattern are collected into one list, so a file matching two
            ' patterns such as "*.dwf" and "*.*" is listed twice. The list is then sorted as
            ' full-path strings.
            For Each avFilePattern In FilePattern
                Dim sourceFiles = System.IO.Directory.GetFiles(planDir.FullName, avFilePattern)
                files.AddRange(sourceFiles)
            Next
            files.Sort()
            ' Both settings are semicolon-terminated lists matched by substring. With exclude
            ' ".bak;.tmp;", "x.tmp" is skipped because ".tmp;" is contained. The match is
            ' case-sensitive, so "x.TMP" still shows. A file without an extension gives ";", which
            ' any non-empty list contains.
            Dim excludeFileExtensions As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeExtensions", "")
            Dim hiddenFileExtensions As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.HiddenExtensions", "")
            For Each file In files
                Dim lExtension As String = System.IO.Path.GetExtension(file)

                If excludeFileExtensions = String.Empty OrElse Not excludeFileExtensions.Contains(lExtension + ";") Then

                    Dim lSubTreeNode As TreeNode
                    Dim filename = System.IO.Path.GetFileName(file)

                    ' Only with MakeFMSNode do .dwf files become cFMSTreeNode objects carrying the
                    ' path through SetDWFFile; other files get plain TreeNodes.
                    If MakeFMSNode AndAlso lExtension.ToLower = ".dwf" Then
                        Dim historienode As New BLL.FmsTreeNodes.cFMSTreeNode(-1, -1, Nothing, "")
                        historienode.SetDWFFile(file)
                        CType(historienode, TreeNode).Name = filename
                        CType(historienode, TreeNode).Text = CType(historienode, TreeNode).Name
                        lSubTreeNode = historienode
                        planNode.Nodes.Add(lSubTreeNode)
                    Else
                        lSubTreeNode = planNode.Nodes.Add(filename)
                        lSubTreeNode.Name = filename
                    End If
                    ' With hidden ".pdf;", "Plan.pdf" is shown as "Plan". Replace removes every
                    ' occurrence of the extension text in the label, not only the trailing one.
                    If hiddenFileExtensions.Contains(lExtension + ";") Then
                        lSubTreeNode.Text = lSubTreeNode.Text.ToString.Replace(lExtension, "")
                    End If
                    ' Tag holds the full path for both node kinds; the double-click handler reads
                    ' it to open the file.
                    lSubTreeNode.ImageKey = GetFileImgKey(filename)
                    lSubTreeNode.SelectedImageKey = lSubTreeNode.ImageKey
                    lSubTreeNode.Tag = file

                End If
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.LogError(GetType(fmsTree), "Fehler ReadSubFoldersProj " & vbCrLf & planDir.FullName & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the dictionary by id length: 6 uses m_NodesByLiegId, 10 uses m_NodesByObjId, and 8
    ''' tries m_NodesBySchnitte before m_NodesByAnsichten. Any other length or unknown id returns
    ''' Nothing rather than an empty array. The cFMSTreeNode array is returned as TreeNode() through
    ''' array covariance.
    ''' </summary>
    Private Function GetFMSNodesByRKVId(ByVal RKVId As String) As System.Windows.Forms.TreeNode()
        Dim node() As BLL.FmsTreeNodes.cFMSTreeNode = Nothing
        If RKVId.Length = 6 AndAlso m_NodesByLiegId.ContainsKey(RKVId) Then
            ReDim node(m_NodesByLiegId(RKVId).Count - 1)
            m_NodesByLiegId(RKVId).CopyTo(node)
        ElseIf RKVId.Length = 10 AndAlso m_NodesByObjId.ContainsKey(RKVId) Then
            ReDim node(m_NodesByObjId(RKVId).Count - 1)
            m_NodesByObjId(RKVId).CopyTo(node)
        ElseIf RKVId.Length = 8 Then
            If m_NodesBySchnitte.ContainsKey(RKVId) Then
                ReDim node(m_NodesBySchnitte(RKVId).Count - 1)
                m_NodesBySchnitte(RKVId).CopyTo(node)
            ElseIf m_NodesByAnsichten.ContainsKey(RKVId) Then
                ReDim node(m_NodesByAnsichten(RKVId).Count - 1)
                m_NodesByAnsichten(RKVId).CopyTo(node)
            End If
        End If
        Return node
    End Function

    ''' <summary>
    ''' Convenience overload that wraps the path in a DirectoryInfo.
    ''' </summary>
    Private Function IsDirectoryEmpty(ByVal directory As String) As Boolean
        Dim directoryInfo As IO.DirectoryInfo = New IO.DirectoryInfo(directory)
        Return IsDirectoryEmpty(directoryInfo)
    End Function
    ''' <summary>
    ''' Empty means no subdirectories at all and no files other than excluded ones. A folder holding
    ''' only "x.tmp" with ".tmp;" excluded counts as empty, but one with an empty subfolder does
    ''' not. The loop runs backwards so RemoveAt does not shift entries not yet visited.
    ''' </summary>
    Private Function IsDirectoryEmpty(ByVal directory As IO.DirectoryInfo) As Boolean
        Dim listFiles As New List(Of String)(System.IO.Directory.GetFiles(directory.FullName))
        For index = listFiles.Count - 1 To 0 Step -1
            If IsFileExcluded(listFiles(index)) Then
                listFiles.RemoveAt(index)
            End If
        Next

        Return directory.GetDirectories().Length = 0 AndAlso listFiles.Count = 0
    End Function
    ''' <summary>
    ''' Unlike IsDirectoryEmpty, subfolders themselves do not count, only files anywhere beneath. On
    ''' an exception, such as an unreadable subfolder, it logs and returns the Boolean default
    ''' False. The folder is then treated as non-empty and still listed.
    ''' </summary>
    Private Function IsDirectoryEmptyFileRecursive(ByVal directory As IO.DirectoryInfo) As Boolean
        Try
            Dim listFiles As New List(Of String)(System.IO.Directory.GetFiles(directory.FullName, "*.*", IO.SearchOption.AllDirectories))
            For index = listFiles.Count - 1 To 0 Step -1
                If IsFileExcluded(listFiles(index)) Then
                    listFiles.RemoveAt(index)
                End If
            Next

            Return listFiles.Count = 0
        Catch ex As Exception
            TORTERIO.LogHandler.LogError(GetType(fmsTree), "Fehler IsDirectoryEmptyFileRecursive " & vbCrLf & directory.FullName & vbCrLf & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads the exclude setting again on every call, which here means once per file checked. With
    ''' the empty default no file is excluded. FileInfo.Extension includes the leading dot, matching
    ''' the list format.
    ''' </summary>
    Private Function IsFileExcluded(ByVal fileName As String) As Boolean
        Dim excludeFileExtensions As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeExtensions", "")
        If excludeFileExtensions <> String.Empty Then
            Dim tempFileInfo As New IO.FileInfo(fileName)
            Return -excludeFileExtensions.Contains(tempFileInfo.Extension + ";")
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' FMSTree_SelectedNode is published for the first selection while m_FirstOpen is set, and
    ''' afterwards only for cFMSTreeNode objects whose ClassId is Liegenschaft. The exact type-name
    ''' test leaves out subclasses of cFMSTreeNode.
    ''' </summary>
    Private Sub trvFMS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFMS.AfterSelect
        Me.PropertyGrid1.SelectedObject = e.Node
        Me.m_SelectedNodePath = e.Node.FullPath
        If m_FirstOpen Then
            TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", e.Node)
            m_FirstOpen = False
        End If
        If e.Node.GetType.Name = "cFMSTreeNode" AndAlso CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNode).ClassId = FMSClassIds.Liegenschaft Then
            TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", e.Node)
        End If
    End Sub

    Private Sub trvFMS_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFMS.AfterCollapse
        ' FullPath joins the node texts with the tree's PathSeparator, so siblings with equal text
        ' share one entry.
        m_ExpandedNodes.Remove(e.Node.FullPath)
    End Sub

    Private Sub trvFMS_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFMS.AfterExpand
        m_ExpandedNodes.Add(e.Node.FullPath)
    End Sub

    Private Sub trvFMS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvFMS.MouseClick
        Try
            Dim lNode As System.Windows.Forms.TreeNode = Me.trvFMS.GetNodeAt(e.X, e.Y)
            ' GetNodeAt returns Nothing on empty space. Only root-level nodes are published on a
            ' single click.
            If lNode IsNot Nothing AndAlso lNode.Level = 0 Then
                TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", lNode)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_MouseClick"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
    End Sub

    Private Sub tsbAbortTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbortTree.Click
        If Not m_FillTreeThread Is Nothing Then
            ' The 1 is passed as state information to the ThreadAbortException raised in the fill
            ' thread.
            m_FillTreeThread.Abort(1)
        End If

    End Sub

    ''' <summary>
    ''' Branch order decides handling. Every node is a TreeNode, so a view or link node reaches its
    ''' own branch only when its Tag is Nothing and it is not a cFMSTreeNodeBase with an existing
    ''' DWFFile.
    ''' </summary>
    Private Sub trvFMS_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvFMS.NodeMouseDoubleClick
        Try
            TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_DoubleClickedNode", e.Node)

            If TypeOf e.Node Is BLL.FmsTreeNodes.cFMSTreeNodeBase AndAlso System.IO.File.Exists(CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile) Then
                ' The extension comparisons are case-sensitive, so a file ending ".PDF" matches
                ' neither branch and nothing happens.
                If System.IO.Path.GetExtension(CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile) = ".dwf" Then
                    OpenDrawing(e.Node, CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile)
                ElseIf System.IO.Path.GetExtension(CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile) = ".pdf" Then
                    Dim fileProcess As New System.Diagnostics.Process
                    fileProcess.StartInfo.FileName = CType(e.Node, BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile
                    fileProcess.Start()
                End If
            ElseIf TypeOf e.Node Is TreeNode AndAlso Not e.Node.Tag Is Nothing Then
                ' Tag is an Object passed directly to File.Exists and Process, relying on
                ' late-bound conversion to String.
                If System.IO.File.Exists(e.Node.Tag) Then
                    If e.Node.Tag.ToString.EndsWith(".dwf") Then
                        OpenDrawing(e.Node, e.Node.Tag)
                    Else
                        ' When RKVView.FMSTree.OpenPDFImGrafikfenster is set, non-drawing files
                        ' are not started. Instead a cFMSTreeLinkNode with a "Verweis:" expression
                        ' is published for the graphics window.
                        If TORTERIO.PropertyService.Get(Of Boolean)("RKVView.FMSTree.OpenPDFImGrafikfenster", False) Then
                            Dim node As New TORTERIO.BLL.FmsTreeNodes.cFMSTreeLinkNode
                            node.Expression = "Verweis:" & e.Node.Tag
                            node.Text = "PDFAnzeigeGrafik"
                            node.RKVId = "PDFAnzeigeGrafik"
                            TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", node)
                        Else
                            Dim fileProcess As New System.Diagnostics.Process
                            fileProcess.StartInfo.FileName = e.Node.Tag
                            fileProcess.Start()
                        End If
                    End If
                ElseIf e.Node.Tag.ToString.StartsWith("DocID:") Then
                    ' The text after the first colon is converted to an Integer, so "DocID:42"
                    ' opens document 42. A non-numeric value throws and is reported by the Catch
                    ' below.
                    BLL.Documents.DocumentHelper.OpenDocument(CInt(e.Node.Tag.ToString.Split(":"c)(1)), m_DataSource)
                Else
                    MsgBox(ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_NodeMouseDoubleClick"), MsgBoxStyle.Exclamation, ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$trvFMS_NodeMouseDoubleClick_TITLE"))
                End If
            ElseIf TypeOf e.Node Is BLL.FmsTreeNodes.cFMSViewNode Then
                ' A view node's parent is cast to cFMSTreeNode. Its drawing is opened only when
                ' nothing is open, the open node has another type name, or its DWFFile differs;
                ' the view is then applied in every case.
                Dim tmpNode As BLL.FmsTreeNodes.cFMSTreeNode = CType(e.Node.Parent, BLL.FmsTreeNodes.cFMSTreeNode)
                If m_OpenedNode Is Nothing OrElse m_OpenedNode.GetType.Name <> GetType(BLL.FmsTreeNodes.cFMSTreeNode).Name OrElse CType(m_OpenedNode, BLL.FmsTreeNodes.cFMSTreeNode).DWFFile <> tmpNode.DWFFile Then
                    OpenDrawing(tmpNode, tmpNode.DWFFile)
                End If
                SetView(CType(e.Node, BLL.FmsTreeNodes.cFMSViewNode))
            ElseIf TypeOf e.Node Is BLL.FmsTreeNodes.cFMSTreeLinkNode Then
                Dim linkNode As BLL.FmsTreeNodes.cFMSTreeLinkNode = CType(e.Node, BLL.FmsTreeNodes.cFMSTreeLinkNode)
                ' Link expressions starting with "Verweis" are published for display rather than
                ' run.
                If linkNode.GetType.Name = "cFMSTreeLinkNode" AndAlso linkNode.Expression.StartsWith("Verweis") Then
                    TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", linkNode)
                Else
                    linkNode.RunExpression()
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_NodeMouseDoubleClick_1"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' The control is disabled and the wait cursor shown while the drawing loads. The restoring
    ''' lines sit after the Try, so they also run after a reported error.
    ''' </summary>
    Private Sub OpenDrawing(ByVal node As System.Windows.Forms.TreeNode, ByVal File As String)
        ParentForm.UseWaitCursor = True
        Try
            Me.Enabled = False
            PlugInManager.OpenDrawingWaitForNew(File)

            ' StdViewAfterOpen defaults to 1, so the node's DefaultView is applied unless the
            ' setting is 0.
            If TypeOf node Is BLL.FmsTreeNodes.cFMSTreeNode AndAlso TORTERIO.PropertyService.Get(Of Integer)("FMSTree.StdViewAfterOpen", 1) <> 0 Then
                Dim tmpNode As BLL.FmsTreeNodes.cFMSTreeNode = CType(node, BLL.FmsTreeNodes.cFMSTreeNode)
                If Not tmpNode.DefaultView Is Nothing Then
                    SetView(tmpNode.DefaultView)
                End If
            End If
            ' Swaps the highlight: the previous node goes back to white, and m_OpenedNode changes
            ' only when opening did not throw.
            If Not m_OpenedNode Is Nothing Then
                m_OpenedNode.BackColor = Color.White
            End If
            m_OpenedNode = node
            m_OpenedNode.BackColor = TORTERIO_Theming.Theming.CurrentTheme.AccentColorBabyLight
            ' On a mobile device the viewer switches to graphics mode after each opened drawing.
            If CBool(TORTERIO.SessionService.Get("RKVView_MobileDevice", False)) Then
                TORTERIO.SessionService.Set("RKVView_ViewerDoc_ViewMode", PlugInLib.Infrastructure.ViewModes.Grafik)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$OpenDrawing"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
        ParentForm.UseWaitCursor = False
        Me.Enabled = True
    End Sub
    Private Sub SetView(ByVal ViewNode As BLL.FmsTreeNodes.cFMSViewNode)
        Try
            ' The view rectangle runs from corner X,Y to X+DX,Y+DY. For example, X=10, Y=20,
            ' DX=100, DY=50 gives 10,20,110,70. Errors are swallowed, leaving the drawing as it
            ' was opened.
            PlugInManager.SetView(ViewNode.X, ViewNode.Y, ViewNode.X + ViewNode.DX, ViewNode.Y + ViewNode.DY, 0)
            PlugInManager.RefreshDWFView()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each search adds its text to the drop-down history, so repeated searches repeat entries.
    ''' </summary>
    Private Sub tsbSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSearch.Click
        Try
            If Me.tscSearch.Text <> String.Empty Then
                Me.tscSearch.Items.Add(Me.tscSearch.Text)
                Me.trvFMS.BeginUpdate()
                Dim lFound As Integer = 0
                Dim lSearchKind As Integer = 1
                Dim lSearchString As String = Me.tscSearch.Text
                ' Up to four passes run, stopping at the first pass with any hits: exact text,
                ' then "text*", then "*text", then "*text*". After the fourth pass the counter
                ' reaches 5 and the Else branch runs again, but the loop ends. Hits returned by
                ' SearchTree are summed over all root nodes.
                While lFound = 0 AndAlso lSearchKind <= 4
                    For Each cNode As System.Windows.Forms.TreeNode In Me.trvFMS.Nodes
                        lFound += SearchTree(cNode, lSearchString)
                    Next
                    lSearchKind += 1
                    If lFound = 0 Then
                        If lSearchKind = 2 Then
                            lSearchString = Me.tscSearch.Text & "*"
                        ElseIf lSearchKind = 3 Then
                            lSearchString = "*" & Me.tscSearch.Text
                        Else
                            lSearchString = "*" & Me.tscSearch.Text & "*"
                        End If
                    End If
                End While
                Me.trvFMS.EndUpdate()

            End If
            ' The highlight-removal timer starts with RKVView.FMSTree.MarkierungRemoveTimer
            ' milliseconds, default 3000, even when the search text was empty. A value of 0 or
            ' less leaves the timer off.
            If TORTERIO.PropertyService.Get(Of Integer)("RKVView.FMSTree.MarkierungRemoveTimer", 3000) > 0 Then
                Me.timSearch.Interval = TORTERIO.PropertyService.Get(Of Integer)("RKVView.FMSTree.MarkierungRemoveTimer", 3000)
                Me.timSearch.Enabled = True
            End If
        Catch ex As Exception
            ' On an error the timer starts with whatever interval it already had.
            Me.timSearch.Enabled = True
            TORTERIO.LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("GarlaRen.fmsTree.ToolStripButton$tsbSearch"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
    End Sub

End Class
