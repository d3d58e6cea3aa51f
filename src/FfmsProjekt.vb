' Builds a tree editor over the fmsproject table, with a second grid listing t_liegenschaft rows
' whose LIEGID is not yet used as an rkv_key in fmsproject. loadtree turns every row into an
' fmsNode and keeps it in m_fmsNodes by ID, which the add, edit, delete and drag handlers use to
' find parents and patch the tree without a full reload. A right-click stores the clicked node's
' ID in m_id, so the context menu must be opened before cmsAdd or cmsEdit run. Edits made in the
' property grid and sibling reordering by drag both write back through FAddEintrag.UpdateEntry.
Imports System.IO
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

Public Class FfmsProjekt

#Region "Declarations"
    Private m_datasource As TORTERIODataSource
    Private m_datatable As DataTable
    ''' <summary>
    ''' Maps each fmsproject ID to its tree node; it is rebuilt by loadtree and patched by
    ''' FixupNodes and the delete handlers.
    ''' </summary>
    Private m_fmsNodes As New Dictionary(Of Integer, TreeNode)
    Private m_ParentNode As fmsNode
    ''' <summary>
    ''' m_id and m_ParentID are set only by the right-click handler and read when the add or edit
    ''' dialog opens.
    ''' </summary>
    Private m_id, m_ParentID, m_classid As Integer
    Private m_mode As ModeEnum
    Private m_PluginManager As PlugInManager
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The tree is loaded here, but the grid of unused properties stays empty until Reload, the
    ''' refresh button or its tab is selected.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal pluginManager As PlugInManager)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_datasource = ds
        Me.m_PluginManager = pluginManager
        ' With automatic columns off, the grid shows only the columns defined in the designer,
        ' whatever the query returns.
        Me.dgvLig.AutoGenerateColumns = False
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        loadtree()
    End Sub

#End Region

#Region "public"
    ''' <summary>
    ''' Reloads the tree adn Data, used from outside
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reload()
        ' The tree is reloaded first, so its saved expansion and selection are restored before the
        ' grid is requeried.
        loadtree()
        LoadLieg()
    End Sub
#End Region

#Region "Private"
    ''' <summary>
    ''' Rebuilds the whole tree from the database and keeps the expanded and selected state across
    ''' the rebuild by remembering node IDs, because every node object is replaced.
    ''' </summary>
    Private Sub loadtree()
        Dim lst As New List(Of Integer)
        Dim selected As Integer = 0
        Try
            ' On the first call the dictionary is empty, so nothing is remembered; selected stays
            ' 0 and later selects a node with ID 0 if one exists.
            For Each item In m_fmsNodes
                If item.Value IsNot Nothing Then
                    If item.Value.IsExpanded Then
                        lst.Add(item.Key)
                    End If
                    If item.Value.IsSelected Then
                        selected = item.Key
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            ' The ORDER BY gives siblings their display order, because children are appended as
            ' their rows are processed.
            Dim sQuery As String = "select * from fmsproject order by nameSort"
            m_datatable = m_datasource.RunQuery(sQuery)

            m_fmsNodes.Clear()
            trv1.Nodes.Clear()


            For Each row As DataRow In m_datatable.Rows
                ' A DBNull in ID or ParentId makes CInt throw, which aborts the load and shows the
                ' error box below.
                Dim item As New TORTERIO.BLL.FmsTreeNodes.fmsNode(CInt(row("ID")), CInt(row("ParentId")), row)
                AddTreeProperties(item)
                m_fmsNodes.Add(item.ID, item)
            Next


            ' The root is the node with PID 0; if several rows have PID 0, only one is kept as
            ' m_ParentNode and shown. Nodes whose parent ID is missing are never attached.
            For Each fmsNode As fmsNode In m_fmsNodes.Values
                If fmsNode.PID = 0 Then
                    m_ParentNode = fmsNode
                End If
                If m_fmsNodes.ContainsKey(fmsNode.PID) Then
                    m_fmsNodes(fmsNode.PID).Nodes.Add(fmsNode)
                End If
            Next

            If m_ParentNode IsNot Nothing Then trv1.Nodes.Add(m_ParentNode)
        Catch ex As Exception
            MsgBox("Fehler beim laden des Trees", MsgBoxStyle.Critical)
        End Try


        Try

            ' Only IDs that still exist after the reload are expanded again; deleted nodes are
            ' skipped.
            For Each ex As Integer In lst
                If m_fmsNodes.ContainsKey(ex) AndAlso m_fmsNodes(ex) IsNot Nothing Then
                    m_fmsNodes(ex).Expand()
                End If
            Next

            If m_fmsNodes.ContainsKey(selected) Then trv1.SelectedNode = m_fmsNodes(selected)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadLieg()
        Try

            ' The address is assembled from four columns and trimmed so missing trailing parts
            ' leave no outer spaces.
            Dim query As String = "SELECT DISTINCT ID,LIEGID, Wirtschaftskoerper,  Objekttyp,  rtrim(ltrim(Strasse +  ' ' + Hausnr + ' ' + PLZ + ' ' + Ort)) AS adresse" & vbNewLine
            query &= "FROM  t_liegenschaft" & vbNewLine
            ' The NOT IN subquery hides every property already linked to a tree entry, so after
            ' linking one it leaves this list on the next load.
            query &= "WHERE Eigentuemer  Not Like 'AUFGELASSEN' and LIEGID not in (select rkv_key from fmsProject) " & vbNewLine
            query &= "ORDER BY Wirtschaftskoerper"

            Dim dt As Data.DataTable = m_datasource.RunQuery(query)
            Dim ind As Integer = 0

            ' The first visible row is captured before rebinding, because replacing the DataSource
            ' scrolls the grid back to the top.
            If Me.dgvLig.Rows.Count > 0 AndAlso dgvLig.FirstDisplayedCell IsNot Nothing Then
                ind = dgvLig.FirstDisplayedCell.RowIndex
            End If
            Me.dgvLig.DataSource = dt
            ' Index 0 is skipped as the grid already starts there; an index past the new row count
            ' is ignored, e.g. 40 when only 30 rows remain.
            If ind <> 0 And ind < dgvLig.Rows.Count Then
                dgvLig.FirstDisplayedScrollingRowIndex = ind
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FfmsProjekt), "Fehler beim Laden der nicht verwendeten Liegenschaften" & vbNewLine & ex.Message, ex)
        End Try
    End Sub


    Private Sub trv1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv1.AfterSelect
        ' Shows the TreeProperties object that AddTreeProperties stored in the node's Tag; a node
        ' without a Tag leaves the grid empty.
        pgProperty.SelectedObject = e.Node.Tag
    End Sub

    Private Sub trv1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trv1.MouseDown
        If trv1.GetNodeAt(e.Location) IsNot Nothing Then
            Dim thisTreeNode As TreeNode = trv1.GetNodeAt(e.Location)
            ' GetNodeAt matches the whole row width, so the bounds check selects a node only when
            ' the click lies on its label, for any mouse button.
            If thisTreeNode.Bounds.Contains(e.Location) Then trv1.SelectedNode = thisTreeNode
        End If
    End Sub

    Private Sub trv_cms_einblenden(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trv1.NodeMouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The menu opens 5 pixels below the click point.
                cms.Show(trv1, e.X, e.Y + 5)
                Dim node As fmsNode = CType(e.Node, fmsNode)
                trv1.SelectedNode = e.Node
                m_id = node.ID
                m_ParentID = node.PID


                ' For classid 10, 11, 12 and 4 the add and delete-all entries are disabled; every
                ' other value enables them.
                If node.Row("classid").ToString = "10" OrElse node.Row("classid").ToString = "11" OrElse node.Row("classid").ToString = "12" OrElse node.Row("classid").ToString = "4" Then
                    cmsAdd.Enabled = False
                    cmsAlleloeschen.Enabled = False
                Else
                    cmsAdd.Enabled = True
                    cmsAlleloeschen.Enabled = True
                End If


                ' Adding plans is offered only for classid 2 or 3.
                If node.Row("classid").ToString = "2" OrElse node.Row("classid").ToString = "3" Then
                    tsmiAddPlaene.Enabled = True
                Else
                    tsmiAddPlaene.Enabled = False
                End If


            End If
        Catch ex As Exception
            MsgBox("Fehler beim Einblenden des Menüs", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAdd.Click
        Try

            ' m_id from the last right-click is passed to the dialog; in neu mode it is the node
            ' the new entry goes under.
            Dim f As New FAddEintrag(m_datasource, Me.m_id, ModeEnum.neu)
            f.Icon = Icon.FromHandle(My.Resources.FMS_Baum.GetHicon)
            f.StartPosition = FormStartPosition.CenterParent
            f.ShowDialog(Me)
            If f.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Only the IDs the dialog reports are refreshed, instead of reloading the whole
                ' tree.
                Me.FixupNodes(f.AddedIDs)
            End If
            f.Dispose()
        Catch ex As Exception
            MsgBox("Fehler beim hinzufügen eines Knoten", MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub cmsEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsEdit.Click
        Try
            Dim edit As New FAddEintrag(m_datasource, m_id, ModeEnum.edit)
            edit.Text = "Eintrag bearbeiten"
            edit.Icon = Icon.FromHandle(My.Resources.FMS_Baum.GetHicon)
            edit.StartPosition = FormStartPosition.CenterParent
            edit.ShowDialog(Me)
            If edit.DialogResult = Windows.Forms.DialogResult.OK Then
                Me.FixupNodes(edit.AddedIDs)
            End If
            edit.Dispose()
        Catch ex As Exception
            MsgBox("Fehler beim bearbeiten des Eintrags", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' For each ID, reads the row again and either appends a new node under its parent or replaces
    ''' the existing node at the same index. Rows whose parent is not in the dictionary are skipped,
    ''' as are IDs with no row.
    ''' </summary>
    Private Sub FixupNodes(ByVal NodeList As List(Of Integer))

        For Each item In NodeList

            Dim q As String = "SELECT * FROM fmsProject WHERE ID=" & item
            Dim resultTable As DataTable = m_datasource.RunQuery(q)

            If resultTable IsNot Nothing AndAlso resultTable.Rows.Count > 0 Then
                Dim row As DataRow = resultTable.Rows(0)

                Dim newNode As New fmsNode(CInt(row("ID")), CInt(row("ParentID")), row)
                AddTreeProperties(newNode)
                If (m_fmsNodes.ContainsKey(newNode.PID)) Then
                    If Not (m_fmsNodes.ContainsKey(newNode.ID)) Then
                        m_fmsNodes(newNode.PID).Nodes.Add(newNode)
                        m_fmsNodes.Add(newNode.ID, newNode)
                    Else
                        ' The old index and child collection are captured before removal, so the
                        ' replacement is inserted where the old node was and its children are
                        ' added under it.
                        Dim index As Integer = m_fmsNodes(newNode.ID).Index
                        Dim items As TreeNodeCollection = m_fmsNodes(newNode.ID).Nodes
                        m_fmsNodes(newNode.PID).Nodes.Remove(m_fmsNodes(newNode.ID))
                        m_fmsNodes(newNode.ID) = newNode
                        m_fmsNodes(newNode.PID).Nodes.Insert(index, newNode)

                        If items IsNot Nothing AndAlso items.Count > 0 Then
                            For Each i As TreeNode In items
                                newNode.Nodes.Add(i)
                            Next
                        End If
                    End If
                End If

            End If

        Next
    End Sub


    Private Sub cmdclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub

    Private Sub cmsDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsDel.Click
        Try
            If MsgBox("Wollen Sie die Einträge wirklich löschen?" & vbNewLine & "Untergeordnete werden ebenfalls gelöscht", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                ' DeleteAll removes the database rows first; only afterwards is the node taken out
                ' of its parent in the tree.
                Dim typeToDelete As fmsNode = CType(trv1.SelectedNode, fmsNode)
                DeleteAll(typeToDelete)
                ' A node whose parent is not in the dictionary, such as the root, stays visible
                ' after its rows are deleted.
                If (Me.trv1.SelectedNode IsNot Nothing) AndAlso m_fmsNodes.ContainsKey(typeToDelete.PID) Then m_fmsNodes(typeToDelete.PID).Nodes.Remove(typeToDelete)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen eines Knoten!", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmsAlleloeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAlleloeschen.Click
        Try
            If MsgBox("Wollen Sie die untergeordneten Einträge wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim typeToDelete As fmsNode = CType(trv1.SelectedNode, fmsNode)
                ' If nothing is selected, the null-conditional yields Nothing and the comparison
                ' is treated as false, so nothing is deleted.
                If typeToDelete?.Nodes.Count > 0 Then
                    ' Runs backwards because each removal shifts the indexes of the remaining
                    ' children.
                    For i As Integer = typeToDelete.Nodes.Count - 1 To 0 Step -1

                        Dim Node = CType(typeToDelete.Nodes(i), fmsNode)
                        DeleteAll(Node)

                        If m_fmsNodes.ContainsKey(Node.PID) Then m_fmsNodes(Node.PID).Nodes.Remove(Node)
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen der Knoten!", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes depth-first, children before their parent. A child's failure is logged inside its
    ''' own call, so the parent and its other children are still deleted.
    ''' </summary>
    Private Sub DeleteAll(ByVal ParentNode As fmsNode)

        Try
            If ParentNode.Nodes.Count > 0 Then
                For Each Item As fmsNode In ParentNode.Nodes
                    DeleteAll(Item)
                Next
            End If
            m_datasource.ExcecuteNonQuery("delete from fmsproject where id=" & ParentNode.ID)
            ' Link rows with xid 4 pointing at this node's ID are deleted together with the node.
            m_datasource.ExcecuteNonQuery("delete from ixxtab where xid = 4 and id1=" & ParentNode.ID)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FfmsProjekt), "Fehler " & ex.Message, ex)
        End Try


    End Sub

    Private Sub chkOnTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnTop.CheckedChanged
        Me.TopMost = Me.chkOnTop.Checked
    End Sub


    Public Sub trv1_ItemDrag( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.ItemDragEventArgs) _
    Handles trv1.ItemDrag
        ' The dragged TreeNode itself is the drag data, so the drop handlers read it back by its
        ' fmsNode type.
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


    Public Sub trv1_DragEnter( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles trv1.DragEnter

        ' See if the data is something this control can accept.
        ' If so, copy it. If not, don’t allow the drop.
        If e.Data.GetDataPresent(GetType(fmsNode).Name, True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to the node under the cursor and refuses the drop when that node is the
    ''' dragged node or one of its descendants.
    ''' </summary>
    Public Sub trv1_DragOver( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles trv1.DragOver

        Try
            If e.Data.GetDataPresent(GetType(fmsNode)) Then

                Dim myTreeView As TreeView = CType(sender, TreeView)

                ' Check that the mouse cursor is actually in the TreeView.
                ' The mouse can be outside the bounds of the TreeView
                ' if the user grabbed the scrollbar to scroll through the nodes.
                Dim clientPoint As Point = _
                    (CType(sender, TreeView)).PointToClient( _
                    New Point(e.X, e.Y))

                ' Select the node currently under the cursor.
                Dim targetNode As TreeNode = _
                    myTreeView.GetNodeAt(clientPoint)
                ' DragDrop takes its target from SelectedNode, so this selection is what decides
                ' where the node lands. The ancestor walk runs on every DragOver.
                If myTreeView.SelectedNode IsNot targetNode Then
                    myTreeView.SelectedNode = targetNode
                End If

                    ' Check that the node at the current location is selected
                    ' and is not an ancestor of the dragged node.
                    Dim dragNode As fmsNode = CType(e.Data.GetData(GetType(fmsNode)), fmsNode)
                    Do While targetNode IsNot Nothing
                        If targetNode Is dragNode Then
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                        targetNode = targetNode.Parent
                    Loop


                e.Effect = DragDropEffects.Move


            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FfmsProjekt), "Fehler beim DragOver " & ex.Message, ex)
        End Try


    End Sub 'trv1_DragOver


    ''' <summary>
    ''' Handles two cases. Dragging a lieg or lieg_ix node onto a lieg_ix or land node reparents it
    ''' in the database and in the tree. Any other drop between siblings moves the node before the
    ''' target and renumbers the sort keys.
    ''' </summary>
    Public Sub trv1_DragDrop( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles trv1.DragDrop
        Try
            ' Check that there is a TreeNode object to drop.
            If e.Data.GetDataPresent(GetType(fmsNode)) Then

                Dim myTreeView As TreeView = CType(sender, TreeView)

                ' Drop the node at the current mouse position.
                Dim dragNode As fmsNode = CType(e.Data.GetData(GetType(fmsNode)), fmsNode)
                ' The target is the node DragOver selected, not one looked up at the drop point.
                Dim targetNode As TreeNode = myTreeView.SelectedNode

                If (dragNode.SelectedImageKey = "lieg" OrElse dragNode.SelectedImageKey = "lieg_ix") AndAlso _
                   (targetNode.SelectedImageKey = "lieg_ix" OrElse targetNode.SelectedImageKey = "land") Then
                    If targetNode Is Nothing Then
                        dragNode.Remove()
                        myTreeView.Nodes.Add(dragNode)
                    Else
                        Dim targetFmsNode As fmsNode = CType(targetNode, fmsNode)
                        ' Dropping a node onto itself changes nothing.
                        If targetFmsNode.ID <> dragNode.ID Then

                            ' The parentid update is sent before the tree is changed, so if the
                            ' query throws, the tree stays as it was and the error box appears.
                            Dim query As String = "update fmsproject set parentid=" & targetFmsNode.ID & " where id=" & dragNode.ID
                            Me.m_datasource.ExcecuteNonQuery(query)

                            dragNode.Remove()
                            targetNode.Nodes.Add(dragNode)
                        End If
                    End If

                    dragNode.EnsureVisible()
                    myTreeView.SelectedNode = dragNode
                Else
                    ' Verschiebt liegenschaften
                    Dim targetFmsNode As fmsNode = CType(targetNode, fmsNode)
                    If targetFmsNode.ID <> dragNode.ID Then
                        ' Reordering is allowed only between nodes that share a parent; otherwise
                        ' a message explains which moves are permitted.
                        If dragNode.Parent Is targetNode.Parent Then
                            If dragNode.Parent IsNot Nothing Then

                                Dim i As Integer = 0
                                Dim buchstaben() As Char = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray
                                dragNode.Remove()
                                targetNode.Parent.Nodes.Insert(targetNode.Index, dragNode)
                                ' Lets the tree repaint the moved node before the sort keys are
                                ' written one by one.
                                Application.DoEvents()

                                ' Every sibling gets a new NameSort in its current tree order, so
                                ' the next loadtree, which sorts by nameSort, shows the same
                                ' order.
                                For Each treenode As fmsNode In targetNode.Parent.Nodes

                                    Try
                                        Dim zPrefix As String = ""
                                        ' Builds the key from i: 0 to 25 give A to Z; i = 26 gives
                                        ' 26 \ 26 = 1 "Z" plus A, so "ZA"; i = 53 gives "ZZ" plus
                                        ' B. Each key sorts after the one before it.
                                        For j As Integer = 1 To i \ buchstaben.Length
                                            zPrefix = zPrefix & "Z"
                                        Next
                                        ' A failure for one sibling is ignored and the counter is
                                        ' not advanced, so the next sibling takes that key.
                                        FAddEintrag.UpdateEntry(treenode.Row("RKV_KEY").ToString(), treenode.Row("NAME").ToString(), zPrefix & buchstaben(i Mod buchstaben.Length), treenode.Row("DWF").ToString(), treenode.Row, m_datasource)
                                        i += 1

                                    Catch ex As Exception

                                    End Try

                                Next
                            End If
                        Else
                            MsgBox("Es dürfen nur Liegenschaften oder Organisationgruppen verschoben werden," & vbNewLine & "bzw. darf nur zu Liegenschaften oder Organisationseinheiten verschoben werden", vbOKOnly Or vbInformation)
                        End If

                    End If

                End If


            End If
        Catch ex As Exception
            MsgBox("Fehler beim Drop!" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, "Projekte verwalten...")
        End Try

    End Sub

    Private Sub AddTreeProperties(ByVal node As fmsNode)
        Try
            If node IsNot Nothing Then
                ' The property grid edits this wrapper; if constructing it throws, the node simply
                ' has no Tag.
                node.Tag = New TreeProperties(node)
            End If
        Catch ex As Exception


        End Try
    End Sub

    Private Sub dgvLig_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvLig.MouseDown
        Try
            Dim hti As Windows.Forms.DataGridView.HitTestInfo = Me.dgvLig.HitTest(e.X, e.Y)
            ' Header cells report index -1, so a drag starts only from a data cell.
            If hti.RowIndex > -1 And hti.ColumnIndex > -1 Then
                Dim gridRow As DataGridViewRow = dgvLig.Rows(hti.RowIndex)
                ' The bound DataRow is the drag data, offered as a copy because the row stays in
                ' the grid.
                If gridRow IsNot Nothing AndAlso gridRow.DataBoundItem IsNot Nothing AndAlso TypeOf gridRow.DataBoundItem Is DataRowView Then dgvLig.DoDragDrop(DirectCast(gridRow.DataBoundItem, DataRowView).Row, DragDropEffects.Copy)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FfmsProjekt), "Fehler beim Drag & Drop der Daten " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub bRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRefresh.Click
        LoadLieg()
    End Sub

    Private Sub tsmiAddPlaene_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiAddPlaene.Click
        Try

            If MsgBox("Wollen Sie die Pläne(Geschosspläne, Aussenanlagenplan) automatisch hinzufügen? " & vbNewLine & "Planordner werden durchsucht.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim typetoFind As fmsNode = CType(trv1.SelectedNode, fmsNode)
                ' Only lieg nodes, or objekt nodes whose RKV_KEY has at least six characters, are
                ' handled; for other nodes the method just reloads the tree.
                If typetoFind IsNot Nothing AndAlso (typetoFind.ImageKey = "lieg" Or (typetoFind.ImageKey = "objekt" And typetoFind.Row("RKV_KEY").ToString().Length >= 6)) Then
                    ' The first six characters of RKV_KEY are used as the property ID for the
                    ' plugin query and the plan import.
                    Dim LiegID As String = typetoFind.Row("RKV_KEY").ToString.Substring(0, 6)
                    ' The plugin manager supplies the folder to search; a missing or empty answer
                    ' leads to the exception below and its message box.
                    Dim themeOrdner As Object = Me.m_PluginManager.QueryInformation(LiegID, "FMS Baum", "ThemeReportFiles")
                    Dim strThemeOrdner As String = ""
                    If themeOrdner IsNot Nothing Then
                        strThemeOrdner = themeOrdner.ToString()
                    End If

                    If strThemeOrdner <> "" And LiegID <> "" Then
                        ' Plans are searched in the configured plan-archive subfolder of the
                        ' returned folder.
                        fmsTree.AddPlaene(IO.Path.Combine(strThemeOrdner, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV), LiegID, m_datasource)
                        MsgBox("Pläne wurden hinzugefügt.", MsgBoxStyle.Information, "Pläne hinzufügen...")
                    Else
                        Throw New Exception("Es wurde kein Ordner oder keine Liegenschaft gefunden!")
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox("Fehler beim Pläne hinzufügen!" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, "Pläne hinzufügen...")
        End Try

        ' These steps sit outside the Try, so the tree is reloaded whether the import succeeded,
        ' failed or was declined.
        Me.Refresh()
        loadtree()

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The grid is requeried every time its tab is chosen, so it reflects links made in the
        ' tree.
        If Me.TabControl1.SelectedTab Is Me.TabPage2 Then 'tabpage liegenschaften
            LoadLieg()
        End If
    End Sub

    Private Sub pgProperty_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgProperty.PropertyValueChanged
        Try

            ' Each case passes the new value in its own argument slot and the current property
            ' values in the others.
            Dim prop As TreeProperties = CType(pgProperty.SelectedObject, TreeProperties)
            Dim success As Boolean = False
            Select Case e.ChangedItem.PropertyDescriptor.Name
                Case "Name"
                    success = FAddEintrag.UpdateEntry(prop.RKVID, CType(e.ChangedItem.Value, String), prop.NameSort, prop.DWF, prop.Node.Row, m_datasource)
                Case "NameSort"
                    success = FAddEintrag.UpdateEntry(prop.RKVID, prop.Name, CType(e.ChangedItem.Value, String), prop.DWF, prop.Node.Row, m_datasource)
                Case "RKVID"
                    success = FAddEintrag.UpdateEntry(CType(e.ChangedItem.Value, String), prop.Name, prop.NameSort, prop.DWF, prop.Node.Row, m_datasource)
                Case "DWF"
                    success = FAddEintrag.UpdateEntry(prop.RKVID, prop.Name, prop.NameSort, CType(e.ChangedItem.Value, String), prop.Node.Row, m_datasource)
            End Select

            ' When the update reports failure, the property is set back to its old value so the
            ' grid keeps matching the database.
            If Not success Then
                prop.SetValue(e.ChangedItem.PropertyDescriptor.Name, e.OldValue)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Ändern eines Eigenschaftenwertes!" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, "Projekte verwalten...")
        End Try
    End Sub

    ''' <summary>
    ''' Before a node expands, its plan children (aussenpl, gesch, schnitt, ansicht) are marked red
    ''' when the file named in their DWF column cannot be found.
    ''' </summary>
    Private Sub trv1_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles trv1.BeforeExpand
        Try
            Dim warnColor As Color = Color.Red

            For Each node As TreeNode In e.Node.Nodes
                If TypeOf node Is fmsNode Then
                    Dim fmsNode As fmsNode = CType(node, fmsNode)
                    If fmsNode.Row IsNot Nothing AndAlso (fmsNode.ImageKey = "aussenpl" Or fmsNode.ImageKey = "gesch" Or fmsNode.ImageKey = "schnitt" Or fmsNode.ImageKey = "ansicht") Then
                        Try

                            ' An empty DWF value gives an empty path, which File.Exists reports as
                            ' missing, so the node is marked.
                            If Not IO.File.Exists(fmsNode.Row("DWF").ToString) Then
                                ' Only red is ever set here; a marked node stays red until
                                ' loadtree builds new nodes.
                                fmsNode.BackColor = warnColor
                            End If
                        Catch ex As Exception
                            fmsNode.BackColor = warnColor
                        End Try
                    End If
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
