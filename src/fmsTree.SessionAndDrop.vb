' Reacts to session values published by other plug-ins, runs the tree's toolbar and context-menu
' actions, and turns a property row dropped onto the tree into a new property entry with its
' folder, objects and plans. When the current plan changes, OnSessionValueChanged highlights the
' matching plan node and publishes title-block values for printing under keys starting with
' RKVView_Print_PlkCurrent_. A folder-selection request walks the tree by RKV id and subfolder
' names. m_OpenedNode keeps the highlighted node between calls so its colour can be reset on the
' next plan change. A drop runs the entry dialog, database lookup, folder creation, object dialogs
' and plan copying in that order, then reloads an open project edit window.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.XMLStructure
Imports System.Linq


Partial Public Class fmsTree
    Inherits AbstractPlugInUC

#Region "Member"

#End Region

#Region "Expression Handling"

    ''' <summary>
    ''' Dispatches on the session key; keys other than the two handled here are ignored. Any
    ''' exception in either branch is reported through LogHandler and not passed back to the session
    ''' service.
    ''' </summary>
    Private Sub OnSessionValueChanged(ByVal sender As System.Object, ByVal e As TORTERIO.SessionValueChangedEventArgs)
        Try
            Select Case e.Key
                Case "RKVView_ViewerDoc_CurrentPlan"
                    ' Deferred LINQ query over all cached nodes, selecting plan nodes whose
                    ' PlanTyp equals the new session value. Count and the index below evaluate it
                    ' again, so the node taken is the first match in m_Nodes key order.
                    Dim planNodes = From key In m_Nodes.Keys Select node = m_Nodes(key) Where TypeOf node Is cPlanNode AndAlso CType(node, cPlanNode).PlanTyp = e.NewValue
                    ' The previously highlighted node is reset to white and forgotten even when no
                    ' plan node matches. In that case nothing is highlighted and the print session
                    ' values keep their earlier contents.
                    If m_OpenedNode IsNot Nothing Then
                        m_OpenedNode.BackColor = System.Drawing.Color.White
                    End If
                    m_OpenedNode = Nothing
                    If planNodes.Count > 0 Then
                        Dim planNode As cFMSTreeNode = planNodes(0)
                        m_OpenedNode = planNode
                        m_OpenedNode.EnsureVisible()
                        m_OpenedNode.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColorBabyLight

                        ' Placeholder texts are published when the plan's RKV id is too short for
                        ' a level or no node with the matching prefix exists.
                        Dim lieg As String = "Keine Liegenschaftinformationen"
                        Dim obj As String = "Keine Objektinformationen"
                        Dim geschoss As String = "Keine Geschossinformationen"

                        ' RKV ids are matched by prefix: the first 6 characters select the
                        ' property node, 10 the object node and 14 the floor node. For a plan id
                        ' of length 12, the property and object lookups run and the floor text
                        ' stays at its placeholder.
                        If planNode.RKVId.Length >= 6 Then
                            Dim fmsLiegenschaftsNodes = From key In m_Nodes.Keys Select node = m_Nodes(key) Where TypeOf node Is cLiegenschaftNode AndAlso CType(node, cLiegenschaftNode).RKVId = planNode.RKVId.Substring(0, 6)
                            If Not fmsLiegenschaftsNodes Is Nothing AndAlso fmsLiegenschaftsNodes.Count > 0 Then
                                lieg = fmsLiegenschaftsNodes.First.Text
                            End If
                        End If
                        If planNode.RKVId.Length >= 10 Then
                            Dim fmsObjektNodes = From key In m_Nodes.Keys Select node = m_Nodes(key) Where TypeOf node Is cObjektNode AndAlso CType(node, cObjektNode).RKVId = planNode.RKVId.Substring(0, 10)
                            If Not fmsObjektNodes Is Nothing AndAlso fmsObjektNodes.Count > 0 Then
                                obj = fmsObjektNodes.First.Text
                            End If
                        End If
                        If planNode.RKVId.Length >= 14 Then
                            Dim fmsGeschossNodes = From key In m_Nodes.Keys Select node = m_Nodes(key) Where TypeOf node Is cGeschossNode AndAlso CType(node, cGeschossNode).RKVId = planNode.RKVId.Substring(0, 14)
                            If Not fmsGeschossNodes Is Nothing AndAlso fmsGeschossNodes.Count > 0 Then
                                geschoss = fmsGeschossNodes.First.Text
                            End If
                        End If

                        ' Asks the plug-in manager for the plan's DWF path. An empty result means
                        ' there is no file, so dwfInfo stays Nothing and the last-change date
                        ' below is set to Nothing instead of being read.
                        Dim dwfFile As String = CStr(PlugInManager.QueryInformation("rkvid:" & planNode.RKVId, "FMS Baum", "fmstree"))
                        Dim dwfInfo As System.IO.FileInfo = Nothing
                        If dwfFile <> String.Empty Then
                            dwfInfo = New FileInfo(dwfFile)
                        End If
                        Dim sdcLiegenschaftData As System.Data.DataRow = Nothing

                        Dim sObjektname As String

                        ' All print values are written with this class's type name as the sender.
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Liegenschaft", lieg)
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Objekt", obj)
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Geschoss", geschoss)
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Bearbeiter", DRARALIOSecurityProvider.CurrentUser.Name)
                        ' Strings.Left returns the whole id when it is shorter than 6 characters,
                        ' where Substring would throw.
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_LiegID", Strings.Left(planNode.RKVId, 6))
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_DWFName", System.IO.Path.GetFileName(dwfFile))
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_DWGPath", TORTERIO.XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.DWGPath)
                        ' Only the date part of the file's last write time is published.
                        If dwfFile <> String.Empty Then TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_DWFLetzteAenderung", dwfInfo.LastWriteTime.Date) Else TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_DWFLetzteAenderung", Nothing)


                        ' Adresse Liegenschaft
                        sdcLiegenschaftData = TORTERIO.BLL.FMLiegenschaftsLayer.GetLiegDaten(m_DataSource, Strings.Left(planNode.RKVId, 6))
                        ' The address is built as wirtschaftskoerper, a space, strasse, a comma
                        ' and ort. When no row is found this key is not written, so the previous
                        ' plan's address stays in the session.
                        If sdcLiegenschaftData IsNot Nothing Then TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Adresse", sdcLiegenschaftData.Item("wirtschaftskoerper") & " " & sdcLiegenschaftData.Item("strasse") & ", " & sdcLiegenschaftData.Item("ort"))

                        ' Objektname holen (bei Garagen zum Beispiel ist der Name 'Garage fuer Haus A7')
                        sObjektname = TORTERIO.BLL.FMObjektLayer.GetObjektDaten(m_DataSource, planNode.RKVId, False)
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Objektname", sObjektname)

                        'Plandarstellungsart wird auf alle Fälle auf paldaieno (paldaustein ohne Name) gestellt. Paldaibez (paldaustein mit Name) muss erst durch den unterscheidungsworkflow festgelegt werden.
                        TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "RKVView_Print_PlkCurrent_Plandarstellung", "paldaieno")

                    End If
                ' Expects a string of the form 'rkvid' or 'rkvid;sub\folder\path'. Values with
                ' more than one semicolon, and values that are not strings, are ignored.
                Case "LIEGUERBERSICHT_Select_FMSTree_LiegFolder"
                    If TypeOf e.NewValue Is String Then
                        Dim parts = e.NewValue.ToString.Split(";"c)
                        If parts.Count = 2 Then
                            Dim rkvNode = FindNodeByRkvId(parts(0), trvFMS.Nodes)
                            If rkvNode IsNot Nothing Then
                                ' Walks the subfolder path one name at a time among the current
                                ' node's children, comparing case-insensitively. A name with no
                                ' matching child is skipped and the walk continues from the last
                                ' matched node, so for 'Plaene\Fehlt\A4' the search for A4 runs
                                ' under Plaene. parentnode starts at rkvNode, so it is never
                                ' Nothing after the loop.
                                Dim subFolders = parts(1).Split("\"c)
                                Dim parentnode As TreeNode = rkvNode
                                For Each foldername In subFolders
                                    For Each childnode As TreeNode In parentnode.Nodes
                                        If childnode.Text.ToLower = foldername.ToLower Then
                                            parentnode = childnode
                                            Exit For
                                        End If
                                    Next
                                Next
                                If parentnode IsNot Nothing Then
                                    parentnode.Expand()
                                    trvFMS.SelectedNode = parentnode

                                    ' The PDF and shell handling runs only for one configured
                                    ' customer. For any other value the folder node is only
                                    ' expanded and selected.
                                    If PropertyService.Get("RKVView.Costumer", "") = "SelviVo" Then
                                        Dim folder As TreeNode = parentnode
                                        ' Folder nodes carry their directory path in Name.
                                        Dim parentfolder As String = folder.Name
                                        ' With this option set, a link node is published for the
                                        ' graphics window instead of opening the folder in the
                                        ' shell.
                                        If PropertyService.Get("RKVView.FMSTree.OpenPDFImGrafikfenster", False) Then
                                            Dim planlinknode As New cFMSTreeLinkNode
                                            ' Only folders whose path contains the plan-PDF marker
                                            ' get a real target. For any other folder Expression
                                            ' stays Nothing and becomes the bare 'Verweis:' prefix
                                            ' below.
                                            If parentfolder.Contains("\_PLAN (PDF)") Then
                                                If Directory.GetFiles(parentfolder).Length > 0 Then
                                                    ' Takes the first file that Directory.GetFiles
                                                    ' returns. The extension test is case-sensitive, so
                                                    ' a '.PDF' file falls through to the A4 branch.
                                                    Dim pdfFile As String = Directory.GetFiles(parentfolder)(0)
                                                    If System.IO.Path.GetExtension(pdfFile) = ".pdf" Then
                                                        planlinknode.Expression = "Verweis:" & pdfFile
                                                    Else
                                                        ' Fallback: if a child named 'a4' exists, descend
                                                        ' into it and link to the name of its first child
                                                        ' node. If the folder then has no child nodes,
                                                        ' FirstNode?.Name is Nothing and the expression ends
                                                        ' with a backslash.
                                                        For Each childnode As TreeNode In parentnode.Nodes
                                                            If childnode.Text.ToLower = "a4" Then
                                                                parentnode = childnode
                                                                folder = parentnode
                                                                parentfolder = folder.Name
                                                                Exit For
                                                            End If
                                                        Next
                                                        planlinknode.Expression = "Verweis:" & parentfolder & "\" & folder.FirstNode?.Name
                                                    End If
                                                Else
                                                    ' Same A4 fallback, used when the plan folder holds
                                                    ' no files directly.
                                                    For Each childnode As TreeNode In parentnode.Nodes
                                                        If childnode.Text.ToLower = "a4" Then
                                                            parentnode = childnode
                                                            folder = parentnode
                                                            parentfolder = folder.Name
                                                            Exit For
                                                        End If
                                                    Next
                                                    planlinknode.Expression = "Verweis:" & parentfolder & "\" & folder.FirstNode?.Name
                                                End If
                                            End If
                                            If planlinknode.Expression Is Nothing Then
                                                planlinknode.Expression = "Verweis:"
                                            End If
                                            ' Text and RKVId are set to fixed marker values for
                                            ' this link node before it is published as
                                            ' FMSTree_SelectedNode.
                                            planlinknode.Text = "PDFAnzeigeGrafik"
                                            planlinknode.RKVId = "PDFAnzeigeGrafik"

                                            TORTERIO.SessionService.Set(GetType(fmsTree).ToString, "FMSTree_SelectedNode", planlinknode)
                                        Else
                                            ' Without the option, the folder path is passed to
                                            ' Process.Start, which opens it with the shell's
                                            ' default handler. The Process object is disposed
                                            ' right after starting.
                                            Dim openFile As New System.Diagnostics.Process
                                            openFile.StartInfo.FileName = parentfolder

                                            openFile.Start()
                                            openFile.Dispose()
                                        End If

                                    End If

                                End If
                            End If
                        ElseIf parts.Count = 1 Then
                            ' A bare RKV id selects, reveals and focuses that node without any
                            ' folder walk.
                            Dim rkvNode = FindNodeByRkvId(parts(0), trvFMS.Nodes)
                            If rkvNode IsNot Nothing Then
                                rkvNode.Expand()
                                trvFMS.SelectedNode = rkvNode
                                rkvNode.EnsureVisible()
                                trvFMS.Focus()
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$OnSessionValueChanged"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
    End Sub

#End Region
#Region "Ordnerkontrolle, Vorlagen"
    ''' <summary>
    ''' Opens the folder check dialog modally, centred on its parent. On error the exception message
    ''' is appended to the error title text.
    ''' </summary>
    Private Sub tsbOrdner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOrdner.Click
        Try
            Dim ordnerKontrolle As New FOrdnerkontrolle(m_DataSource, m_PluginManager)
            ordnerKontrolle.StartPosition = FormStartPosition.CenterParent
            ordnerKontrolle.ShowDialog()
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE") & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens template management without a node id.
    ''' </summary>
    Private Sub tsbVorlagen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbVorlagen.Click
        Try
            Dim vorlagen As New FVorlagen(m_DataSource)
            vorlagen.StartPosition = FormStartPosition.CenterParent
            vorlagen.ShowDialog()
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE") & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Context-menu variant that passes the selected node's ID to the template dialog. The cast
    ''' expects a cFMSTreeNode; any other node type raises an exception, which the catch reports.
    ''' </summary>
    Private Sub VorlagenVerwaltenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiVorlage.Click
        Try
            If trvFMS.SelectedNode IsNot Nothing Then
                Dim vorlagen As New FVorlagen(m_DataSource, CType(trvFMS.SelectedNode, cFMSTreeNode).ID)
                vorlagen.StartPosition = FormStartPosition.CenterParent
                vorlagen.ShowDialog()
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE") & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region "Verzeichnis im WIndowsExplorer öffnen"

    ''' <summary>
    ''' Shared by the general and the plan context-menu items. Errors are swallowed silently, so a
    ''' failed Explorer start gives no feedback.
    ''' </summary>
    Private Sub ImExplorerÖffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOpenExplorer.Click, tsmiOpenExplorerPlan.Click
        Try
            If trvFMS.SelectedNode IsNot Nothing Then
                ' The default path is the node's Name. The type checks below replace it with the
                ' directory of the node's file, and the first matching type wins.
                Dim path As String = trvFMS.SelectedNode.Name

                If TypeOf trvFMS.SelectedNode Is TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode Then
                    path = System.IO.Path.GetDirectoryName(CType(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode).Name)
                ElseIf TypeOf trvFMS.SelectedNode Is TORTERIO.BLL.FmsTreeNodes.cScanTreeNode Then
                    path = System.IO.Path.GetDirectoryName(CType(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cScanTreeNode).FullFileName)
                ElseIf TypeOf trvFMS.SelectedNode Is TORTERIO.BLL.FmsTreeNodes.cFMSTreeNodeBase Then
                    path = System.IO.Path.GetDirectoryName(CType(trvFMS.SelectedNode, TORTERIO.BLL.FmsTreeNodes.cFMSTreeNodeBase).DWFFile)
                End If
                ' Explorer is started only when the parent directory of the computed path exists.
                If CanOpenExplorer(path) Then
                    Process.Start("explorer.exe", path)
                End If
            End If
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True when path is non-empty and the directory containing it exists; the path itself
    ''' is not checked. For 'C:\Daten\Plan' this tests 'C:\Daten'. For a root path GetDirectoryName
    ''' gives Nothing and Directory.Exists returns False. If GetDirectoryName throws for a malformed
    ''' path, the result is False.
    ''' </summary>
    Private Function CanOpenExplorer(ByVal path As String) As Boolean
        Dim bReturn As Boolean = False
        Try
            If Not path Is Nothing AndAlso path <> String.Empty AndAlso System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(path)) Then
                bReturn = True

            End If
        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn

    End Function
#End Region

#Region "Daten in Objektstruktur übertragen"
    ''' <summary>
    ''' Offers a copy effect only when the dragged data contains a DataRow, which is what
    ''' trvFMS_DragDrop reads. Any other data, or an error while reading it, shows the no-drop
    ''' cursor.
    ''' </summary>
    Private Sub trvFMS_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvFMS.DragEnter
        Try
            If e.Data.GetData(GetType(System.Data.DataRow)) IsNot Nothing Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            e.Effect = DragDropEffects.None
        End Try
    End Sub
    ''' <summary>
    ''' Creates a property entry under the node the row was dropped on, then creates its folder,
    ''' objects and plans. Rows without both a LIEGID and a Wirtschaftskoerper column are ignored.
    ''' </summary>
    Private Sub trvFMS_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvFMS.DragDrop
        Try
            Dim row As System.Data.DataRow = e.Data.GetData(GetType(System.Data.DataRow))
            If row.Table.Columns.Contains("LIEGID") And row.Table.Columns.Contains("Wirtschaftskoerper") Then
                Dim liegId As String = CStr(row.Item("LIEGID"))
                Dim liegName As String = CStr(row.Item("Wirtschaftskoerper"))
                ' Drop coordinates are screen coordinates and must be converted to tree client
                ' coordinates for GetNodeAt. Dropping on empty space falls back to TopNode, the
                ' first visible node. A node that is not a cFMSTreeNode fails this assignment, and
                ' the outer catch reports the error.
                Dim targetNode As cFMSTreeNode = trvFMS.GetNodeAt(trvFMS.PointToClient(New Point(e.X, e.Y)))
                If targetNode Is Nothing Then targetNode = trvFMS.TopNode
                If Not targetNode Is Nothing Then
                    With targetNode
                        Dim targetID As Integer = .ID
                        ' The entry dialog is prefilled as a property, with the row's name as
                        ' display and sort name and its LIEGID as RKV id. The user can still
                        ' change these values.
                        Dim newItem As New FAddEintrag(m_DataSource, targetID, ModeEnum.neu)
                        newItem.Icon = System.Drawing.Icon.FromHandle(My.Resources.Resources.FMS_Baum.GetHicon)
                        newItem.StartPosition = FormStartPosition.CenterParent
                        newItem.TopMost = True
                        newItem.cmbClassId.SelectedValue = FMSClassIds.Liegenschaft
                        newItem.cmbName.Text = liegName
                        newItem.tbNameSort.Text = liegName
                        newItem.cmbRKVId.Text = liegId
                        newItem.ShowDialog(Me)

                        ' Everything below runs only after the user confirms. The RKV id is read
                        ' back from the dialog, so if the user edited it, the edited id is the one
                        ' looked up.
                        If newItem.DialogResult = DialogResult.OK Then
                            ' Daten aus fmsProject lesen
                            Dim fmsData As System.Data.DataRow = m_DataSource.RunQuery("select * from fmsproject where RKV_KEY = '" & newItem.cmbRKVId.Text.Replace("'", "''") & "'").Rows(0)
                            ' Verzeichnis anlegen
                            Dim folder As String = String.Empty ' Zielordner

                            ' fmsproject is queried by the confirmed RKV id with single quotes
                            ' doubled. Rows(0) throws when no project row exists, and the outer
                            ' catch reports it. The project ID becomes the parent of the object
                            ' entries created below.
                            Dim projectID As Integer = CInt(fmsData.Item("ID"))

                            ''''''''''''''''''''''''''''''''''''''''
                            ' Zielverzeichnis erzeugen
                            Dim rootpath As String = FOptions.LiegRootPath
                            ' If the target has children, the root is the directory of the
                            ' ThemeReportFiles path of the first child with ClassId 2 and an
                            ' RKVId. A target without such a child uses the configured property
                            ' root.
                            If targetNode.Nodes.Count > 0 Then
                                For Each treenode As TreeNode In targetNode.Nodes
                                    ' Only the first matching child sets the root. The plug-in
                                    ' manager returns that child's report file path, and the
                                    ' directory of that path is used.
                                    If TypeOf treenode Is cFMSTreeNode AndAlso CType(treenode, cFMSTreeNode).ClassId = FMSClassIds.Liegenschaft _
                                        AndAlso CType(treenode, cFMSTreeNode).RKVId IsNot String.Empty Then
                                        rootpath = System.IO.Path.GetDirectoryName(CStr(m_PluginManager.QueryInformation(CType(treenode, cFMSTreeNode).RKVId, "FMS Baum", "ThemeReportFiles")))
                                        Exit For
                                    End If
                                Next
                            Else
                                rootpath = FOptions.LiegRootPath
                            End If

                            ' A Nothing root leaves folder empty, which skips folder creation, the
                            ' object import and the plan copy.
                            If rootpath IsNot Nothing Then

                                ' The folder name is RKV_KEY, an underscore and NAME. In .NET, \W
                                ' matches non-word characters, and umlaut letters count as word
                                ' characters. They survive the regex and are transliterated
                                ' afterwards: '123456_Haus Müller' becomes '123456_Haus_Müller',
                                ' then '123456_Haus_Mueller'.
                                Dim foldername As String = CStr(fmsData("RKV_KEY") & "_" & fmsData("NAME"))
                                ' Prüfen und ersetzen von unerwünschten Zeichen.
                                foldername = Regex.Replace(foldername, "\W", "_")
                                'Umlaute
                                '' ä
                                foldername = foldername.Replace("ä", "ae")
                                '' ö
                                foldername = foldername.Replace("ö", "oe")
                                '' ü
                                foldername = foldername.Replace("ü", "ue")
                                '' A-Umlaut
                                foldername = foldername.Replace("Ä", "Ae")
                                '' O-Umlaut
                                foldername = foldername.Replace("Ö", "Oe")
                                '' U-Umlaut
                                foldername = foldername.Replace("Ü", "Ue")

                                folder = System.IO.Path.Combine(rootpath, foldername)

                            End If

                            ' Projektordner erzeugen
                            If folder IsNot String.Empty Then
                                ' A failure to create the directory is shown, but the steps below
                                ' still run.
                                If Not Directory.Exists(folder) Then
                                    Try
                                        Directory.CreateDirectory(folder)
                                    Catch ex As Exception
                                        LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_DragDrop"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
                                    End Try
                                End If
                                ' Runs whether or not the directory already existed.
                                FOrdnerkontrolle.CreateFolder(folder)

                                ' Objekte lesen
                                Dim dtObjects As System.Data.DataTable = m_DataSource.RunQuery("select * from T_OBJEKT where liegid='" & liegId.Replace("'", "''") & "'")
                                ' Each T_OBJEKT row of the property opens its own object dialog,
                                ' one after another, under the new project ID. The RKV ids the
                                ' dialogs return are not used here. Plans are then copied into the
                                ' plan archive subfolder of the new folder.
                                If dtObjects IsNot Nothing Then
                                    For Each objRow As System.Data.DataRow In dtObjects.Rows
                                        AddObjects(CStr(objRow("BEZ")), projectID, liegId, CStr(objRow("OBJID")))
                                    Next
                                End If

                                ' Pläne kopieren
                                AddPlaene(System.IO.Path.Combine(folder, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV), liegId)

                            End If


                        End If
                    End With
                End If

            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$trvFMS_DragDrop_1"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
        ' Runs whether or not the drop succeeded. An open edit window that is an FfmsProjekt is
        ' reloaded so it shows the new entries; errors here are ignored.
        Try
            If Not m_FMSEditWindows Is Nothing AndAlso Not m_FMSEditWindows.IsDisposed Then
                If TypeOf m_FMSEditWindows Is FfmsProjekt Then
                    CType(m_FMSEditWindows, FfmsProjekt).Reload()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Instance shortcut that passes the tree's own data source.
    ''' </summary>
    Private Function AddObjects(ByVal name As String, ByVal pId As Integer, ByVal liegid As String, ByVal objId As String) As String
        Return AddObjects(name, pId, liegid, objId, m_DataSource)

    End Function

    ''' <summary>
    ''' Opens the entry dialog as an object under parent pId, with the RKV id built as liegid, a
    ''' hyphen and objId: '123456' and '0001' give '123456-0001'. Returns the RKV id text as
    ''' confirmed, possibly edited by the user, or an empty string on cancel. The dialog is disposed
    ''' before returning.
    ''' </summary>
    Public Shared Function AddObjects(ByVal name As String, ByVal pId As Integer, ByVal liegid As String, ByVal objId As String, ByVal datasource As TORTERIODataSource) As String
        Dim reVal As String
        Dim objItem As New FAddEintrag(datasource, pId, ModeEnum.neu)
        objItem.Icon = System.Drawing.Icon.FromHandle(My.Resources.Resources.FMS_Baum.GetHicon)
        objItem.StartPosition = FormStartPosition.CenterParent
        objItem.TopMost = True
        objItem.cmbClassId.SelectedValue = FMSClassIds.Objekt
        objItem.cmbName.Text = name
        objItem.tbNameSort.Text = name
        objItem.cmbRKVId.Text = liegid & "-" & objId
        If objItem.ShowDialog = DialogResult.OK Then
            reVal = objItem.cmbRKVId.Text
        Else
            reVal = ""
        End If
        objItem.Dispose()

        Return reVal
    End Function

    ''' <summary>
    ''' Forwards to the three-argument overload with the tree's data source. The drop handler passes
    ''' the plan archive subfolder of the new property folder.
    ''' </summary>
    Private Sub AddPlaene(ByVal folder As String, ByVal liegID As String)
        AddPlaene(folder, liegID, m_DataSource)
    End Sub

#End Region

End Class
