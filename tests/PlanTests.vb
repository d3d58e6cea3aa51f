Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.XMLStructure.XMLDocument

''' <summary>Plans, views, favourites and the tree's context menus.</summary>
Public Class PlanTests

    Private Shared Function Viewer(h As TestHost) As TORTERIO.PlugInLib.ViewRect
        Return h.Window.Manager.GetView(0)
    End Function

    ''' <summary>Expands the building's stock plan folder, which loads the plans' views and menus.</summary>
    Private Shared Function ExpandPlans(h As TestHost) As cFMSTreeNode
        Dim folder = h.FindNode("BESTANDSPLAENE", h.FindNode("Haus").Nodes)
        folder.Expand()
        Return CType(h.FindNode("EG", folder.Nodes), cFMSTreeNode)
    End Function

    ''' <summary>
    ''' Opens EG from the expanded plan folder and checks three results: EG becomes the current
    ''' drawing, EG gets the accent colour, and its stored standard view is applied. It then opens a
    ''' second plan to see EG lose the mark.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOpensPlanMarksItAndAppliesStandardView()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' EG's '$$STD$$' row uses X=10, Y=20, DX=100, DY=50. The assertion below expects Left
            ' 10, Bottom 20, Right 10+100=110 and Top 20+50=70, so DX and DY are a width and a
            ' height added to the origin.
            h.Sql("INSERT INTO fmsProjectView (NodeId, Name, `Desc`, X, Y, DX, DY) VALUES (" & ids("eg") & ", '$$STD$$', '', 10, 20, 100, 50)")
            ' UG gets a real file under the same plan folder, so that double-clicking it switches
            ' the open drawing to a path that can be told apart from EG's.
            h.AddNode("UG", ids("obj"), 4, "123456-001-005", h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-005.dwf"))
            h.Start()
            Dim eg = ExpandPlans(h)
            h.DoubleClick(eg)
            Assert.Equal(eg.DWFFile, XMLDoc.CurrentXMLDoc.DWGPath)
            Assert.Equal(TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColorBabyLight, eg.BackColor)
            ' The viewer sides are read in the order X, Y, X+DX, Y+DY, which matches the order of
            ' the stored columns.
            Assert.Equal({10.0, 20.0, 110.0, 70.0}, {Viewer(h).Left, Viewer(h).Bottom, Viewer(h).Right, Viewer(h).Top})
            Assert.Contains(eg.DWFFile, h.Window.ViewerLabel.Text)

            ' FindNode is called here without a collection to search in, which finds UG wherever
            ' it sits in the main tree.
            h.DoubleClick(h.FindNode("UG"))
            Assert.EndsWith("123456-001-005.dwf", XMLDoc.CurrentXMLDoc.DWGPath)
            ' After another plan is opened, EG is back to white, so only the most recently opened
            ' plan keeps the highlight.
            Assert.Equal(Color.White, eg.BackColor)

        End Using
    End Sub

    ''' <summary>
    ''' Covers three double-click cases: a PDF in the project plans while the property asks for PDFs
    ''' in the graphics window, a stored document with content, and the same document after its
    ''' content is deleted.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOnFilesAndDocuments()
        ' The string passed to TestHost is a property line in key=value form, so this run starts
        ' with the PDF-in-graphics-window option switched on.
        Using h As New TestHost("RKVView.FMSTree.OpenPDFImGrafikfenster=True")
            TreeTests.Sample(h)
            ' The next rows link document 3 ('statik', ext 'pdf') to property 123456 through word
            ' 7 and category 1 ('Sonstiges'). That is why a 'Statik' node appears under the
            ' 'Sonstiges' folder, and T_DOC_BIN supplies its content 'inhalt'.
            h.Sql("INSERT INTO T_DOC_CAT VALUES (1, 'Gutachten', 'Sonstiges')")
            h.Sql("INSERT INTO T_DOC_WORDTOCAT VALUES (7, 1, 'Statik')")
            h.Sql("INSERT INTO ixDoc (ID, Path, Label, Ext, Name, RKV) VALUES (3, '/x', 'S', 'pdf', 'statik', 'RKV')")
            h.Sql("INSERT INTO T_DOC_EXT (DocID, RKV_ID, WID, AZ, CategoryID, Bezeichnung) VALUES (3, '123456', 7, '', 1, 'Statik')")
            h.Sql("INSERT INTO T_DOC_BIN (DocId, Bin) VALUES (3, 'inhalt')")
            h.Start()
            Dim proj = h.FindNode("PROJEKTSPLAENE")
            proj.Expand()
            h.DoubleClick(h.FindNode("plan.pdf", proj.Nodes))
            ' Under this option the double-clicked PDF is published in the session as a link node
            ' rather than being opened as a plan.
            Dim link = CType(TORTERIO.SessionService.Get("FMSTree_SelectedNode"), cFMSTreeLinkNode)
            ' Backslashes are turned into slashes before comparing, so the expected path holds
            ' whichever separator the link expression uses.
            Assert.Equal("Verweis:" & Path.Combine(h.Root, "123456_Musterhaus/PLANARCHIV/PROJEKTSPLAENE/Umbau/plan.pdf"), link.Expression.Replace("\", "/"))

            Dim other = h.FindNode("Sonstiges")
            other.Expand()
            h.DoubleClick(h.FindNode("Statik", other.Nodes))
            ' The temp file name joins DocID, Name and Ext: 3, 'statik', 'pdf' give
            ' '3_statik.pdf'. The test waits for the shell log to name it before reading the
            ' written content.
            TestHost.WaitFor(Function() h.ShellLog.Contains("3_statik.pdf"))
            Assert.Equal("inhalt", File.ReadAllText(Path.Combine(Path.GetTempPath(), "3_statik.pdf")))

            ' With no binary row left, the refresh must rebuild the tree. Nodes are looked up
            ' again after m_TreeDataBuilt turns true, because the earlier node references belong
            ' to the old tree.
            h.Sql("DELETE FROM T_DOC_BIN")
            TestHost.Click(h.Tree.tsbRefreshTree)
            TestHost.WaitFor(Function() CBool(TestHost.Field(h.Tree, "m_TreeDataBuilt")))
            other = h.FindNode("Sonstiges")
            other.Expand()
            h.DoubleClick(h.FindNode("Statik", other.Nodes))
            ' Only this single message is expected, so the document with no content shows the
            ' message and nothing else.
            Assert.Equal({"Zu diesem Knoten ist keine Datei vorhanden."}, h.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Runs a named view through the plan's menus: the existing view is loaded, a new one is added
    ''' through the dialog, its rectangle is set and then reopened, and a view is deleted both from
    ''' the tree and from fmsProjectView.
    ''' </summary>
    <Fact>
    Public Sub NamedViewsAreAddedSetDeletedAndOpened()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' A named view row is loaded as a cFMSViewNode child of its plan, which is why
            ' eg.Nodes(0) can be cast below.
            h.Sql("INSERT INTO fmsProjectView (NodeId, Name, `Desc`, X, Y, DX, DY) VALUES (" & ids("eg") & ", 'Eingang', 'Tür', 1, 2, 3, 4)")
            Dim tree = h.Start()
            Dim eg = ExpandPlans(h)
            ' Plan nodes and view nodes carry different context menus; the add, set and delete
            ' entries used below belong to these two menus.
            Assert.Same(tree.cmnuPlanNode, eg.ContextMenuStrip)
            Dim eingang = CType(eg.Nodes(0), cFMSViewNode)
            Assert.Equal("Eingang", eingang.Text)
            Assert.Same(tree.cmnuNameView, eingang.ContextMenuStrip)

            h.TreeView.SelectedNode = eg
            ' The handler fills only the FNameViewAdd dialog. Any other form gets False back
            ' without being touched.
            h.OnDialog = Function(f)
                             Dim nv = TryCast(f, GarlaRen.FNameViewAdd)
                             If nv Is Nothing Then Return False
                             nv.txtName.Text = "Treppe"
                             nv.txtDesc.Text = "Nord"
                             nv.cmdOK.PerformClick()
                             Return False
                         End Function
            tree.mnuNVAddView.PerformClick()
            Dim treppe = CType(h.FindNode("Treppe", eg.Nodes), cFMSViewNode)
            Assert.Equal("Nord", h.Sql("SELECT `Desc` FROM fmsProjectView WHERE ID=" & treppe.Id).Rows(0)(0))

            ' SetView takes left, bottom, right, top. Storing (100, 40, 250, 120) gives X=100,
            ' Y=40, DX=250-100=150 and DY=120-40=80, as the row check below expects.
            h.Window.Manager.SetView(100, 40, 250, 120, 0)
            h.TreeView.SelectedNode = treppe
            tree.mnuNVNSetNV.PerformClick()
            Dim row = h.Sql("SELECT X, Y, DX, DY FROM fmsProjectView WHERE ID=" & treppe.Id).Rows(0)
            Assert.Equal({100.0, 40.0, 150.0, 80.0}, row.ItemArray.Select(Function(v) CDbl(v)).ToArray())

            ' The viewer is moved away first, so the double-click has to restore the stored
            ' rectangle and cannot pass just by leaving it unchanged.
            h.Window.Manager.SetView(0, 0, 1, 1, 0)
            h.DoubleClick(treppe)
            Assert.Equal(eg.DWFFile, XMLDoc.CurrentXMLDoc.DWGPath)
            ' Opening a view also opens its parent plan's file, and the stored 100, 40, 150, 80
            ' becomes sides 100, 40, 250, 120 again.
            Assert.Equal({100.0, 40.0, 250.0, 120.0}, {Viewer(h).Left, Viewer(h).Bottom, Viewer(h).Right, Viewer(h).Top})

            h.TreeView.SelectedNode = eingang
            ' Deleting removes both the tree node and the database row; the row is counted by name
            ' because the node is gone.
            tree.mnuNVNDelete.PerformClick()
            Assert.Null(h.FindNode("Eingang", eg.Nodes))
            Assert.Equal(0L, CLng(h.Sql("SELECT COUNT(*) FROM fmsProjectView WHERE Name='Eingang'").Rows(0)(0)))
        End Using
    End Sub

    ''' <summary>
    ''' Checks the three scopes of the standard view menu, which are the plan (AP), the object (OBJ)
    ''' and the property (LIEG). It also checks which nodes and favourites pick up the new
    ''' rectangle.
    ''' </summary>
    <Fact>
    Public Sub StandardViewScopesStoreTheViewerRectangle()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            Dim ug = h.AddNode("UG", ids("obj"), 4, "123456-001-005", h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-005.dwf"))
            ' This plan sits directly under the property and its file 'x.dwf' does not exist. It
            ' should only be reached by the property-wide scope.
            Dim other = h.AddNode("Nebengebäude EG", ids("lieg"), 4, "123456-002-010", "x.dwf")
            Dim tree = h.Start()
            Dim eg = ExpandPlans(h)
            ' favourites take the default view of their own node only
            For Each n In {eg, CType(h.FindNode("Haus"), TreeNode)}
                ' The data is keyed by the full type name of cFMSTreeNode, the same key a drag
                ' from the main tree would use, and it is handed straight to the private drop
                ' handler.
                TestHost.CallPrivate(tree, "trvFav_DragDrop", tree.trvFav, New DragEventArgs(New DataObject(GetType(cFMSTreeNode).FullName, n), 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link))
            Next
            Dim favs = tree.trvFav.Nodes.Cast(Of cFMSTreeNode).ToArray()
            h.TreeView.SelectedNode = eg
            ' With the viewer at (5, 6, 15, 26), the plan scope stores X=5, Y=6, DX=15-5=10 and
            ' DY=26-6=20.
            h.Window.Manager.SetView(5, 6, 15, 26, 0)
            tree.mnuNVSetSTD.DropDownItems("mnuNVStd_AP").PerformClick()
            ' The favourite for EG takes DX 10. The favourite for Haus keeps no default view, and
            ' -1 stands for Nothing in the comparison.
            Assert.Equal({10.0, -1.0}, favs.Select(Function(f) If(f.DefaultView Is Nothing, -1.0, f.DefaultView.DX)).ToArray())
            Dim std = "SELECT NodeId, X, Y, DX, DY FROM fmsProjectView WHERE Name='$$STD$$' ORDER BY NodeId"
            Assert.Equal({CDbl(ids("eg")), 5, 6, 10, 20}, h.Sql(std).Rows(0).ItemArray.Select(Function(v) CDbl(v)).ToArray())
            Assert.Equal(10.0, eg.DefaultView.DX)

            ' Setting the plan scope again rewrites EG's single '$$STD$$' row, leaving one row
            ' with DX 7 rather than a second row.
            h.Window.Manager.SetView(0, 0, 7, 8, 0)
            tree.mnuNVSetSTD.DropDownItems("mnuNVStd_AP").PerformClick()
            Assert.Equal(1, h.Sql(std).Rows.Count)
            Assert.Equal(7.0, CDbl(h.Sql(std).Rows(0)("DX")))

            ' The object scope writes a row for each plan of Haus, which here are EG, OG and UG,
            ' listed in NodeId order.
            tree.mnuNVSetSTD.DropDownItems("mnuNVStd_OBJ").PerformClick()
            Assert.Equal({ids("eg"), ids("og"), ug}, h.Sql(std).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("NodeId"))).ToArray())
            ' UG, a node that was not selected, also gets the new DefaultView in the tree, not
            ' only in the table.
            Assert.Equal(7.0, CType(h.FindNode("UG"), cFMSTreeNode).DefaultView.DX)
            Assert.Equal({7.0, -1.0}, favs.Select(Function(f) If(f.DefaultView Is Nothing, -1.0, f.DefaultView.DX)).ToArray())

            ' The property scope adds the plan directly under the property, which makes four rows:
            ' EG, OG, UG and the other plan.
            tree.mnuNVSetSTD.DropDownItems("mnuNVStd_LIEG").PerformClick()
            Assert.Equal(4, h.Sql(std).Rows.Count)
            Assert.Contains(other, h.Sql(std).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("NodeId"))))
        End Using
    End Sub

    ''' <summary>
    ''' Checks the viewer's own menu, which saves the current view into fmsProject for the plan
    ''' itself or for all plans of its object.
    ''' </summary>
    <Fact>
    Public Sub ViewerMenuSavesTheViewIntoThePlanRow()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            Dim eg = ExpandPlans(h)
            h.DoubleClick(eg)
            h.Window.Manager.SetView(100, 40, 250, 120, 0)
            ' The menu is shown and then closed before its entries are read, so its items are
            ' built by the time Items(0) is read.
            h.Window.ViewerMenu.Show(h.Window.Viewer, New Point(5, 5))
            Dim saveView = CType(h.Window.ViewerMenu.Items(0), ToolStripMenuItem)
            Assert.Equal({"plan", "lieg", "obj"}, saveView.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Name).ToArray())
            h.Window.ViewerMenu.Close()
            ' The 'plan' entry writes into EG's own fmsProject row rather than into
            ' fmsProjectView. The sides 100, 40, 250, 120 give 100, 40, 150, 80 there.
            saveView.DropDownItems("plan").PerformClick()
            Dim row = h.Sql("SELECT X, Y, DX, DY FROM fmsProject WHERE ID=" & ids("eg")).Rows(0)
            Assert.Equal({100.0, 40.0, 150.0, 80.0}, row.ItemArray.Select(Function(v) CDbl(v)).ToArray())
            Assert.Equal({"Die aktuelle Ansicht wurde im Plan gespeichert."}, h.Messages)

            ' The 'obj' entry with the viewer at (0, 0, 3, 4) also writes into OG's row, giving
            ' DX=3-0=3.
            h.Window.Manager.SetView(0, 0, 3, 4, 0)
            saveView.DropDownItems("obj").PerformClick()
            Assert.Equal(3.0, CDbl(h.Sql("SELECT DX FROM fmsProject WHERE ID=" & ids("og")).Rows(0)(0)))
        End Using
    End Sub

    ''' <summary>
    ''' Covers the favourites panel from end to end: toggling and persisting the panel, adding
    ''' favourites by drop, reordering, reloading in a new window, opening, and deleting.
    ''' </summary>
    <Fact>
    Public Sub FavouritesAreAddedReorderedSavedAndOpened()
        Using h As New TestHost
            TreeTests.Sample(h)
            Dim tree = h.Start()
            ' The toolbar button opens the favourites panel. Reload rereads the stored settings,
            ' so the True below shows the setting was saved and not only changed in memory.
            TestHost.Click(tree.tsbFavoriten)
            Assert.False(tree.splMain.Panel2Collapsed)
            GarlaRen.My.MySettings.Default.Reload()
            Assert.True(GarlaRen.My.MySettings.Default.ShowFavoriten)

            Dim eg = ExpandPlans(h)
            For Each n In {eg, CType(h.FindNode("Haus"), TreeNode)}
                ' Favourite texts are the path from the property down, joined with ' - ', e.g.
                ' 'Musterhaus - Haus - EG'.
                Dim data As New DataObject(GetType(cFMSTreeNode).FullName, n)
                TestHost.CallPrivate(tree, "trvFav_DragDrop", tree.trvFav, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link))
            Next
            Assert.Equal({"Musterhaus - Haus - EG", "Musterhaus - Haus"}, tree.trvFav.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())

            ' Dropping favourite 1 with Move inside the bounds of favourite 0 should put it first.
            Dim fav = tree.trvFav.Nodes(1)
            Dim first = tree.trvFav.Nodes(0).Bounds
            ' The point is made from the first node's bounds plus 2 and converted to the screen,
            ' since DragEventArgs carries screen coordinates.
            Dim drop = tree.trvFav.PointToScreen(New Point(first.X + 2, first.Y + 2))
            TestHost.CallPrivate(tree, "trvFav_DragDrop", tree.trvFav, New DragEventArgs(New DataObject(fav), 0, drop.X, drop.Y, DragDropEffects.Move, DragDropEffects.Move))
            Assert.Equal("Musterhaus - Haus", tree.trvFav.Nodes(0).Text)

            ' A fresh main window has to show the favourites in their new order, so the order
            ' survives closing the window.
            h.Window.Close()
            h.Window = New RKVView.MainWindow
            h.Window.Show()
            ' The new window is used only after m_TreeDataBuilt is true, because the favourites
            ' are checked against the rebuilt tree.
            TestHost.WaitFor(Function() CBool(TestHost.Field(h.Tree, "m_TreeDataBuilt")))
            tree = h.Tree
            Assert.Equal({"Musterhaus - Haus", "Musterhaus - Haus - EG"}, tree.trvFav.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())

            tree.trvFav.SelectedNode = tree.trvFav.Nodes(1)
            ' The handler name is passed because this double-click goes to the favourites tree
            ' rather than to the main tree.
            h.DoubleClick(tree.trvFav.Nodes(1), "trvFav_NodeMouseDoubleClick")
            Assert.Equal(eg.DWFFile, XMLDoc.CurrentXMLDoc.DWGPath)
            ' Mono raises the menu's ItemClicked only for a click in the shown menu, not for PerformClick
            TestHost.CallPrivate(tree, "cmnuFav_ItemClicked", tree.cmnuFav, New ToolStripItemClickedEventArgs(tree.mnuOpenFMSTree))
            ' 'Open in FMS tree' selects the favourite's node in the main tree.
            Assert.Equal("EG", h.TreeView.SelectedNode.Text)

            tree.trvFav.SelectedNode = tree.trvFav.Nodes(0)
            ' Deleting the selected favourite removes it from the list, leaving one favourite.
            TestHost.CallPrivate(tree, "cmnuFav_ItemClicked", tree.cmnuFav, New ToolStripItemClickedEventArgs(tree.mnuFavDelete))
            Assert.Equal(1, tree.trvFav.Nodes.Count)
            ' with no favourite selected the menu's entries do nothing
            tree.trvFav.SelectedNode = Nothing
            For Each item In {tree.mnuOpenFMSTree, tree.mnuFavDelete}
                TestHost.CallPrivate(tree, "cmnuFav_ItemClicked", tree.cmnuFav, New ToolStripItemClickedEventArgs(item))
            Next
            Assert.Equal(1, tree.trvFav.Nodes.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Checks the plan's history menu, which lists the snapshot folders under DWFHistorie beside
    ''' the plan and opens the chosen copy.
    ''' </summary>
    <Fact>
    Public Sub DwfHistoryMenuOpensTheSnapshot()
        Using h As New TestHost
            TreeTests.Sample(h)
            ' The two snapshot folders carry their timestamp after the underscore in one name and
            ' before it in the other, and both should be listed.
            Dim old = h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/DWFHistorie/123456_20240102103000/123456_001_010.dwf")
            h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/DWFHistorie/20240103114500_alt/123456_001_010.dwf")
            Dim tree = h.Start()
            Dim eg = ExpandPlans(h)
            h.TreeView.SelectedNode = eg
            ' The context menu is shown once so that its history entries exist, then closed before
            ' they are read.
            tree.cmnuPlanNode.Show(h.TreeView, New Point(5, 5))
            Dim hist = CType(tree.cmnuPlanNode.Items("mnuDWFHistorie"), ToolStripMenuItem)
            tree.cmnuPlanNode.Close()
            ' Only the last five characters of each entry, the time of day, are compared after
            ' sorting, so the order of the entries does not matter.
            Assert.Equal({"10:30", "11:45"}, hist.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) Strings.Right(i.Text, 5)).OrderBy(Function(t) t).ToArray())
            Dim hist0 = hist.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.EndsWith("10:30"))
            ' The entry for the first folder opens that folder's copy, not the plan in
            ' BESTANDSPLAENE.
            hist0.PerformClick()
            Assert.Equal(old, XMLDoc.CurrentXMLDoc.DWGPath)
        End Using
    End Sub

    ''' <summary>
    ''' A selected graph object whose attached node has 'Raum' = '123456-001' (Haus's key) should
    ''' add a Haus submenu to the viewer menu, listing the plans below Haus.
    ''' </summary>
    <Fact>
    Public Sub ViewerContextMenuListsTheSelectedObjectsSubtree()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Start()
            ' RKVId 'x' matches no node. The test then finds Haus only through the 'Raum' theme
            ' field of the attached node.
            Dim gbase As New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase With {.RKVId = "x"}
            Dim gnode As New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.TORTERIOGraphNode
            gnode.ThemeFieldValColl("Raum") = "123456-001"
            gbase.AttachedObjects = gnode
            XMLDoc.CurrentXMLDoc.GraphDoc.SelectedObjects.Add(gbase)
            h.Window.ViewerMenu.Show(h.Window.Viewer, New Point(5, 5))
            ' The submenu is expected as the last menu item of the viewer menu.
            Dim haus = h.Window.ViewerMenu.Items.Cast(Of ToolStripItem).OfType(Of ToolStripMenuItem).Last()
            h.Window.ViewerMenu.Close()
            Assert.Equal("Haus", haus.Text)
            Dim eg = haus.DropDownItems.Cast(Of ToolStripMenuItem).First(Function(i) i.Text = "EG")
            eg.PerformClick()
            ' Clicking EG in the submenu opens EG's plan file, whose key is 123456-001-010.
            Assert.EndsWith("123456-001-010.dwf", XMLDoc.CurrentXMLDoc.DWGPath)
        End Using
    End Sub

    ''' <summary>
    ''' Checks the session keys the tree writes and reads. Selection and double-click are published,
    ''' and a request key selects a node by its key or by a property-relative folder path.
    ''' </summary>
    <Fact>
    Public Sub SessionSelectionAndFolderRequests()
        Using h As New TestHost
            TreeTests.Sample(h)
            h.Start()
            h.TreeView.SelectedNode = h.FindNode("Musterhaus")
            ' Selecting a node in the tree stores it under 'FMSTree_SelectedNode' at once, with no
            ' double-click needed.
            Assert.Equal("Musterhaus", CType(TORTERIO.SessionService.Get("FMSTree_SelectedNode"), TreeNode).Text)
            h.DoubleClick(h.FindNode("Haus"))
            Assert.Equal("Haus", CType(TORTERIO.SessionService.Get("FMSTree_DoubleClickedNode"), TreeNode).Text)

            ' A plain key selects the node with that key, and '123456-001' is Haus.
            TORTERIO.SessionService.Set(Nothing, "LIEGUERBERSICHT_Select_FMSTree_LiegFolder", "123456-001")
            Assert.Equal("Haus", h.TreeView.SelectedNode.Text)
            ' The form 'property key;relative folder' selects the folder under that property. Here
            ' that is PLANARCHIV\SCANPLAENE under 123456, and the folder is also expanded.
            TORTERIO.SessionService.Set(Nothing, "LIEGUERBERSICHT_Select_FMSTree_LiegFolder", "123456;PLANARCHIV\SCANPLAENE")
            Assert.Equal("SCANPLAENE", h.TreeView.SelectedNode.Text)
            Assert.True(h.TreeView.SelectedNode.IsExpanded)
        End Using
    End Sub

    ''' <summary>
    ''' The explorer entry opens EG's plan folder. For OG, whose plan file cannot be resolved, it
    ''' starts nothing.
    ''' </summary>
    <Fact>
    Public Sub ExplorerOpensOnlyResolvablePaths()
        Using h As New TestHost
            TreeTests.Sample(h)
            Dim tree = h.Start()
            Assert.True(tree.tsmiOpenExplorerPlan.Available)
            Dim eg = ExpandPlans(h)
            h.TreeView.SelectedNode = eg
            ' The shell command is checked after waiting, because the log fills only after the
            ' click.
            tree.tsmiOpenExplorerPlan.PerformClick()
            TestHost.WaitFor(Function() h.ShellLog <> "")
            Assert.Equal("explorer.exe " & Path.GetDirectoryName(eg.DWFFile), h.ShellLog.Trim())
            ' OG is checked after EG, so a second shell call would show up as a second log line.
            h.TreeView.SelectedNode = h.FindNode("OG")
            tree.tsmiOpenExplorerPlan.PerformClick()
            ' Pumping for 500 ms gives a launch for OG time to happen before the lines are
            ' counted.
            TestHost.Pump(500)
            Assert.Equal(1, h.ShellLog.Trim().Split(ControlChars.Lf).Length)
        End Using
    End Sub

    ''' <summary>
    ''' Checks that the help button logs the help topic and that, with ExpandTreeTillFull on, one
    ''' tick of the expand timer opens the upper levels of the tree.
    ''' </summary>
    <Fact>
    Public Sub HelpOpensTopicAndTreeExpandsToFit()
        Using h As New TestHost("RKVView.FMSTree.ExpandTreeTillFull=True")
            TreeTests.Sample(h)
            Dim tree = h.Start()
            TestHost.Click(tree.tsbHelp)
            ' The help request is checked in log.txt under the app data folder; the exact topic
            ' path is compared as text.
            Assert.Contains("Hilfe: ms-its:hilfesystem.chm::/fms-baum.chm::/fmsbaum.htm#FMSBaumUeberschrift", File.ReadAllText(Path.Combine(h.AppData, "log.txt")))
            ' The tick handler is called directly rather than by waiting for the timer, which
            ' keeps the test independent of its interval.
            TestHost.CallPrivate(tree, "ExpandTimer_Tick", tree.ExpandTimer, EventArgs.Empty)
            Assert.True(h.FindNode("Organisation").IsExpanded)
            Assert.True(h.FindNode("Musterhaus").IsExpanded)
        End Using
    End Sub

End Class
