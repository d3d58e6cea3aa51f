Imports GarlaRen

''' <summary>Web plans (FMSWebPlaene, FEditAdditional) and IFC models (FIfcModels, FCreateIfcProject).</summary>
Public Class WebIfcTests

    ''' <summary>
    ''' Every test here calls this before h.Start(). It builds the sample tree, gives the "eg" and
    ''' "og" nodes one web plan each, and sets the two WEB_CONFIG keys the forms read. It returns
    ''' the node ids so assertions can name rows by key.
    ''' </summary>
    Private Shared Function WebPlans(h As TestHost) As Dictionary(Of String, Integer)
        Dim ids = TreeTests.Sample(h)
        ' EG's UebDateTime (2024-05-01) is later than its CHDAT (2024-01-01), while OG's
        ' (2023-01-01) is earlier. The out-of-date filter below is expected to keep only EG, and
        ' EG's time is checked in its formatted form.
        h.Sql("INSERT INTO FMS_WEBPLAN (ID, PLAN_ID, UebDateTime, CHDAT) VALUES (" & ids("eg") & ", '11111111-1111-1111-1111-111111111111', '2024-05-01 14:30:00', '2024-01-01'), (" & ids("og") & ", '22222222-2222-2222-2222-222222222222', '2023-01-01', '2024-01-01')")
        ' RKVView_URL is the base of the plan link checked at the end of the first test and of the
        ' upload URL in the converter log. IFC_BetaEnabled is what the IFC test expects to make
        ' tsbIfcModels available.
        h.Sql("INSERT INTO WEB_CONFIG VALUES ('RKVView_URL', 'http://127.0.0.1:8080'), ('IFC_BetaEnabled', '1')")
        Return ids
    End Function

    <Fact>
    Public Sub WebPlansAreListedFilteredAndRetired()
        Using h As New TestHost
            Dim ids = WebPlans(h)
            Dim tree = h.Start()
            Dim shown As Integer = -1
            ' The hook sees the form opened by the toolbar button and reads the grid's row count
            ' while it is up. True is returned to TestHost so the call can go on.
            h.OnDialog = Function(f)
                             If TypeOf f Is FMSWebPlaene Then shown = CType(CType(f, FMSWebPlaene).dgWebPlaene.DataSource, DataTable).Rows.Count
                             Return True
                         End Function
            TestHost.Click(tree.tsbWebPlaene)
            ' Both seeded plans are listed because neither has an End_Date yet.
            Assert.Equal(2, shown)
            ' A second instance is opened directly, so its grid and checkboxes can be driven
            ' without the dialog hook.
            Using f As New FMSWebPlaene(h.Ds)
                f.Show()
                ' The checkboxes filter this DefaultView rather than the table, so view.Count
                ' shows what the filter leaves.
                Dim view = CType(f.dgWebPlaene.DataSource, DataTable).DefaultView
                Assert.Equal("Musterhaus", view(0)("Wirtschaftskoerper"))
                ' FormattedValue gives day.month.year with seconds, so the stored 2024-05-01
                ' 14:30:00 reads 01.05.2024 14:30:00.
                Assert.Equal("01.05.2024 14:30:00", f.dgWebPlaene.Rows(0).Cells("colUEBDATE").FormattedValue)
                f.cbOutofDate.Checked = True
                Assert.Equal(1, view.Count)
                Assert.Equal("EG", view(0)("Name"))
                ' Unchecking brings both rows back before one of them is retired.
                f.cbOutofDate.Checked = False
                ' the current row, retired, leaves the list at once
                f.dgWebPlaene.ClearSelection()
                f.dgWebPlaene.Rows(0).Selected = True
                ' Removing asks for confirmation, which TestHost records in h.Messages. It sets
                ' End_Date on the row instead of deleting it, as the next two asserts show.
                f.mnuWebplaeneEntfernen.PerformClick()
                Assert.Contains("Sollen die Webpläne wirklich gelöscht werden?", h.Messages)
                Assert.False(IsDBNull(h.Sql("SELECT End_Date FROM FMS_WEBPLAN WHERE ID=" & ids("eg")).Rows(0)(0)))
                Assert.Equal({"OG"}, f.dgWebPlaene.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colName").Value)).ToArray())
                ' Showing inactive plans brings the retired EG back, so both rows are in the view
                ' again.
                f.chkInaktiveWebplaene.Checked = True
                Assert.Equal(2, view.Count)
            End Using
            ' The link is RKVView_URL, then "/plan/", then the PLAN_ID stored for the og node.
            Assert.Equal("http://127.0.0.1:8080/plan/22222222-2222-2222-2222-222222222222", TORTERIO.BLL.FMFmsTree.GetWebPlanLink(h.Ds, ids("og")))
        End Using
    End Sub

    <Fact>
    Public Sub LayersAreAddedAndTheirExtentEdited()
        Using h As New TestHost
            Dim ids = WebPlans(h)
            h.Start()
            Using f As New FMSWebPlaene(h.Ds)
                f.Show()
                ' without a selected plan no layer is added, and that is said
                f.dgWebPlaene.ClearSelection()
                f.tsmiBaseMap.PerformClick()
                Assert.StartsWith("Fehler beim Hinzufügen der Daten", h.Messages.Single())
                ' Both the current cell and the selection are set on row 0 before a base map is
                ' chosen.
                f.dgWebPlaene.CurrentCell = f.dgWebPlaene.Rows(0).Cells("colRKVKEY")
                f.dgWebPlaene.Rows(0).Selected = True
                f.tsmiBaseMapSatellit.PerformClick()
                Dim layers = CType(f.dgvAdditional.DataSource, DataTable)
                ' One click on the satellite entry is expected to leave two layer rows for the
                ' plan.
                Assert.Equal(2, layers.Rows.Count)
            End Using
            ' Ordering by display name makes the choice of layer repeatable. That layer is
            ' expected to carry two parameters.
            Dim layer = h.Sql("SELECT LAYER_ID FROM FMS_WEBPLAN_LAYER ORDER BY LAYER_DISPLAYNAME").Rows(0)(0).ToString()
            Assert.Equal(2, h.Sql("SELECT * FROM FMS_WEBPLAN_LAYER_PARAM WHERE LAYER_ID='" & layer & "'").Rows.Count)
            ' The extent is 200 wide and 100 high, centred on (200, 100).
            h.Sql("UPDATE FMS_WEBPLAN_LAYER SET VIEW_LEFT=100, VIEW_BOTTOM=50, VIEW_RIGHT=300, VIEW_TOP=150 WHERE LAYER_ID='" & layer & "'")
            Using f As New FEditAdditional(h.Ds, layer)
                f.Show()
                Assert.Equal(2, f.dgAdditional.Rows.Count)
                Dim row = f.dgView.Rows(0)
                Assert.Equal(100.0, CDbl(row.Cells("colBereich").Value))
                row.Cells("colBereich").Value = 40.0
                ' CallPrivate runs the grid's private click handler with the colSave column and
                ' row 0, which is the same as clicking that row's save cell.
                TestHost.CallPrivate(f, "dgView_CellClick", f.dgView, New DataGridViewCellEventArgs(f.dgView.Columns("colSave").Index, 0))
                Dim ext = h.Sql("SELECT VIEW_LEFT, VIEW_BOTTOM, VIEW_RIGHT, VIEW_TOP FROM FMS_WEBPLAN_LAYER WHERE LAYER_ID='" & layer & "'").Rows(0)
                ' Saving keeps the centre (200, 100) and puts Bereich 40 on each side: 200±40 and
                ' 100±40 give 160, 60, 240, 140.
                Assert.Equal({160.0, 60.0, 240.0, 140.0}, ext.ItemArray.Select(Function(v) CDbl(v)).ToArray())
                ' pasted x and y become the centre, with the row's Bereich around it
                Clipboard.SetText("1000" & vbTab & "2000")
                TestHost.CallPrivate(f, "tstmiEinfuegen_Click", f, EventArgs.Empty)
                ext = h.Sql("SELECT VIEW_LEFT, VIEW_BOTTOM, VIEW_RIGHT, VIEW_TOP FROM FMS_WEBPLAN_LAYER WHERE LAYER_ID='" & layer & "'").Rows(0)
                ' The Bereich of 40 set above still holds, so the centre (1000, 2000) gives 960,
                ' 1960, 1040 and 2040.
                Assert.Equal({960.0, 1960.0, 1040.0, 2040.0}, ext.ItemArray.Select(Function(v) CDbl(v)).ToArray())
                ' an empty edge is reported, not thrown
                f.dgView.Rows(0).Cells("colVIEW_LEFT").Value = DBNull.Value
                TestHost.CallPrivate(f, "dgView_CellClick", f.dgView, New DataGridViewCellEventArgs(f.dgView.Columns("colSave").Index, 0))
                ' A predicate is used because earlier messages may still be in the list.
                Assert.Contains(h.Messages, Function(m) m.StartsWith("Fehler beim Speichern"))

                f.btnAddAdditionalParams.PerformClick()
                ' The button adds one empty parameter row to the two loaded ones.
                Assert.Equal(3, CType(f.dgAdditional.DataSource, DataTable).Rows.Count)
                Clipboard.SetText("kein Wert")
                ' Text without a tab between two numbers is rejected with a message, and the
                ' extent is left as it was.
                TestHost.CallPrivate(f, "tstmiEinfuegen_Click", f, EventArgs.Empty)
                Assert.Contains("Ungültiges Format in der Zwischenablage.", h.Messages)
                ' Clicking colDelete on row 0 removes that parameter, which brings the count back
                ' to two.
                TestHost.CallPrivate(f, "dgAdditional_CellClick", f.dgAdditional, New DataGridViewCellEventArgs(f.dgAdditional.Columns("colDelete").Index, 0))
                Assert.Equal(2, CType(f.dgAdditional.DataSource, DataTable).Rows.Count)
            End Using
            Using f As New FMSWebPlaene(h.Ds)
                f.Show()
                ' Clicking the plan's key cell loads that plan's layers into dgvAdditional.
                TestHost.CallPrivate(f, "dgWebPlaene_CellClick", f.dgWebPlaene, New DataGridViewCellEventArgs(f.dgWebPlaene.Columns("colRKVKEY").Index, 0))
                ' The row is found by LAYER_ID because the grid's order need not match the
                ' display-name order used above.
                Dim delete = New DataGridViewCellEventArgs(f.dgvAdditional.Columns("colDelete").Index, f.dgvAdditional.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("colLAYER_ID").Value.ToString() = layer).Index)
                TestHost.CallPrivate(f, "dgvAdditional_CellClick", f.dgvAdditional, delete)
                Assert.Equal(1, CType(f.dgvAdditional.DataSource, DataTable).Rows.Count)
            End Using
            ' Deleting the layer also removes its parameter rows.
            Assert.Empty(h.Sql("SELECT * FROM FMS_WEBPLAN_LAYER_PARAM WHERE LAYER_ID='" & layer & "'").Rows)
        End Using
    End Sub

    <Fact>
    Public Sub IfcProjectsAreCreatedAndNodesAssigned()
        Using h As New TestHost
            Dim ids = WebPlans(h)
            Dim tree = h.Start()
            ' This depends on IFC_BetaEnabled being '1' in the seeded config.
            Assert.True(tree.tsbIfcModels.Available)
            Using f As New FIfcModels(h.Ds)
                f.Show()
                ' Only the create-project dialog is handled here. Its fields are filled and saved
                ' from inside the hook, and every other form gets False.
                h.OnDialog = Function(d)
                                 Dim c = TryCast(d, FCreateIfcProject)
                                 If c Is Nothing Then Return False
                                 c.tbProjectName.Text = "Neubau"
                                 c.tbDescription.Text = "Halle"
                                 c.bSave.PerformClick()
                                 Return False
                             End Function
                f.bAddProject.PerformClick()
                ' The new project is expected to be the first row of the project grid.
                Assert.Equal("Neubau", CType(f.dgIfcProjects.DataSource, DataTable).Rows(0)("NAME"))
                f.dgIfcProjects.Rows(0).Selected = True
                h.OnDialog = Function(d)
                                 ' The assignment dialog is recognised by its TreeView. The hook
                                 ' checks the "Haus" node and returns True.
                                 Dim trv = d.Controls.OfType(Of TreeView).FirstOrDefault()
                                 If trv Is Nothing Then Return False
                                 ' The search is depth-first and recursive through walk, and
                                 ' returns the first node whose text is "Haus". If no node
                                 ' matches, it returns Nothing and the .Checked that follows
                                 ' throws.
                                 Dim walk As Func(Of TreeNodeCollection, TreeNode) = Function(nodes)
                                                                                         For Each n As TreeNode In nodes
                                                                                             If n.Text = "Haus" Then Return n
                                                                                             Dim c = walk(n.Nodes)
                                                                                             If c IsNot Nothing Then Return c
                                                                                         Next
                                                                                         Return Nothing
                                                                                     End Function
                                 walk(trv.Nodes).Checked = True
                                 Return True
                             End Function
                f.bAssignProjects.PerformClick()
            End Using
            ' The checked "Haus" node is the sample's "obj" id, and its link is stored in
            ' IFC_PROJECT_FMS.
            Assert.Equal(ids("obj"), CInt(h.Sql("SELECT FMS_PROJECT_ID FROM IFC_PROJECT_FMS").Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportNeedsTheConverterAndReusesTheToken()
        ' The working directory is saved because the test changes it. It is put back inside the
        ' Using block and again after it.
        Dim cwd = Environment.CurrentDirectory
        Using h As New TestHost
            WebPlans(h)
            h.Start()
            Using f As New FIfcModels(h.Ds)
                f.Show()
                ' Starting from AppData, the converter is not found and export stops with that
                ' message.
                Environment.CurrentDirectory = h.AppData
                f.bExportIFC.PerformClick()
                Assert.StartsWith("Cant Find IFC Tool", h.Messages.Single())
                ' the converter's run itself: Mono cannot enter the Windows working directory the code gives it
                Dim first = TestHost.CallPrivate(f, "GetBearerToken", h.Ds, 1)
                Assert.Equal(first, TestHost.CallPrivate(f, "GetBearerToken", h.Ds, 1))
                Assert.NotEqual(first, TestHost.CallPrivate(f, "GetBearerToken", h.Ds, 2))
                ' an expired token is not handed on
                h.Sql("INSERT INTO Web_LoginToken VALUES ('55555555-5555-5555-5555-555555555555', 3, '2020-01-01', 0)")
                Assert.NotEqual("55555555-5555-5555-5555-555555555555", TestHost.CallPrivate(f, "GetBearerToken", h.Ds, 3).ToString())
                Environment.CurrentDirectory = cwd
            End Using
            ' The four rows match one token each for 1 and 2, plus both the expired row and its
            ' replacement for 3.
            Assert.Equal(4, h.Sql("SELECT * FROM Web_LoginToken").Rows.Count)
        End Using
        Environment.CurrentDirectory = cwd
    End Sub

    <Fact>
    Public Sub AutoExportRunsTheConverter()
        Dim cwd = Environment.CurrentDirectory
        Using h As New TestHost
            WebPlans(h)
            ' One IFC project is seeded so a model can be added from the form.
            h.Sql("INSERT INTO IFC_PROJECT (IFC_PROJECT_ID, NAME) VALUES ('44444444-4444-4444-4444-444444444444', 'Neubau')")
            h.Start()
            ' The converter writes its arguments to this log, and the final assert reads it.
            Dim log = Path.Combine(h.AppData, "ifcexport.log")
            Using f As New FIfcModels(h.Ds)
                f.Show()
                ' This directory holds the converter build, so the export can find and run it.
                Environment.CurrentDirectory = Path.Combine(TestHost.Top, "stubs/RKVView/bin/Debug/net48")
                h.OnDialog = Function(d)
                                 Dim c = TryCast(d, FCreateModel)
                                 If c IsNot Nothing Then
                                     c.tbModelName.Text = "Halle"
                                     c.cbAutoExport.Checked = True
                                     ' Setting the file path directly skips the file-open dialog.
                                     c.m_SelectedFilePath = "/tmp/halle.ifc"
                                     c.bSave.PerformClick()
                                     Return False
                                 End If
                                 ' the stand-in's wait window, closed by the user once the converter has run
                                 TestHost.WaitFor(Function() File.Exists(log))
                                 Return True
                             End Function
                f.bAddModels.PerformClick()
                Environment.CurrentDirectory = cwd
            End Using
            Dim model = h.Sql("SELECT IFC_MODEL_ID FROM IFC_MODEL").Rows(0)(0).ToString()
            ' One token row is expected, created for the export.
            Dim token = h.Sql("SELECT LoginToken FROM Web_LoginToken").Rows(0)(0).ToString()
            ' The log holds the file path, the new model id, that token and the upload URL built
            ' from RKVView_URL, separated by " | ".
            Assert.Equal("/tmp/halle.ifc | " & model & " | " & token & " | http://127.0.0.1:8080/api/ifc/UploadTile", File.ReadAllText(log).Trim())
        End Using
        Environment.CurrentDirectory = cwd
    End Sub

End Class
