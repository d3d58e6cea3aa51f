' Builds the FMS tree on a background thread and hands the result to the UI thread through
' delegates invoked with Me.Invoke. FillTreeThread clears the lookup dictionaries, loads folder
' and project structures, and reads project rows from the database. It turns each row into a
' cFMSTreeNode, indexes it by RKV key fragments, attaches it under its parent node, and prunes
' folders that match configured patterns. Progress and completion go through ReportTreeProgress
' and m_DelFillTreeThreadCompleted. FillTreeThreadWorkCompleted then runs DoFixUps to pick the
' root nodes, serializes the tree, and restores the expanded nodes and the selection.
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.Extensions
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.Controls
Imports TORTERIO.PlugInLib

Imports System.ComponentModel
Imports System.IO

Imports System.Threading
Imports System.Windows.Forms.TreeNode

Imports System.Runtime.CompilerServices


Partial Public Class fmsTree
    Inherits AbstractPlugInUC

#Region "Membervariablen"


    ' Sicherheit

    Public Const ProvidedName As String = "FMSBaum"

#End Region

#Region "Hintergrundarbeit"

    ''' <summary>
    ''' Runs off the UI thread, so every control access goes through Me.Invoke. Every exit path,
    ''' including the bad-path check and both exception handlers, reports through
    ''' m_DelFillTreeThreadCompleted, and only success passes cancelled = False.
    ''' </summary>
    Private Sub FillTreeThread()

        Try

            ' The index dictionaries are cleared here because the loop below only adds to them; a
            ' rebuild would otherwise keep stale entries.
            m_NodesByAnsichten.Clear()
            m_NodesByLiegId.Clear()
            m_NodesByObjId.Clear()
            m_NodesByRKVId.Clear()
            m_NodesBySchnitte.Clear()
            m_NodesByHistorie.Clear()

            Dim Query As String


            ' An empty or missing root folder ends the build before any database connection is
            ' opened, reporting it as a cancelled completion with an InvalidOperationException.
            If FOptions.LiegRootPath = String.Empty OrElse Not Directory.Exists(FOptions.LiegRootPath) Then
                Dim pathError As New InvalidOperationException("Der Projektgrundpfad oder die Einstellung für das FMS-Baum Grundverzeichnis sind nicht korrekt.")
                Me.Invoke(m_DelFillTreeThreadCompleted, Me, New AsyncCompletedEventArgs(pathError, True, Nothing))
                Exit Sub
            End If

            ' The progress values 20, 40, 60 and 80 go straight into the progress bar's Value.
            ReportTreeProgress("FMS Baum wird aufgebaut - Aufbau der Ordnerstruktur...", 20)

            LoadDirectoryStructure()

            ReportTreeProgress("FMS Baum wird aufgebaut - Aufbau der GBM Projektstruktur...", 40)

            LoadGBMProjRootStructure()

            m_DataSource.OpenConnection()

            ReportTreeProgress("FMS Baum wird aufgebaut - Abfragen des Datenbankservers...", 60)

            Dim projectTable As DataTable

            Query = "SELECT fmsProject.*, T_LIEGENSCHAFT.SapNr,t_liegenschaft.eigentuemer,T_LIEGENSCHAFT.DORIS_LINK,obj.eigentuemer as eigentuemerobjekt" & vbCrLf
            Query &= "FROM fmsProject" & vbCrLf
            Query &= "LEFT JOIN T_LIEGENSCHAFT On fmsProject.RKV_key = T_LIEGENSCHAFT.LIEGID" & vbCrLf
            ' lieg2 joins on the first six characters of RKV_key, and obj on characters 8 to 10.
            ' For a key "ABCDEF-123" that gives LIEGID "ABCDEF" and OBJID "123".
            Query &= "LEFT JOIN T_LIEGENSCHAFT lieg2 On left(fmsProject.RKV_key,6) = lieg2.LIEGID" & vbCrLf
            Query &= "left join t_objekt obj On obj.LIEGID = lieg2.LIEGID And obj.[OBJID] = substring(RKV_KEY,8,3) " & vbCrLf
            ' Class 3 rows whose key ends in "-000" are dropped; every other class passes
            ' unfiltered.
            Query &= "where ((classid=3 And Not fmsProject.RKV_KEY Like '%-000') or classid <> 3)" & vbCrLf
            ' The setting defaults to True, so the abandoned-property filters are appended only
            ' when it is explicitly switched off.
            If Not PropertyService.Get(Of Boolean)("RKVView.FMSTree.ShowAufgelassene", True) Then
                Query &= "and (lieg2.Aufgelassen is null or lieg2.Aufgelassen =0)" & vbCrLf
                Query &= "and (obj.eigentuemer is null or obj.eigentuemer <> 'AUFGELASSEN')" & vbCrLf
            End If
            Query &= "ORDER BY fmsProject.NAMESORT" & vbCrLf

            projectTable = m_DataSource.RunQuery(Query)

            ' Per-row read permission is checked only above this group level. Rows with parentID 0
            ' are kept even without read rights, and a row whose policy lookup throws is logged
            ' and kept.
            If m_SecPolicy.GroupLevel > 100 Then
                ' Rows are collected first and removed after the loop, because removing from
                ' projectTable.Rows while enumerating it would throw.
                Dim removeRows As New ArrayList
                For Each row As Data.DataRow In projectTable.Rows
                    Try
                        Dim policy As DRARALIOSecurityPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(Me.ProvidedName, row("RKV_KEY"))

                        If Not policy.AllowRead Then
                            If Not row.Item("parentID") = 0 Then
                                removeRows.Add(row)
                            End If
                        End If
                    Catch ex As Exception
                        LogHandler.LogError(GetType(fmsTree), "Fehler beim anfragen der Rechte zu den Tabelleneinträgen.", ex)
                    End Try
                Next
                For Each row As Data.DataRow In removeRows
                    projectTable.Rows.Remove(row)
                Next
                m_dtFMS = projectTable
            Else
                m_dtFMS = projectTable
            End If


            m_dtFMS = projectTable
            For Each myRow As DataRow In m_dtFMS.Rows
                ' The whole DataRow is handed to the node together with its ID, parent ID and RKV
                ' key.
                Dim myNode As New cFMSTreeNode(CType(myRow.Item("ID"), Integer), CType(myRow.Item("ParentID"), Integer), myRow, CType(myRow.Item("RKV_KEY"), String))

                ' ToUpper makes the comparison with "AUFGELASSEN" case-insensitive; a DBNull owner
                ' counts as not abandoned.
                If Not IsDBNull(myRow.Item("eigentuemer")) AndAlso myRow.Item("eigentuemer").ToString.ToUpper = "AUFGELASSEN" Then
                    myNode.Aufgelassen = True
                Else
                    myNode.Aufgelassen = False
                End If

                If Not IsDBNull(myRow.Item("eigentuemerobjekt")) AndAlso myRow.Item("eigentuemerobjekt").ToString.ToUpper = "AUFGELASSEN" Then
                    myNode.AufgelassenObjekte = True
                Else
                    myNode.AufgelassenObjekte = False
                End If

                Dim rkvKey As String = CType(myRow.Item("RKV_KEY"), String)
                Dim liegJustId As String = String.Empty
                Dim objJustId As String = String.Empty
                Dim viewJustId As String = String.Empty
                Dim sectionJustId As String = String.Empty
                ' Prefixes are cut from the RKV key. For "ABCDEF-S01", liegJustId is "ABCDEF" and
                ' objJustId is "ABCDEF-S01". InStr is 1-based, so "-S" at position 7 gives
                ' sectionJustId "ABCDEF-S".
                If rkvKey.Length > 5 Then liegJustId = rkvKey.Substring(0, 6)
                If rkvKey.Length > 9 Then objJustId = rkvKey.Substring(0, 10)
                If InStr(rkvKey, "-S") = 7 Then sectionJustId = rkvKey.Substring(0, 8)
                If InStr(rkvKey, "-A") = 7 Then viewJustId = rkvKey.Substring(0, 8)


                ' TryAdd keeps the first node for a duplicate ID, but the later node is still
                ' placed in the key-based indexes below.
                m_Nodes.TryAdd(CType(myRow.Item("ID"), Integer), myNode)

                If Not m_NodesByRKVId.ContainsKey(rkvKey) Then m_NodesByRKVId.Add(CType(myRow.Item("RKV_Key"), String), myNode)

                If Not liegJustId = String.Empty AndAlso Not m_NodesByLiegId.ContainsKey(liegJustId) Then
                    m_NodesByLiegId.Add(liegJustId, New List(Of cFMSTreeNode))
                End If
                ' A key of exactly six characters creates the property's list without joining it,
                ' so each list holds only the nodes below that property.
                If Not liegJustId = String.Empty AndAlso rkvKey.Length > 6 Then m_NodesByLiegId.Item(liegJustId).Add(myNode)

                If Not objJustId = String.Empty AndAlso Not m_NodesByObjId.ContainsKey(objJustId) Then
                    m_NodesByObjId.Add(objJustId, New List(Of cFMSTreeNode))
                End If
                ' Likewise, only keys longer than ten characters are listed under their object
                ' prefix.
                If Not objJustId = String.Empty AndAlso rkvKey.Length > 10 Then m_NodesByObjId.Item(objJustId).Add(myNode)

                If Not viewJustId = String.Empty Then m_NodesByAnsichten.ContainsKey(viewJustId)
                If Not viewJustId = String.Empty AndAlso Not m_NodesByAnsichten.ContainsKey(viewJustId) Then
                    m_NodesByAnsichten.Add(viewJustId, New List(Of cFMSTreeNode))
                End If
                If Not viewJustId = String.Empty Then m_NodesByAnsichten.Item(viewJustId).Add(myNode)

                If Not sectionJustId = String.Empty Then m_NodesBySchnitte.ContainsKey(sectionJustId)
                If Not sectionJustId = String.Empty AndAlso Not m_NodesBySchnitte.ContainsKey(sectionJustId) Then
                    m_NodesBySchnitte.Add(sectionJustId, New List(Of cFMSTreeNode))
                End If
                If Not sectionJustId = String.Empty Then m_NodesBySchnitte.Item(sectionJustId).Add(myNode)

            Next

            m_dtScan = m_DataSource.RunQuery("SELECT * FROM T_DWG WHERE NOT (DWG_NUMMER IS NULL) ORDER BY DWG_PRJNUMMER, RKV_VIEW_PLANART, RKV_VIEW_NAMESORT")

            For Each myRow As DataRow In m_dtScan.Rows
                ' Each scan node is named LiegId-PlanNr. It is indexed by file name without
                ' extension, where the first one wins, and grouped per LiegId, where all are kept.
                Dim myScanNode As New cScanTreeNode(myRow)
                myScanNode.Name = myScanNode.LiegId & "-" & myScanNode.PlanNr

                If Not m_ScanNodes.ContainsKey(myScanNode.FileNameWithoutExtension) Then m_ScanNodes.Add(myScanNode.FileNameWithoutExtension, myScanNode)
                If Not m_ScanNodesGroupByLiegId.ContainsKey(myScanNode.LiegId) Then m_ScanNodesGroupByLiegId.Add(myScanNode.LiegId, New List(Of cScanTreeNode))

                m_ScanNodesGroupByLiegId(myScanNode.LiegId).Add(myScanNode)

            Next


            Query = "SELECT * FROM fmsProjectTemplate WHERE IsEnabled = 1 order by SORT desc"
            Dim dtProjectChildFMS As DataTable
            dtProjectChildFMS = m_DataSource.RunQuery(Query)

            ' Nodes are attached to their parents only now, after every row is in m_Nodes, so a
            ' parent can appear in the query after its child.
            For Each myNode As cFMSTreeNode In m_Nodes.Values

                If myNode.RKVId = RKV_Key_Exclude Then
                    'Handelt sich um einen Knoten, welcher ignoriert werden soll.
                    'z.B. Sammelknoten "Allgemeine Baupläne"
                    myNode.Exclude = True
                Else
                    ' Templates match by class or by this exact node ID and come back sorted SORT
                    ' DESC. Inserting each at index 0 reverses that order: SORT 3, 2, 1 ends up as
                    ' children 1, 2, 3 at the front.
                    Dim rows As DataRow() = dtProjectChildFMS.Select("ClassId = " & myNode.ClassId & " or NodeId = " & myNode.ID, "SORT DESC")
                    For Each row In rows
                        myNode.Nodes.Insert(0, New cFMSTreeLinkNode(CType(row("ID"), Integer), myNode.ID, row, myNode.RKVId))
                    Next

                    ' A node whose parent ID is not in m_Nodes stays unattached here; DoFixUps
                    ' later decides whether it becomes a root.
                    If m_Nodes.ContainsKey(myNode.PID) Then
                        If myNode.Aufgelassen Or myNode.AufgelassenObjekte Then
                            myNode.Text = myNode.Text & " (AUFGELASSEN)"
                        End If

                        ' The pattern matches exactly ten characters with a hyphen in the seventh
                        ' place and needs a known property folder. The root folder is set before
                        ' its subfolders are enumerated, which is the reverse of the branch below.
                        If myNode.RKVId Like "??????-???" AndAlso m_LiegDirs.ContainsKey(myNode.RKVId) Then
                            m_Nodes.Item(myNode.PID).Nodes.Add(myNode)
                            UpdateLiegObjRootDir(myNode, m_LiegDirs.Item(myNode.RKVId).FullName)
                            EnumLiegSubDirs(m_LiegDirs.Item(myNode.RKVId), myNode, True)
                        ElseIf myNode.IsLiegId AndAlso m_LiegDirs.ContainsKey(myNode.RKVId) Then
                            m_Nodes.Item(myNode.PID).Nodes.Add(myNode)
                            EnumLiegSubDirs(m_LiegDirs.Item(myNode.RKVId), myNode, False)
                            UpdateLiegObjRootDir(myNode, m_LiegDirs.Item(myNode.RKVId).FullName)

                            'Prüfen, ob es Projektdateien gibt
                            If Not myNode.SAPNr = String.Empty Then
                                ' RemoveEmptyEntries drops blanks, so "A;;B" yields A and B. Each
                                ' project folder is cloned because a TreeNode can belong to only
                                ' one parent collection.
                                Dim GBMProjs As String() = myNode.SAPNr.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                                Dim prjFolder As New TreeNode("PROJEKTSARCHIV")
                                prjFolder.ImageKey = "dir"
                                prjFolder.SelectedImageKey = prjFolder.ImageKey
                                For Each GBMProj As String In GBMProjs
                                    If m_GBMProjDirs.ContainsKey(GBMProj) Then
                                        prjFolder.Nodes.Add(m_GBMProjDirs.Item(GBMProj).Clone)
                                    End If
                                Next
                                ' The archive folder is attached only when at least one listed
                                ' project has a folder.
                                If prjFolder.Nodes.Count > 0 Then myNode.Nodes.Add(prjFolder)
                            End If
                        ElseIf myNode.IsLiegId AndAlso Not myNode.DWFFile = String.Empty AndAlso Directory.Exists(myNode.DWFFile) Then
                            Dim planScans As TreeNode
                            planScans = myNode.Nodes.Add("Planscans")
                            planScans.ImageKey = "boxout"
                            planScans.SelectedImageKey = planScans.ImageKey
                            FillPlanScans(myNode.DWFFile, myNode.RKVId, planScans)
                            ' The Planscans child is removed again when FillPlanScans added
                            ' nothing, but the node itself is still attached.
                            If planScans Is Nothing OrElse planScans.Nodes.Count = 0 Then
                                myNode.Nodes.Remove(planScans)
                            End If
                            m_Nodes.Item(myNode.PID).Nodes.Add(myNode)
                        ElseIf myNode.ClassId = FMSClassIds.Org_Knoten OrElse Not myNode.RKVId Like "??????-*" AndAlso Not myNode.RKVId Like "P#####-*" Then
                            m_Nodes.Item(myNode.PID).Nodes.Add(myNode)
                        Else
                            myNode.Exclude = True
                        End If
                    End If
                End If
            Next

            ' The connection is closed before pruning, which only touches in-memory nodes. The
            ' exception handlers close it again on failure.
            m_DataSource.CloseConnection()

            ReportTreeProgress("Abschliessende Aufräumarbeiten werden durchgeführt...", 80)

            ' Each setting holds semicolon-separated Like patterns that are lowercased once per
            ' node. The two keys are applied in turn to every indexed node.
            If Not PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeFolder", "") = String.Empty Then
                For Each node As TreeNode In m_Nodes.Values
                    ExcludeNodes(node, PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeFolder", "").ToLower.Split(";"c))
                Next
            End If

            If Not PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeFolders", "") = String.Empty Then
                For Each node As TreeNode In m_Nodes.Values
                    ExcludeNodes(node, PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeFolders", "").ToLower.Split(";"c))
                Next
            End If

            ' Invoke is synchronous, so the worker waits until the UI thread has finished
            ' FillTreeThreadWorkCompleted.
            Me.Invoke(m_DelFillTreeThreadCompleted, Me, New AsyncCompletedEventArgs(Nothing, False, Nothing))

        Catch ex As System.Threading.ThreadAbortException

            ' The abort state is appended to the message and passed as UserState. If Invoke itself
            ' fails, the error is swallowed so the worker thread can end.
            If Not m_DataSource Is Nothing Then m_DataSource.CloseConnection()

            Try
                Me.Invoke(m_DelFillTreeThreadCompleted, Me, New AsyncCompletedEventArgs(New Exception("Abbruch des Baumaufbaus." & ex.ExceptionState, ex), True, ex.ExceptionState))
            Catch exTh As Exception


            End Try

        Catch ex As Exception

            If Not m_DataSource Is Nothing Then m_DataSource.CloseConnection()

            Try
                Me.Invoke(m_DelFillTreeThreadCompleted, Me, New AsyncCompletedEventArgs(ex, True, Nothing))
            Catch exTh As Exception


            End Try

        End Try

    End Sub

#Region "Spezielle Prozeduren fü das FMS-Tree"


    ''' <summary>
    ''' Prunes recursively: only nodes whose ImageKey is "dir" are tested, and the text and patterns
    ''' are compared in lowercase, so wildcards such as * and ? work.
    ''' </summary>
    Private Sub ExcludeNodes(ByVal parentNode As TreeNode, ByVal excludeArray As String())

        If Not parentNode Is Nothing Then

            Dim excluded As Boolean = False

            If parentNode.ImageKey = "dir" Then

                For Each excludeToken As String In excludeArray

                    If parentNode.Text.ToLower Like excludeToken Then
                        parentNode.Remove()
                        excluded = True
                    End If
                Next
            End If

            ' A removed folder's subtree is not visited. The children are copied into an ArrayList
            ' because the recursion may remove entries from parentNode.Nodes.
            If Not excluded Then
                For Each node As TreeNode In New ArrayList(parentNode.Nodes)
                    ExcludeNodes(node, excludeArray)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the build and decides which parentless nodes become roots of
    ''' trvTemp.
    ''' </summary>
    Private Sub DoFixUps(ByVal trvTemp As TreeView)

        ' With fix-ups enabled, a parentless node becomes a root only if it is not excluded and
        ' has children; nodes with the key "EX" are detached.
        If My.Settings.DoFixups Then

            ' Lösche alle Knoten mit Childs und ohne Eltern, oder bei denen der Node_Key_Child_Quality auf "EX" gesetzt ist.
            For Each childNode As cFMSTreeNode In m_Nodes.Values

                If childNode.Parent Is Nothing AndAlso Not childNode.Exclude AndAlso childNode.Nodes.Count > 0 Then
                    trvTemp.Nodes.Add(childNode)
                ElseIf childNode.RKVId = "EX" Then
                    childNode.Remove()
                End If
            Next


            ' Lösche alle Knoten mit permanent keinen Child

            For Each childNode As cFMSTreeNode In m_Nodes.Values

                ' The passes run in sequence over m_Nodes, and each later pass sees the removals
                ' made by the earlier ones.
                If childNode.Nodes.Count = 0 AndAlso childNode.GetType.Name = GetType(TreeNode).Name Then
                    If childNode.Parent Is Nothing Then
                        trvTemp.Nodes.Remove(childNode)
                    Else
                        childNode.Parent.Nodes.Remove(childNode)
                    End If

                End If

            Next

            For Each childNode As cFMSTreeNode In m_Nodes.Values

                ' Attached property nodes left without children are removed.
                If Not childNode.Parent Is Nothing AndAlso childNode.Nodes.Count = 0 AndAlso childNode.IsLiegId Then
                    childNode.Parent.Nodes.Remove(childNode)
                End If
            Next

            For Each childNode As cFMSTreeNode In m_Nodes.Values

                ' Attached childless nodes without a DWF path are removed as well.
                If Not childNode.Parent Is Nothing AndAlso childNode.Nodes.Count = 0 AndAlso childNode.DWFFile = String.Empty Then
                    childNode.Parent.Nodes.Remove(childNode)
                End If
            Next

        Else
            ' Without fix-ups, every parentless node becomes a root, including ones marked
            ' Exclude.
            For Each childNode As cFMSTreeNode In m_Nodes.Values
                If childNode.Parent Is Nothing Then trvTemp.Nodes.Add(childNode)
            Next
        End If
    End Sub

#End Region

#End Region

#Region "Delegate von Hintergrundarbeit"

    ''' <summary>
    ''' Invoke blocks the worker until the UI thread has applied the progress.
    ''' </summary>
    Private Sub ReportTreeProgress(ByVal Text As String, ByVal Progress As Integer)
        Me.Invoke(m_DelFillTreeThreadProgress, Me, New ProgressChangedEventArgs(Progress, Text))
    End Sub

    Private Sub FillTreeThreadProgress(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)

        ' Only the percentage is shown; the text carried in UserState is not displayed here.
        prgTreeProgess.Value = e.ProgressPercentage
    End Sub

    Private Sub FillTreeThreadWorkCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

        ' Every failure path from FillTreeThread sets Cancelled, so e.Error is set whenever the
        ' else branch runs.
        If Not e.Cancelled Then
            'Runs in MainThread
            trvFMS.Nodes.Clear()

            DoFixUps(trvFMS)

            SerializeTree(trvFMS)

            m_TreeDataBuilt = True

            If m_ExpandedNodes.Count > 0 Then

                ' The expanded paths are copied into an array sized to the set before the nodes
                ' are expanded again; the selected path is restored only when some nodes were
                ' expanded.
                Dim expNodes(m_ExpandedNodes.Count - 1) As String
                m_ExpandedNodes.CopyTo(expNodes)

                ExpandOldNodes(expNodes)
                ExpandOldNode(m_SelectedNodePath, trvFMS.Nodes, True)
            End If

            lblProgress.Visible = False

            prgTreeProgess.Visible = False

            SetFmsTreeVisibility(True, "FillTreeThreadWorkCompleted")

            trvFMS.Dock = DockStyle.Fill

        Else
            SetFmsTreeVisibility(False, "FillTreeThreadWorkCompleted Exception")
            lblProgress.Text = "Fehler beim Aufbau!"
            lblProgress.Visible = True
            prgTreeProgess.Visible = False
            ' The full error text goes to the clipboard and, below, replaces the short label text.
            TORTERIO.Utilites.Clipboard.SetText(e.Error.ToString)
            If e.Error.Message IsNot Nothing Then
                lblProgress.Text = e.Error.ToString
            End If
        End If

        tsbAbortTree.Visible = False
        tsbRefreshTree.Visible = True

        ' Both outcomes expand the first root if one exists.
        If trvFMS.Nodes.Count > 0 Then trvFMS.Nodes(0).Expand()

    End Sub


    ''' <summary>
    ''' Changes only the tree view's visibility; the label and progress bar are handled by the
    ''' callers.
    ''' </summary>
    Private Sub SetFmsTreeVisibility(ByVal visible As Boolean, reason As String)
        trvFMS.Visible = visible
    End Sub


#End Region

End Class
