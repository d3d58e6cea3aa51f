Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>The tree's own jobs: start, fill, cache, refresh, lazy folders, search, info, queries, permissions.</summary>
Public Class TreeTests

    ''' <summary>
    ''' Root, org node, property 123456 (abandoned, SapNr 1234) with its folder, building 123456-001 with
    ''' a floor plan and one whose file is missing, scan rows, a template and a GBM project folder.
    ''' </summary>
    Friend Shared Function Sample(h As TestHost, Optional owner As String = "BUND") As Dictionary(Of String, Integer)
        Dim ids As New Dictionary(Of String, Integer)
        ' Nodes are chained by parent ID: org under the root ID 1, the property (class 2) under
        ' org, the building (class 3) under it, and the floors (class 4) under the building.
        ids("org") = h.AddNode("Organisation", 1, 30, "ORG1")
        ids("lieg") = h.AddNode("Musterhaus", ids("org"), 2, "123456")
        ids("obj") = h.AddNode("Haus", ids("lieg"), 3, "123456-001")
        ' MakeFile returns the full path, which becomes the floor's DWF, so EG points at an
        ' existing file.
        ids("eg") = h.AddNode("EG", ids("obj"), 4, "123456-001-010", h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-010.dwf"))
        ' A relative name with no matching file, so OG is shown with the dwf_notfound image.
        ids("og") = h.AddNode("OG", ids("obj"), 4, "123456-001-020", "fehlt.dwf")
        h.MakeFile("123456_Musterhaus/PLANARCHIV/BESTANDSPLAENE/123456-000.dwf")
        h.MakeFile("123456_Musterhaus/PLANARCHIV/SCANPLAENE/123456-0001.pdf")
        h.MakeFile("123456_Musterhaus/PLANARCHIV/PROJEKTSPLAENE/Umbau/plan.pdf")
        h.MakeFile("123456_Musterhaus/Sonstiges/notiz.txt")
        ' Eigentuemer comes from the owner parameter; with 'AUFGELASSEN' the property's text
        ' changes, as the fill test shows.
        h.Sql("INSERT INTO T_LIEGENSCHAFT (LIEGID, Wirtschaftskoerper, SapNr, Eigentuemer) VALUES ('123456', 'Musterhaus', '1234', '" & owner & "')")
        ' Two scan rows, but only 0001 has a file on disk, giving one pdf and one dwf_notfound
        ' node under 'Grundriss'.
        h.Sql("INSERT INTO T_DWG (DWG_PRJNUMMER, DWG_NUMMER, RKV_VIEW_PLANART, RKV_VIEW_NAMESORT, EXT) VALUES ('123456', '0001', 'Grundriss', '001', 'pdf'), ('123456', '0002', 'Grundriss', '002', 'pdf')")
        h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, SORT) VALUES ('Bericht', 2, 'Report(1)', 1, 1)")
        Dim gbm = Path.Combine(h.AppData, "GBM")
        ' The folder name contains the SapNr 1234, which links it to the property under
        ' PROJEKTSARCHIV.
        Directory.CreateDirectory(Path.Combine(gbm, "Hallen", "Halle (1234)", "Plaene"))
        ' Set on the shared settings object; the host resets these settings when each test starts.
        GarlaRen.My.MySettings.Default.GBMProjRootPath = gbm
        Return ids
    End Function

    <Fact>
    Public Sub StartShowsTreeInContainer()
        Using h As New TestHost
            Sample(h)
            Dim tree = h.Start()
            ' The tree is hosted in the 'FMS Baum' container of the host window, whose own menu
            ' strip stays hidden.
            Assert.Same(h.Window.Containers("FMS Baum"), tree.ParentForm)
            Assert.False(h.Window.Containers("FMS Baum").MainMenuStrip.Visible)
            Assert.Equal("Projektstamm", h.TreeView.Nodes(0).Text)
            Assert.True(h.TreeView.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FillShowsFoldersScansArchiveAndTemplates()
        Using h As New TestHost
            Sample(h, "AUFGELASSEN")
            h.Start()
            Dim lieg = h.FindNode("Musterhaus (AUFGELASSEN)")
            Assert.NotNull(lieg)
            Assert.Equal("LINK_1", lieg.Nodes(0).ImageKey)
            Dim scans = h.FindNode("Grundriss", lieg.Nodes)
            Assert.Equal("SCANPLAENE", scans.Parent.Text)
            ' Scan nodes follow the order 0001, 0002: the existing PDF and the missing one.
            Assert.Equal({"pdf", "dwf_notfound"}, scans.Nodes.Cast(Of TreeNode).Select(Function(n) n.ImageKey).ToArray())
            Assert.Equal("dwf_notfound", h.FindNode("OG").ImageKey)
            Assert.NotNull(h.FindNode("PROJEKTSPLAENE", lieg.Nodes))
            Assert.NotNull(h.FindNode("Sonstiges", lieg.Nodes))
            Assert.Equal("Halle (1234)", h.FindNode("PROJEKTSARCHIV", lieg.Nodes).Nodes(0).Text)
            ' EG appears under the building's BESTANDSPLAENE folder, where its DWF file lies.
            Assert.Equal("EG", h.FindNode("BESTANDSPLAENE", h.FindNode("Haus").Nodes).Nodes(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub WrongRootPathShowsErrorInLabel()
        Using h As New TestHost
            ' Removing the root path before the window opens makes the tree fail its start.
            Directory.Delete(h.Root, True)
            Dim tree = h.Window
            ' The window is opened directly, because Start would wait for a finished tree and time
            ' out.
            h.Window = New RKVView.MainWindow
            h.Window.Show()
            ' The error is reported in the progress label and the tree view stays hidden.
            TestHost.WaitFor(Function() h.Tree.lblProgress.Text.Contains("Projektgrundpfad"))
            Assert.False(h.TreeView.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CacheShowsTreeAtNextStartThenRebuilds()
        Using h As New TestHost
            Sample(h)
            h.Start()
            ' The first build writes the cache file into AppData.
            Assert.True(File.Exists(Path.Combine(h.AppData, "FMSBaum", "cache.bin")))
            h.Window.Close()
            ' Added only to the database, so it can be missing from the cache but must appear
            ' after the rebuild.
            h.AddNode("Neu", 1, 30, "ORG2", h.MakeFile("neu.dwf"))
            h.Window = New RKVView.MainWindow
            h.Window.Show()
            ' The cached tree is shown first, already containing Musterhaus; the rebuild that
            ' follows adds 'Neu'.
            TestHost.WaitFor(Function() CBool(TestHost.Field(h.Tree, "m_TreeDataDeserialized")))
            Assert.True(h.FindNode("Musterhaus") IsNot Nothing, h.TreeView.Nodes.Count & ":" & String.Join(",", h.TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "/" & n.Nodes.Count)))
            TestHost.WaitFor(Function() CBool(TestHost.Field(h.Tree, "m_TreeDataBuilt")))
            Assert.True(h.FindNode("Neu") IsNot Nothing, String.Join(",", h.TreeView.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & h.Tree.lblProgress.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshRebuildsAndAbortStops()
        Using h As New TestHost
            Sample(h)
            Dim tree = h.Start()
            h.AddNode("Neu", 1, 30, "ORG2", h.MakeFile("neu.dwf"))
            TestHost.Click(tree.tsbRefreshTree)
            ' While a rebuild runs, the abort button replaces the refresh button.
            Assert.True(tree.tsbAbortTree.Available)
            TestHost.WaitFor(Function() CBool(TestHost.Field(tree, "m_TreeDataBuilt")))
            Assert.NotNull(h.FindNode("Neu"))
            Assert.True(tree.tsbRefreshTree.Available)

            ' without messages pumped, the rebuild waits at its first progress report when the abort comes
            Dim built = TestHost.Field(tree, "m_FillTreeThread")
            TestHost.Click(tree.tsbRefreshTree)
            TestHost.WaitFor(Function() TestHost.Field(tree, "m_FillTreeThread") IsNot Nothing AndAlso TestHost.Field(tree, "m_FillTreeThread") IsNot built)
            Threading.Thread.Sleep(300)
            TestHost.Click(tree.tsbAbortTree)
            TestHost.WaitFor(Function() tree.tsbRefreshTree.Available)
            ' After the abort, the label states the abort and stays visible.
            Assert.True(tree.lblProgress.Text.Contains("Abbruch"), tree.lblProgress.Text)
            Assert.True(tree.lblProgress.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExpandingFoldersLoadsTheirContentAndDocuments()
        Using h As New TestHost
            Sample(h)
            ' Category, word and document rows tie document 3 to property 123456 in the
            ' 'Sonstiges' category.
            h.Sql("INSERT INTO T_DOC_CAT VALUES (1, 'Gutachten', 'Sonstiges')")
            h.Sql("INSERT INTO T_DOC_WORDTOCAT VALUES (7, 1, 'Statik')")
            h.Sql("INSERT INTO ixDoc (ID, Path, Label, Ext, Name, RKV) VALUES (3, '/x', 'S', 'pdf', 'statik', 'RKV')")
            h.Sql("INSERT INTO T_DOC_EXT (DocID, RKV_ID, WID, AZ, CategoryID, Bezeichnung) VALUES (3, '123456', 7, 'A7', 1, 'Statik')")
            h.Sql("INSERT INTO T_DOC_BIN (DocId, Bin) VALUES (3, 'x')")
            h.Start()
            Dim lieg = h.FindNode("Musterhaus")
            Dim proj = h.FindNode("PROJEKTSPLAENE", lieg.Nodes)
            ' Folder contents are loaded only on expand, including nested folders such as Umbau.
            proj.Expand()
            Assert.Equal("Umbau", h.FindNode("plan.pdf", proj.Nodes).Parent.Text)
            Dim other = h.FindNode("Sonstiges", lieg.Nodes)
            other.Expand()
            Assert.NotNull(h.FindNode("notiz.txt", other.Nodes))
            ' Document nodes show Bezeichnung and AZ in the text and carry the document ID in Tag.
            Assert.Equal("DocID:3", h.FindNode("Statik - (A7)", other.Nodes).Tag)
            Dim gbm = h.FindNode("Halle (1234)", lieg.Nodes)
            gbm.Expand()
            Assert.Equal("Plaene", gbm.Nodes(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub SearchMarksExactMatchFirstAndClearsMarks()
        ' Marks are cleared 300 ms after a search, well within the 800 ms pumped below.
        Using h As New TestHost("RKVView.FMSTree.MarkierungRemoveTimer=300")
            Sample(h)
            Dim tree = h.Start()
            tree.tscSearch.Text = "haus"
            TestHost.CallPrivate(tree, "tscSearch_KeyDown", tree.tscSearch, New KeyEventArgs(Keys.Enter))
            ' "haus" is contained in both names, but the exact match Haus is selected and marked;
            ' Musterhaus stays unmarked.
            Assert.Equal("Haus", h.TreeView.SelectedNode.Text)
            Assert.Equal(Color.LightGreen, h.FindNode("Haus").BackColor)
            Assert.NotEqual(Color.LightGreen, h.FindNode("Musterhaus").BackColor)
            TestHost.Pump(800)
            Assert.NotEqual(Color.LightGreen, h.FindNode("Haus").BackColor)

            tree.tscSearch.Text = "muster"
            ' The toolbar button searches too; "muster" matches only Musterhaus.
            TestHost.Click(tree.tsbSearch)
            Assert.Equal("Musterhaus", h.TreeView.SelectedNode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub InfoListsCountsAndOptionsSaveSettings()
        Using h As New TestHost
            Sample(h)
            Dim tree = h.Start()
            Dim items As New Dictionary(Of String, String)
            ' FInfo is read and then closed by the host; FOptions is closed by its own OK, so it
            ' returns False.
            h.OnDialog = Function(f)
                             If TypeOf f Is GarlaRen.FInfo Then
                                 For Each it As ListViewItem In CType(f, GarlaRen.FInfo).lvInfo.Items
                                     items(it.Text) = it.SubItems(1).Text
                                 Next
                                 Return True
                             End If
                             If TypeOf f Is GarlaRen.FOptions Then
                                 GarlaRen.My.MySettings.Default.ExcludeFolder = "Test;"
                                 CType(f, GarlaRen.FOptions).cmdOK.PerformClick()
                             End If
                             Return False
                         End Function
            TestHost.Click(tree.tsbInfo)
            Assert.Equal("6", items("Elemente"))
            ' Two scan plans, matching the two T_DWG rows from Sample.
            Assert.Equal("2", items("Scanpläne"))
            TestHost.Click(tree.tspConfig)
            ' Reload reads back the saved settings, proving that OK stored them.
            GarlaRen.My.MySettings.Default.Reload()
            Assert.Equal("Test;", GarlaRen.My.MySettings.Default.ExcludeFolder)
            Assert.Equal("DRARALIO_SQLServer", GarlaRen.My.MySettings.Default.DRARALIO_SqlServer)
            ' a fresh profile: no saved settings yet
            For Each f In Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", SearchOption.AllDirectories).Where(Function(x) x.Contains("GarlaRen"))
                File.Delete(f)
            Next
            GarlaRen.My.MySettings.Default.Reload()
            TestHost.Click(tree.tsbFavoriten)
            GarlaRen.My.MySettings.Default.Reload()
            ' The favourites button saves the settings, including the default scan table T_DWG.
            Assert.Equal("T_DWG", GarlaRen.My.MySettings.Default.ScanTab)
            GarlaRen.My.MySettings.Default.ExcludeFolder = ""
            ' Settings persist outside the temporary AppData, so the exclusion is cleared and
            ' saved again for later tests.
            GarlaRen.My.MySettings.Default.Save()
        End Using
    End Sub

    <Fact>
    Public Sub PlansNotFoundButtonMarksMissingPlans()
        Using h As New TestHost
            Sample(h)
            Dim tree = h.Start()
            Assert.False(tree.tsbFindAllPlansNotFound.Available)
            ' Double-clicking the toolbar reveals the hidden button.
            TestHost.CallPrivate(tree, "toolTree_MouseDoubleClick", tree.toolTree, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
            Assert.True(tree.tsbFindAllPlansNotFound.Available)
            TestHost.Click(tree.tsbFindAllPlansNotFound)
            ' Only OG, whose DWF file is missing, is marked in coral.
            Assert.Equal(Color.LightCoral, h.FindNode("OG").BackColor)
            Assert.NotEqual(Color.LightCoral, h.FindNode("EG").BackColor)
            Assert.StartsWith("Anzahl der Knoten im Baum: ", tree.tsbFindAllPlansNotFound.ToolTipText)
        End Using
    End Sub

    <Fact>
    Public Sub QueryInformationAnswersFromTheTree()
        Using h As New TestHost
            Dim ids = Sample(h)
            h.Start()
            ' Each query goes through the host's plug-in manager, addressed to the 'FMS Baum'
            ' plug-in.
            Dim q = Function(key As String) h.Window.Manager.QueryInformation(key, "FMS Baum", "test")
            Dim eg As String = Path.Combine(h.Root, "123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-010.dwf")
            Assert.Equal("EG", q("dwf:" & eg))
            Assert.Equal(ids("eg"), CType(q("dwf_node:" & eg), cFMSTreeNode).ID)
            Assert.Equal(ids("eg"), CType(q("dwf_fullpath:" & eg), cFMSTreeNode).ID)
            ' rkvid answers the other way round, from key to full DWF path.
            Assert.Equal(eg, q("rkvid:123456-001-010"))
            Assert.Equal(3, CType(q("liegid:123456"), List(Of cFMSTreeNode)).Count)
            Assert.EndsWith("123456_Musterhaus", CStr(q("liegpath:123456")))
            ' A bare key is answered like liegpath.
            Assert.EndsWith("123456_Musterhaus", CStr(q("123456")))
            ' An unknown property key yields Nothing.
            Assert.Null(q("liegpath:999999"))
            Assert.Equal("Projektstamm", CType(q("nodes"), ArrayList).Cast(Of TreeNode).First().Text)
        End Using
    End Sub

    <Fact>
    Public Sub GroupLevelAbove100LeavesOutUnreadableRows()
        ' A group level of 150 together with a read denial for 123456-001 hides the building node.
        Using h As New TestHost("RKVView.Security.GroupLevel=150" & vbLf & "RKVView.Security.FMSBaum.123456-001.AllowRead=False")
            Sample(h)
            Dim tree = h.Start()
            Assert.Null(h.FindNode("Haus"))
            Assert.NotNull(h.FindNode("Musterhaus"))
            Assert.True(tree.tsbFmsProject.Available)
            ' At this level the template and folder-check buttons are unavailable, while the
            ' project button stays available.
            Assert.False(tree.tsbVorlagen.Available)
            Assert.False(tree.tsbOrdner.Available)
        End Using
    End Sub

    <Fact>
    Public Sub FolderPatternsWithLengthPadTheKey()
        ' With these patterns, key 001234 must find folder 1234_Kurz and 001234-007 must find
        ' 1234_007_Bau, as the asserts on m_LiegDirs check.
        Using h As New TestHost("RKVView.FMSTree.PATTERN_LIEGID_FOLDER=####_*{4}" & vbLf & "RKVView.FMSTree.PATTERN_OBJID_FOLDER=????_###_*{8}")
            h.AddNode("Kurz", 1, 2, "001234")
            h.AddNode("Bau", 1, 3, "001234-007")
            h.MakeFile("1234_Kurz/Akte/a.txt")
            h.MakeFile("1234_007_Bau/Akte/b.txt")
            h.Start()
            Dim dirs = CType(TestHost.Field(h.Tree, "m_LiegDirs"), Dictionary(Of String, DirectoryInfo))
            Assert.Equal("1234_Kurz", dirs("001234").Name)
            Assert.Equal("1234_007_Bau", dirs("001234-007").Name)
        End Using
    End Sub

    <Fact>
    Public Sub ExcludeFoldersAndGbmExclusionApply()
        ' The pattern sonst* must also exclude the capitalised folder Sonstiges.
        Using h As New TestHost("RKVView.FMSTree.ExcludeFolders=sonst*")
            Sample(h)
            ' Shared settings, so the Finally below restores them even if an assert fails.
            GarlaRen.My.MySettings.Default.GBMProjExclude = True
            Try
                h.Start()
                Dim lieg = h.FindNode("Musterhaus")
                Assert.Null(h.FindNode("Sonstiges", lieg.Nodes))
                Assert.Null(h.FindNode("PROJEKTSARCHIV", lieg.Nodes))
            Finally
                GarlaRen.My.MySettings.Default.GBMProjExclude = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FixUpsDropEmptyNodesUnlessSwitchedOff()
        Using h As New TestHost
            ' An org node with no children, which the fix-ups drop.
            Dim org = h.AddNode("Leer", 1, 30, "ORG9")
            ' Parent 999 does not exist; with fix-ups off, this orphan shows up as the second
            ' root-level node.
            h.AddNode("Waise", 999, 30, "ORG8")
            h.Start()
            Assert.Null(h.FindNode("Leer"))
            GarlaRen.My.MySettings.Default.DoFixups = False
            Try
                ' Fix-ups are read when the tree is built, so a refresh is needed after switching
                ' them off.
                TestHost.Click(h.Tree.tsbRefreshTree)
                TestHost.WaitFor(Function() CBool(TestHost.Field(h.Tree, "m_TreeDataBuilt")))
                Assert.NotNull(h.FindNode("Leer"))
                Assert.Equal("Waise", h.TreeView.Nodes(1).Text)
            Finally
                GarlaRen.My.MySettings.Default.DoFixups = True
            End Try
        End Using
    End Sub

End Class
