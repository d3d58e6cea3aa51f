Imports System.ComponentModel
Imports GarlaRen
Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>The FMS project editor: FfmsProjekt, FAddEintrag and TreeProperties.</summary>
Public Class ProjectEditorTests

    ''' <summary>Sets a property through its row of the property grid, as the grid's text box does.</summary>
    Private Shared Function SetInGrid(grid As PropertyGrid, name As String, value As Object) As GridItem
        ' The search starts from the top grid item, so properties in every category can be found.
        Dim root = grid.SelectedGridItem
        While root.Parent IsNot Nothing
            root = root.Parent
        End While
        ' Depth-first search by descriptor name. Category rows have no PropertyDescriptor, so '?.'
        ' compares Nothing there and the search moves on to their children.
        Dim find As Func(Of GridItem, GridItem) = Function(item)
                                                     If item.PropertyDescriptor?.Name = name Then Return item
                                                     Return item.GridItems.Cast(Of GridItem).Select(find).FirstOrDefault(Function(x) x IsNot Nothing)
                                                 End Function
        Dim entry = find(root)
        ' SetValue is looked up by its exact parameters (Object and a ByRef String) and invoked by
        ' reflection. Nothing is passed in the string slot.
        entry.GetType().GetMethod("SetValue", {GetType(Object), GetType(String).MakeByRefType()}).Invoke(entry, {value, Nothing})
        Return entry
    End Function

    ''' <summary>Opens the editor from the tree's toolbar button.</summary>
    Private Shared Function OpenEditor(h As TestHost) As FfmsProjekt
        ' The editor window is not returned by the click, so it is read from the tree's private
        ' field after the button has opened it.
        TestHost.Click(h.Tree.tsbFmsProject)
        Return CType(TestHost.Field(h.Tree, "m_FMSEditWindows"), FfmsProjekt)
    End Function

    ''' <summary>
    ''' Depth-first over the editor tree, returning the first node with that text or Nothing. A
    ''' matching node that is not an fmsNode makes the cast fail.
    ''' </summary>
    Private Shared Function EditorNode(editor As FfmsProjekt, text As String, Optional nodes As TreeNodeCollection = Nothing) As fmsNode
        For Each n As TreeNode In If(nodes, editor.trv1.Nodes)
            If n.Text = text Then Return CType(n, fmsNode)
            Dim c = EditorNode(editor, text, n.Nodes)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    ''' <summary>Right-clicks the node (which picks it for the menu) and clicks the menu entry.</summary>
    Private Shared Sub MenuOn(editor As FfmsProjekt, node As TreeNode, item As ToolStripMenuItem)
        ' A right-button click through the private handler makes the node the menu's target. The
        ' menu is closed before the entry's own click is performed.
        TestHost.CallPrivate(editor, "trv_cms_einblenden", editor.trv1, New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
        editor.cms.Close()
        item.PerformClick()
    End Sub

    ''' <summary>Answers the next FAddEintrag with the given action and saves it.</summary>
    Private Shared Sub OnAddDialog(h As TestHost, fill As Action(Of FAddEintrag))
        ' Forms other than FAddEintrag are passed over with False. For the add dialog, the fill
        ' action runs before Save.
        h.OnDialog = Function(f)
                         Dim add = TryCast(f, FAddEintrag)
                         If add Is Nothing Then Return False
                         fill(add)
                         add.cmdSave.PerformClick()
                         ' The result is whether the dialog is still visible after Save was
                         ' clicked.
                         Return add.Visible
                     End Function
    End Sub

    Private Shared Function Row(h As TestHost, rkvKey As String) As DataRow
        ' Returns Nothing when no row has the key, so callers can assert that an entry is absent.
        Dim dt = h.Sql("SELECT * FROM fmsProject WHERE RKV_KEY='" & rkvKey & "'")
        Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
    End Function

    ''' <summary>
    ''' Opening the editor disables its toolbar button until the editor closes. The editor tree
    ''' shows class icons, selection fills the property grid, and plans without a file are marked
    ''' red.
    ''' </summary>
    <Fact>
    Public Sub EditorOpensWithTreePropertiesAndMarksMissingPlans()
        Using h As New TestHost
            TreeTests.Sample(h)
            h.Start()
            Dim editor = OpenEditor(h)
            Assert.True(editor.Visible)
            ' The button stays disabled while the editor is open, so the editor window cannot be
            ' opened twice through it.
            Assert.False(h.Tree.tsbFmsProject.Enabled)
            Dim root = editor.trv1.Nodes(0)
            ' The editor's top node is 'Projektstamm' with image 'land'. Organisation nodes use
            ' 'lieg_ix'.
            Assert.Equal({"Projektstamm", "land"}, {root.Text, root.ImageKey})
            Assert.Equal("lieg_ix", EditorNode(editor, "Organisation").ImageKey)
            Dim haus = EditorNode(editor, "Haus")
            editor.trv1.SelectedNode = haus
            ' Selecting a node puts a TreeProperties for it into the grid, which shows the node's
            ' key.
            Assert.Equal("123456-001", CType(editor.pgProperty.SelectedObject, TreeProperties).RKVID)
            haus.Expand()
            ' OG is red and EG is not, because in the sample only EG has a plan file.
            Assert.Equal(Color.Red, EditorNode(editor, "OG").BackColor)
            Assert.NotEqual(Color.Red, EditorNode(editor, "EG").BackColor)
            editor.Close()
            Assert.True(h.Tree.tsbFmsProject.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Editing through the grid writes the NAME column at once. An empty name is refused, and both
    ''' the object and the grid row go back to the last valid name.
    ''' </summary>
    <Fact>
    Public Sub PropertyGridWritesTheRowAndRestoresOnFailure()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            Dim editor = OpenEditor(h)
            editor.trv1.SelectedNode = EditorNode(editor, "EG")
            Dim prop = CType(editor.pgProperty.SelectedObject, TreeProperties)
            ' EG's key is 123456-001-010, so the new name is checked in that row.
            SetInGrid(editor.pgProperty, "Name", "Erdgeschoss")
            Assert.Equal("Erdgeschoss", Row(h, "123456-001-010")("NAME"))
            ' an empty name is refused and the grid shows the old one again
            Dim entry = SetInGrid(editor.pgProperty, "Name", "")
            Assert.Equal("Erdgeschoss", prop.Name)
            ' The grid entry's Value is read back as well as the object, to show the grid row
            ' itself was refreshed.
            Assert.Equal("Erdgeschoss", entry.Value)
            Assert.Equal("Erdgeschoss", Row(h, "123456-001-010")("NAME"))
        End Using
    End Sub

    ''' <summary>
    ''' Adding under the object Haus offers four plan classes and proposes a key. With a count and
    ''' 10-steps it creates a batch of floors, which are written to the table and shown in the
    ''' editor.
    ''' </summary>
    <Fact>
    Public Sub AddOffersAllowedClassesAndCreatesFloorBatch()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            Dim editor = OpenEditor(h)
            Dim classes As String() = Nothing
            Dim proposed As String = Nothing
            OnAddDialog(h, Sub(f)
                               ' The offered classes and the proposed key are captured before the
                               ' fields are overwritten.
                               classes = f.cmbClassId.Items.Cast(Of ComboItem).Select(Function(c) c.Value).ToArray()
                               proposed = f.cmbRKVId.Text
                               ' Start 100, count 3 and 10-steps give the keys 100, 110 and 120.
                               ' Their names are EG, 1. OG ((110-100)/10=1) and 2. OG
                               ' ((120-100)/10=2).
                               f.cmbRKVId.Text = "123456-001-100"
                               f.numAnz.Value = 3
                               f.chk10erSchritte.Checked = True
                           End Sub)
            MenuOn(editor, EditorNode(editor, "Haus"), editor.cmsAdd)
            Assert.Equal({"Geschossplan", "Ansicht", "Aussenanlageplan", "Schnitt"}, classes)
            Assert.Equal("123456-001-097", proposed)
            ' Each of the three rows is checked by name, looked up by its generated key.
            Assert.Equal({"EG", "1. OG", "2. OG"}, {"100", "110", "120"}.Select(Function(n) CStr(Row(h, "123456-001-" & n)("NAME"))).ToArray())
            Assert.NotNull(EditorNode(editor, "2. OG", EditorNode(editor, "Haus").Nodes))
        End Using
    End Sub

    ''' <summary>
    ''' Two views added under the property create their group node 123456-A00 'Ansichten' once and
    ''' place both views in it. A key that already exists is refused with a message.
    ''' </summary>
    <Fact>
    Public Sub AddCreatesGroupNodesAndRefusesExistingKeys()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            Dim editor = OpenEditor(h)
            ' The dialog is answered once for each key; on the second pass the group already
            ' exists and must be reused.
            For Each key In {"123456-ANO", "123456-ASS"}
                OnAddDialog(h, Sub(f)
                                   f.cmbClassId.SelectedIndex = f.cmbClassId.Items.Cast(Of ComboItem).ToList().FindIndex(Function(c) c.Value = "Ansicht")
                                   f.cmbRKVId.Text = key
                                   f.cmbName.Text = "Ansicht " & key
                               End Sub)
                MenuOn(editor, EditorNode(editor, "Musterhaus"), editor.cmsAdd)
            Next
            ' The group key replaces the view letters with A00, so ANO and ASS both fall under
            ' 123456-A00.
            Dim group = Row(h, "123456-A00")
            Assert.Equal("Ansichten", group("NAME"))
            Assert.Equal(2, h.Sql("SELECT * FROM fmsProject WHERE PARENTID=" & CInt(group("ID"))).Rows.Count)
            Assert.Equal(2, EditorNode(editor, "Ansichten").Nodes.Count)

            ' '123456-001' is Haus's key, so this entry has to be refused with no row written.
            OnAddDialog(h, Sub(f)
                               f.cmbClassId.SelectedIndex = 0
                               f.cmbRKVId.Text = "123456-001"
                               f.cmbName.Text = "Doppelt"
                           End Sub)
            MenuOn(editor, EditorNode(editor, "Musterhaus"), editor.cmsAdd)
            Assert.Contains("RKV-Id bereits vorhanden!", h.Messages)
            Assert.Equal(0, h.Sql("SELECT * FROM fmsProject WHERE NAME='Doppelt'").Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Editing opens the dialog filled with the node's current name, key and class. The new node
    ''' takes the old one's place and keeps its children, and a general plan keeps its class.
    ''' </summary>
    <Fact>
    Public Sub EditReplacesTheNodeInPlaceWithItsChildren()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            Dim editor = OpenEditor(h)
            Dim shown As String = Nothing
            OnAddDialog(h, Sub(f)
                               ' The fields are read as name|key|class before the name is changed,
                               ' to check what the dialog is filled with.
                               shown = f.cmbName.Text & "|" & f.cmbRKVId.Text & "|" & f.cmbClassId.Text
                               f.cmbName.Text = "Hauptgebäude"
                           End Sub)
            MenuOn(editor, EditorNode(editor, "Haus"), editor.cmsEdit)
            Assert.Equal("Haus|123456-001|Objekt", shown)
            Assert.Equal("Hauptgebäude", Row(h, "123456-001")("NAME"))
            Dim node = EditorNode(editor, "Hauptgebäude")
            ' The replaced node keeps Haus's two children and stays at index 0.
            Assert.Equal(2, node.Nodes.Count)
            Assert.Equal(0, node.Index)
            ' a general plan stays a general plan
            h.AddNode("Lageplan", h.AddNode("Pläne", ids("lieg"), 14, "123456-P00"), 15, "123456-P01")
            ' The private loadtree rereads the editor tree, so the rows added after opening appear
            ' in it.
            TestHost.CallPrivate(editor, "loadtree")
            OnAddDialog(h, Sub(f) f.cmbName.Text = "Lageplan neu")
            MenuOn(editor, EditorNode(editor, "Lageplan"), editor.cmsEdit)
            Assert.Equal({"Lageplan neu", "15"}, {CStr(Row(h, "123456-P01")("NAME")), CStr(Row(h, "123456-P01")("CLASSID"))})
        End Using
    End Sub

    ''' <summary>
    ''' Covers the two delete entries: 'delete all' on Haus removes only the children, while delete
    ''' on Organisation removes the node and its whole subtree. Both also remove the ixxtab rows
    ''' that point at the removed nodes.
    ''' </summary>
    <Fact>
    Public Sub DeleteRemovesSubtreeOrOnlyChildren()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' Two ixxtab rows point at EG and at Organisation through their second column.
            h.Sql("INSERT INTO ixxtab VALUES (4, " & ids("eg") & ", 1), (4, " & ids("org") & ", 1)")
            h.Start()
            Dim editor = OpenEditor(h)
            editor.trv1.SelectedNode = EditorNode(editor, "Haus")
            ' Haus's own row stays, but EG's row and the ixxtab row that pointed at EG are gone.
            MenuOn(editor, EditorNode(editor, "Haus"), editor.cmsAlleloeschen)
            Assert.Equal(0, EditorNode(editor, "Haus").Nodes.Count)
            Assert.NotNull(Row(h, "123456-001"))
            Assert.Null(Row(h, "123456-001-010"))
            Assert.Equal(1, h.Sql("SELECT * FROM ixxtab").Rows.Count)

            ' Deleting Organisation takes the property and all rows below it. The one remaining
            ' fmsProject row is the one outside that subtree.
            editor.trv1.SelectedNode = EditorNode(editor, "Organisation")
            MenuOn(editor, EditorNode(editor, "Organisation"), editor.cmsDel)
            Assert.Null(EditorNode(editor, "Organisation"))
            ' Organisation's ixxtab row goes with it, leaving the table empty.
            Assert.Equal(1, h.Sql("SELECT * FROM fmsProject").Rows.Count)
            Assert.Equal(0, h.Sql("SELECT * FROM ixxtab").Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Dragging in the editor moves a property under another organisation, reorders plans among
    ''' their siblings, and refuses drops onto the node itself, onto its own child, or with a kind
    ''' of node that may not move.
    ''' </summary>
    <Fact>
    Public Sub DragMovesPropertiesAndReordersSiblings()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' AddNode takes name, parent ID, class ID and key, and returns the new ID. Here Region
            ' is a class-30 group under ID 1.
            Dim org2 = h.AddNode("Region", 1, 30, "ORG2")
            h.Start()
            Dim editor = OpenEditor(h)
            ' The drop passes zero coordinates; the target is made the selected node instead.
            Dim drop = Sub(dragged As TreeNode, target As TreeNode)
                           editor.trv1.SelectedNode = target
                           editor.trv1_DragDrop(editor.trv1, New DragEventArgs(New DataObject(dragged), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                       End Sub
            ' Moving Musterhaus under Region updates PARENTID in the table and moves the node in
            ' the editor.
            drop(EditorNode(editor, "Musterhaus"), EditorNode(editor, "Region"))
            Assert.Equal(org2, CInt(Row(h, "123456")("PARENTID")))
            Assert.Same(EditorNode(editor, "Region"), EditorNode(editor, "Musterhaus").Parent)

            ' Dropping OG onto its sibling EG puts OG first. NAMESORT is then rewritten in sibling
            ' order as A and B.
            drop(EditorNode(editor, "OG"), EditorNode(editor, "EG"))
            Assert.Equal({"OG", "EG"}, EditorNode(editor, "Haus").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            ' The keys are listed in the order OG, EG, so A belongs to OG and B to EG.
            Assert.Equal({"A", "B"}, {"123456-001-020", "123456-001-010"}.Select(Function(k) CStr(Row(h, k)("NAMESORT"))).ToArray())

            ' a node is never dropped onto its own child, however often the cursor moves over it
            editor.trv1.ExpandAll()
            For i As Integer = 1 To 2
                ' The cursor point is EG's bounds plus 2, turned into screen coordinates as
                ' DragEventArgs expects.
                Dim p = editor.trv1.PointToScreen(New Point(EditorNode(editor, "EG").Bounds.X + 2, EditorNode(editor, "EG").Bounds.Y + 2))
                ' The effect starts as None and only Move is allowed. The handler must leave it at
                ' None while Haus is over its child EG.
                Dim over As New DragEventArgs(New DataObject(EditorNode(editor, "Haus")), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.None)
                editor.trv1_DragOver(editor.trv1, over)
                Assert.Equal(DragDropEffects.None, over.Effect)
            Next

            ' Dropping Region onto itself must not remove it from the tree.
            drop(EditorNode(editor, "Region"), EditorNode(editor, "Region"))
            Assert.NotNull(EditorNode(editor, "Region"))

            ' EG is a plan, and dragging it under an organisation group is refused with this
            ' message.
            drop(EditorNode(editor, "EG"), EditorNode(editor, "Region"))
            Assert.Contains("Es dürfen nur Liegenschaften oder Organisationgruppen verschoben werden," & vbNewLine & "bzw. darf nur zu Liegenschaften oder Organisationseinheiten verschoben werden", h.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' With 28 siblings, NAMESORT runs out of single letters: positions 1 to 25 get A to Y, the
    ''' 26th gets Z, and the 27th and 28th get ZA and ZB. Ordering by the text thus still matches
    ''' the order of the siblings.
    ''' </summary>
    <Fact>
    Public Sub NameSortLettersContinueWithZPrefix()
        Using h As New TestHost
            ' Builds property 123456 (class 2) under ID 1 with one object 123456-001 (class 3),
            ' which gets 28 children.
            Dim org = h.AddNode("Bau", h.AddNode("Lieg", 1, 2, "123456"), 3, "123456-001")
            ' The names and keys K01 to K28 have two digits, so they sort in their creation order.
            For i = 1 To 28
                h.AddNode("K" & i.ToString("00"), org, 4, "K" & i.ToString("00"))
            Next
            h.Start()
            Dim editor = OpenEditor(h)
            ' Dropping K02 onto K01 places K02 first, so K01 gets B.
            editor.trv1.SelectedNode = EditorNode(editor, "K01")
            editor.trv1_DragDrop(editor.trv1, New DragEventArgs(New DataObject(EditorNode(editor, "K02")), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
            Dim sorts = h.Sql("SELECT NAMESORT FROM fmsProject WHERE PARENTID=" & org & " ORDER BY NAMESORT").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
            Assert.Equal({"A", "B"}, sorts.Take(2).ToArray())
            ' Skip(25) leaves the last three of the 28 values.
            Assert.Equal({"Z", "ZA", "ZB"}, sorts.Skip(25).ToArray())
            Assert.Equal("B", CStr(Row(h, "K01")("NAMESORT")))
        End Using
    End Sub

    ''' <summary>
    ''' 'Add plans' reads the file names in the property's BESTANDSPLAENE folder and files each plan
    ''' under the node its key points to. It creates group nodes where needed, and skips keys
    ''' already present or belonging to another property.
    ''' </summary>
    <Fact>
    Public Sub AddPlansReadsTheStockPlanFolderByFileName()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' Underscored names, view, section and total floor plan keys, an existing key, another
            ' property's key and a short name are all placed in the same folder.
            For Each f In {"123456-000", "123456_001_110", "123456-ANO", "123456-S11", "123456-001-GES", "123456-001-010", "654321-001-100", "kurz"}
                h.MakeFile("123456_Musterhaus/PLANARCHIV/BESTANDSPLAENE/" & f & ".dwf")
            Next
            h.Start()
            Dim editor = OpenEditor(h)
            editor.trv1.SelectedNode = EditorNode(editor, "Musterhaus")
            MenuOn(editor, EditorNode(editor, "Musterhaus"), editor.tsmiAddPlaene)
            Assert.Contains("Pläne wurden hinzugefügt.", h.Messages)
            ' A key with 000 after the property number goes directly under the property.
            Assert.Equal(ids("lieg"), CInt(Row(h, "123456-000")("PARENTID")))
            ' The underscores in 123456_001_110 are read like dashes. The floor name counts single
            ' steps here: 110-100 = 10 gives '10. OG'.
            Assert.Equal({"10. OG", CStr(ids("obj"))}, {CStr(Row(h, "123456-001-110")("NAME")), CStr(Row(h, "123456-001-110")("PARENTID"))})
            ' View and section keys go into their groups A00 and S00. Floor-plan totals go into
            ' 123456-GES, which holds the object-level key 123456-001-GES.
            Assert.Equal(CInt(Row(h, "123456-A00")("ID")), CInt(Row(h, "123456-ANO")("PARENTID")))
            Assert.Equal(CInt(Row(h, "123456-S00")("ID")), CInt(Row(h, "123456-S11")("PARENTID")))
            Assert.Equal(CInt(Row(h, "123456-GES")("ID")), CInt(Row(h, "123456-001-GES")("PARENTID")))
            ' The file for EG's existing key adds no second row.
            Assert.Equal(1, h.Sql("SELECT * FROM fmsProject WHERE RKV_KEY='123456-001-010'").Rows.Count)
            ' A file named after another property's key is left out.
            Assert.Null(Row(h, "654321-001-100"))
            Assert.NotNull(EditorNode(editor, "10. OG"))
        End Using
    End Sub

    ''' <summary>
    ''' Lists only properties that are not yet in the tree and not given up. Dropping one onto the
    ''' main tree creates its row, its objects from T_OBJEKT, and its folder with four plan
    ''' subfolders, and a refresh lists the remaining ones.
    ''' </summary>
    <Fact>
    Public Sub UnusedPropertyDroppedOnTreeGetsFolderObjectsAndPlans()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' Altbau (777000) already sits in the tree, two organisation levels under a new
            ' Region, and has a folder of its own.
            h.AddNode("Altbau", h.AddNode("Bezirk", h.AddNode("Region", 1, 30, "ORG2"), 30, "ORG3"), 2, "777000")
            h.MakeFile("777000_Altbau/a.txt")
            ' 654321 is owned by 'BUND'; 777777 has owner 'AUFGELASSEN' and should not be offered.
            h.Sql("INSERT INTO T_LIEGENSCHAFT (LIEGID, Wirtschaftskoerper, Strasse, Hausnr, PLZ, Ort, Eigentuemer) VALUES ('654321', 'Haus Müller-Str', 'Gasse', '2', '8010', 'Graz', 'BUND'), ('777777', 'Alt', '', '', '', '', 'AUFGELASSEN')")
            h.Sql("INSERT INTO T_OBJEKT (LIEGID, OBJID, BEZ) VALUES ('654321', '001', 'Werkstatt')")
            h.Start()
            Dim editor = OpenEditor(h)
            editor.TabControl1.SelectedTab = editor.TabPage2
            Dim lieg = CType(editor.dgvLig.DataSource, DataTable)
            ' Only 654321 is listed: 123456 and 777000 are already in the tree, and 777777 is
            ' filtered out by its owner.
            Assert.Equal({"654321"}, lieg.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("LIEGID"))).ToArray())
            ' The address joins street, number, postcode and town with single spaces.
            Assert.Equal("Gasse 2 8010 Graz", lieg.Rows(0)("adresse"))

            ' The add dialog that opens on the drop is saved unchanged.
            OnAddDialog(h, Sub(f) Return)
            Dim target = h.FindNode("Organisation")
            Dim p = h.TreeView.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
            ' A DataRow from the list is dropped onto the main tree at Organisation's screen
            ' point, through the tree's private drop handler.
            TestHost.CallPrivate(h.Tree, "trvFMS_DragDrop", h.TreeView, New DragEventArgs(New DataObject(lieg.Rows(0)), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal(ids("org"), CInt(Row(h, "654321")("PARENTID")))
            ' Object '001' from T_OBJEKT is created under the new property with key 654321-001.
            Assert.Equal(CInt(Row(h, "654321")("ID")), CInt(Row(h, "654321-001")("PARENTID")))
            ' The folder is the key plus the name, with 'ü' written as 'ue' and the space and
            ' hyphen as underscores: 'Haus Müller-Str' gives '654321_Haus_Mueller_Str'.
            Dim folder = Path.Combine(h.Root, "654321_Haus_Mueller_Str")
            Assert.Equal({"BESTANDSPLAENE", "BRANDSCHUTZPLAENE", "PROJEKTSPLAENE", "SCANPLAENE"}, Directory.GetDirectories(Path.Combine(folder, "PLANARCHIV")).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray())
            Assert.NotNull(EditorNode(editor, "Haus Müller-Str"))
            ' the refreshed list leaves out the property now in the tree and shows a new one
            h.Sql("INSERT INTO T_LIEGENSCHAFT (LIEGID, Wirtschaftskoerper, Eigentuemer) VALUES ('888888', 'Neubau', 'BUND')")
            editor.bRefresh.PerformClick()
            ' After refreshing, 654321 is gone from the list and the new 888888 is shown.
            Assert.Equal({"888888"}, CType(editor.dgvLig.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("LIEGID"))).ToArray())
            ' under a group whose children are groups the folder goes to the property root too
            target = h.FindNode("Region")
            p = h.TreeView.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
            TestHost.CallPrivate(h.Tree, "trvFMS_DragDrop", h.TreeView, New DragEventArgs(New DataObject(CType(editor.dgvLig.DataSource, DataTable).Rows(0)), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            ' The new folder is created under the root as '888888_Neubau', and no message is
            ' shown.
            Assert.True(Directory.Exists(Path.Combine(h.Root, "888888_Neubau", "PLANARCHIV")))
            Assert.Empty(h.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Checks the key rules of the dialog's validating handler for each class. A handler that
    ''' cancels the event refuses the key.
    ''' </summary>
    <Fact>
    Public Sub RkvIdValidationPerClass()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' The dialog is built without being shown: dataset, parent node ID (here the property)
            ' and mode.
            Dim f As New FAddEintrag(h.Ds, ids("lieg"), ModeEnum.neu)
            Dim check = Function(cls As String, key As String) As Boolean
                            f.cmbClassId.SelectedIndex = f.cmbClassId.Items.Cast(Of ComboItem).ToList().FindIndex(Function(c) c.Value = cls)
                            f.cmbRKVId.Text = key
                            Dim e As New CancelEventArgs
                            ' The private Validating handler is called directly, and e.Cancel
                            ' reports whether the key was refused.
                            TestHost.CallPrivate(f, "cmbRKVId_Validating", f.cmbRKVId, e)
                            Return Not e.Cancel
                        End Function
            ' A view key has the view letters in place of a floor, under the property or under an
            ' object. The group key A00 itself is refused.
            Assert.True(check("Ansicht", "123456-ANO"))
            Assert.True(check("Ansicht", "123456-001-ANO"))
            Assert.False(check("Ansicht", "123456-A00"))
            Assert.False(check("Schnitt", "123456-S00"))
            Assert.True(check("Schnitt", "123456-001-S11"))
            ' A total floor plan needs three parts such as 123456-000-GES; the two-part group key
            ' is refused.
            Assert.True(check("Gesamte_Grundrisse", "123456-000-GES"))
            Assert.False(check("Gesamte_Grundrisse", "123456-GES"))
            ' An outdoor plan needs the three-part key ending in 000, and an object needs exactly
            ' two parts.
            Assert.True(check("Aussenanlageplan", "123456-001-000"))
            Assert.False(check("Aussenanlageplan", "123456-001"))
            Assert.True(check("Objekt", "123456-001"))
            Assert.False(check("Objekt", "123456"))
            ' Under the organisation node, class index 0 refuses the five-digit key '12345' and
            ' sets an error text on the key box.
            Dim g As New FAddEintrag(h.Ds, ids("org"), ModeEnum.neu)
            g.cmbClassId.SelectedIndex = 0
            g.cmbRKVId.Text = "12345"
            Dim ev As New CancelEventArgs
            TestHost.CallPrivate(g, "cmbRKVId_Validating", g.cmbRKVId, ev)
            Assert.True(ev.Cancel)
            Assert.StartsWith("Die angegebene RKV-Id ist leider nicht gültig!", g.errPro.GetError(g.cmbRKVId))
        End Using
    End Sub

    ''' <summary>
    ''' Checks which child classes the dialog offers for each level, that a plan offers none and
    ''' cannot be saved, and which key is proposed for each parent.
    ''' </summary>
    <Fact>
    Public Sub AllowedChildClassesAndProposedKeys()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.AddNode("Zweites", ids("org"), 2, "200100")
            Dim classesOf = Function(id As Integer) As String()
                                Dim f As New FAddEintrag(h.Ds, id, ModeEnum.neu)
                                Return f.cmbClassId.Items.Cast(Of ComboItem).Select(Function(c) c.Value).ToArray()
                            End Function
            ' ID 1 is the top node; under it only organisation groups may be added.
            Assert.Equal({"Org_Knoten"}, classesOf(1))
            Assert.Equal({"Liegenschaft", "Org_Knoten"}, classesOf(ids("org")))
            Assert.Equal({"Objekt", "Aussenanlageplan", "Schnitt", "Ansicht", "Gesamte_Grundrisse", "Allgemeiner_Planknoten"}, classesOf(ids("lieg")))
            ' A plan offers no child class, and the Save button is disabled.
            Assert.Empty(classesOf(ids("eg")))
            Assert.False(New FAddEintrag(h.Ds, ids("eg"), ModeEnum.neu).cmdSave.Enabled)
            ' With 123456 and 200100 under the organisation, the proposal is 200101.
            Assert.Equal("200101", New FAddEintrag(h.Ds, ids("org"), ModeEnum.neu).cmbRKVId.Text)
            ' Under the property, whose only object is 001, the proposal is 123456-002.
            Assert.Equal("123456-002", New FAddEintrag(h.Ds, ids("lieg"), ModeEnum.neu).cmbRKVId.Text)
            Dim outdoor As New FAddEintrag(h.Ds, ids("obj"), ModeEnum.neu)
            ' Choosing the outdoor plan class switches the proposal to the object key plus '-000'.
            outdoor.cmbClassId.SelectedIndex = outdoor.cmbClassId.Items.Cast(Of ComboItem).ToList().FindIndex(Function(c) c.Value = "Aussenanlageplan")
            Assert.Equal("123456-001-000", outdoor.cmbRKVId.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The floor part of the key is measured from 100.
    ''' </summary>
    <Fact>
    Public Sub FloorNamesFromKeys()
        ' 100 is EG; 103 gives 103-100=3, '3. OG'; 097 gives 100-97=3, '3. UG'.
        Assert.Equal("EG", FAddEintrag.GeschossName("123456-001-100", False))
        Assert.Equal("3. OG", FAddEintrag.GeschossName("123456-001-103", False))
        Assert.Equal("3. UG", FAddEintrag.GeschossName("123456-001-097", False))
        ' With 10-steps the difference is divided by 10: 120 gives 20/10=2, '2. OG', and 090 gives
        ' 10/10=1, '1. UG'.
        Assert.Equal("2. OG", FAddEintrag.GeschossName("123456-001-120", True))
        Assert.Equal("1. UG", FAddEintrag.GeschossName("123456-001-090", True))
        ' A non-numeric floor part such as DG comes back as it is, and a key with no floor part
        ' gives an empty name.
        Assert.Equal("DG", FAddEintrag.GeschossName("123456-001-DG", False))
        Assert.Equal("", FAddEintrag.GeschossName("123456-001", False))
    End Sub

End Class
