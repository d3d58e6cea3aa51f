Imports GarlaRen
Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>Scan plans: search, edit, import, order; plan transfer (ucSearchScanplaene, FImport, FRKVCopy).</summary>
Public Class ScanTests

    ''' <summary>
    ''' Seeds the rows the search test needs on top of the sample: a parcel that gives property
    ''' 123456 its KGNR, an object whose CAFM_BETR points at person 4711, and a third scan that
    ''' starts out inactive.
    ''' </summary>
    Private Shared Sub ScanRows(h As TestHost)
        h.Sql("INSERT INTO t_lieg_zuw_grst (LIEGID, KGNR, EZNR, GSTNR) VALUES ('123456', '61001', '77', '12/3')")
        h.Sql("INSERT INTO T_OBJEKT (LIEGID, OBJID, BEZ, CAFM_BETR) VALUES ('123456', '001', 'Haus', '4711')")
        ' This person row is what the search shows in column objcafm, asserted later as "Anna
        ' Berger".
        h.Sql("INSERT INTO T_PERSON VALUES ('4711', 'Anna', 'Berger')")
        ' inaktiv = 1 keeps scan 0003 out of the default search, so it is counted only after
        ' chkShowInaktive is ticked (2 rows, then 3).
        h.Sql("INSERT INTO T_DWG (DWG_PRJNUMMER, DWG_NUMMER, RKV_VIEW_PLANART, EXT, DWG_GeschossName, inaktiv) VALUES ('123456', '0003', 'Schnitt', 'pdf', 'EG', 1)")
    End Sub

    ''' <summary>The search control as tsb1 opens it.</summary>
    Private Shared Function OpenSearch(h As TestHost) As ucSearchScanplaene
        ' Each click on tsb1 opens a form, so Last picks the newest open form that hosts the
        ' search control; Single expects exactly one such control on it.
        TestHost.Click(h.Tree.tsb1)
        Dim frm = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Controls.OfType(Of ucSearchScanplaene).Any())
        Return frm.Controls.OfType(Of ucSearchScanplaene).Single()
    End Function

    ''' <summary>
    ''' Chooses a filter by its exact caption in cbFilter, adds it, and fills in the newest
    ''' ucLabelTextbox in FLP1, which is taken to be the box just added.
    ''' </summary>
    Private Shared Function Filter(uc As ucSearchScanplaene, caption As String, value As String) As Control
        uc.cbFilter.SelectedIndex = uc.cbFilter.FindStringExact(caption)
        uc.cmdFilterAdd.PerformClick()
        Dim box = uc.FLP1.Controls.OfType(Of ucLabelTextbox).Last()
        box.txtvalue.Text = value
        Return box
    End Function

    <Fact>
    Public Sub SearchOpensBesideTheTreeAndFiltersTheScans()
        Using h As New TestHost
            TreeTests.Sample(h)
            ScanRows(h)
            h.Start()
            Dim uc = OpenSearch(h)
            Dim main = h.Window
            ' The search is expected to take 70 % of the main window's width; for a 1000-pixel
            ' window that is 700.
            Assert.Equal(CInt(main.Width * 0.7), uc.Width)
            ' The project-number box is found by its Tag. The partial value "1234" still matches
            ' project 123456, so both active scans come back.
            uc.FLP1.Controls.OfType(Of ucLabelTextbox).First(Function(b) CStr(b.Tag) = "DWG_PRJNummer").txtvalue.Text = "1234"
            uc.cmdSearch.PerformClick()
            Dim rows = CType(uc.dgScanplaene.DataSource, DataTable).Rows
            Assert.Equal(2, rows.Count)
            Assert.Empty(h.Messages)
            Assert.Equal("Anna Berger", rows(0)("objcafm"))
            Assert.Equal("2 Ergebnisse", uc.lbCount.Text)
            ' the menu's text search opened on a row header has no column and finds nothing
            TestHost.CallPrivate(uc, "dgScanplaene_CellContextMenuStripNeeded", uc.dgScanplaene, New DataGridViewCellContextMenuStripNeededEventArgs(-1, 0))
            ' The private key-press handler gets char 13, the Enter key, with "*" as the search
            ' text; the step must not raise or leave a message.
            uc.tstb.Text = "*"
            TestHost.CallPrivate(uc, "SuchenInhaltDGscanplaene", uc.tstb, New KeyPressEventArgs(ChrW(13)))
            ' With inactive rows shown, scan 0003 from ScanRows joins the result, so the count
            ' goes from 2 to 3.
            uc.chkShowInaktive.Checked = True
            uc.cmdSearch.PerformClick()
            Assert.Equal(3, CType(uc.dgScanplaene.DataSource, DataTable).Rows.Count)
            ' The caption is used exactly as cbFilter lists it. "610" is part of KGNR 61001, so
            ' the row found carries the parcel's kgnr.
            Filter(uc, "Katestralgemeindenr.", "610")
            uc.cmdSearch.PerformClick()
            Assert.Equal("61001", CType(uc.dgScanplaene.DataSource, DataTable).Rows(0)("kgnr"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangedRowsAreSavedAndRowsRetired()
        Using h As New TestHost
            TreeTests.Sample(h)
            h.Start()
            Dim uc = OpenSearch(h)
            uc.cmdSearch.PerformClick()
            ' The grid is bound to a DataTable. Editing the table directly and then calling
            ' CellValueChanged stands for a user edit and must enable cmdSave. Row 1 is scan 0002.
            Dim dt = CType(uc.dgScanplaene.DataSource, DataTable)
            dt.Rows(1)("DWG_GeschossName") = "1. OG"
            TestHost.CallPrivate(uc, "dgScanplaene_CellValueChanged", uc.dgScanplaene, New DataGridViewCellEventArgs(0, 1))
            Assert.True(uc.cmdSave.Enabled)
            uc.cmdSave.PerformClick()
            Assert.Equal("1. OG", h.Sql("SELECT DWG_GeschossName FROM T_DWG WHERE DWG_NUMMER='0002'").Rows(0)(0))
            Assert.Contains("Speichern erfolgreich", h.Messages)

            ' The current cell is set to row 0 before the inactive column is clicked. The click
            ' must mark scan 0001 inactive in T_DWG and drop it from the grid, so 2 rows become 1.
            uc.dgScanplaene.CurrentCell = uc.dgScanplaene.Rows(0).Cells(0)
            TestHost.CallPrivate(uc, "dgScanplaene_CellContentClick", uc.dgScanplaene, New DataGridViewCellEventArgs(uc.dgScanplaene.Columns("colInaktiv").Index, 0))
            Assert.Equal(True, h.Sql("SELECT inaktiv FROM T_DWG WHERE DWG_NUMMER='0001'").Rows(0)(0))
            Assert.Equal(1, CType(uc.dgScanplaene.DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PlansAreCheckedOpenedAndDeleted()
        Using h As New TestHost
            TreeTests.Sample(h)
            h.Start()
            Dim uc = OpenSearch(h)
            ' The check fills PlanAv per row: true for 0001, whose PDF exists, and false for 0002,
            ' whose file is missing. The table and the grid column must agree.
            uc.cmdCheckDrawings.PerformClick()
            Dim dt = CType(uc.dgScanplaene.DataSource, DataTable)
            Assert.Equal({True, False}, dt.Rows.Cast(Of DataRow).Select(Function(r) CBool(r("PlanAv"))).ToArray())
            Assert.Equal({True, False}, uc.dgScanplaene.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells("colPlanAv").Value)).ToArray())
            ' checked again after a new search
            uc.cmdSearch.PerformClick()
            ' A new search binds a fresh table, so the check has to be run and applied again, and
            ' it must not show a message.
            uc.cmdCheckDrawings.PerformClick()
            Assert.Empty(h.Messages)
            Assert.Equal({True, False}, uc.dgScanplaene.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells("colPlanAv").Value)).ToArray())
            ' "Verzeichnis öffnen" of the context menu
            uc.dgScanplaene.Rows(0).Selected = True
            ' Opening the folder is observed through the shell log. WaitFor holds until an entry
            ' for the SCANPLAENE folder appears.
            TestHost.CallPrivate(uc, "cmsSuche_ItemClicked", uc.cmsSuche, New ToolStripItemClickedEventArgs(uc.tsbOpenPath))
            TestHost.WaitFor(Function() h.ShellLog.Contains("SCANPLAENE"))
            ' Helper that calls the content-click handler for a column name and a row index.
            Dim click = Sub(col As String, row As Integer) TestHost.CallPrivate(uc, "dgScanplaene_CellContentClick", uc.dgScanplaene, New DataGridViewCellEventArgs(uc.dgScanplaene.Columns(col).Index, row))
            ' Clicking the project number of scan 0002, whose file is missing, must give exactly
            ' one message.
            click("colPRJNummer", 1)
            Assert.Equal({"Datei nicht vorhanden"}, h.Messages)
            Dim file = Path.Combine(h.Root, "123456_Musterhaus/PLANARCHIV/SCANPLAENE/123456-0001.pdf")
            ' Deleting row 0 must remove both the PDF of scan 0001 and its T_DWG row, leaving only
            ' 0002.
            click("colDelete", 0)
            Assert.False(IO.File.Exists(file))
            Assert.Equal({"0002"}, h.Sql("SELECT DWG_NUMMER FROM T_DWG").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Assert.Contains("Eintrag erfolgreich entfernt", h.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ImportCopiesFilesWithTheNextNumbers()
        Using h As New TestHost
            TreeTests.Sample(h)
            ' The import folder holds a PDF, a JPG in the subfolder Unter and a TXT. Only the PDF
            ' and the JPG end up with new numbers.
            Dim src = Path.Combine(h.AppData, "Import")
            Directory.CreateDirectory(Path.Combine(src, "Unter"))
            File.WriteAllText(Path.Combine(src, "a.pdf"), "a")
            File.WriteAllText(Path.Combine(src, "Unter", "b.jpg"), "b")
            File.WriteAllText(Path.Combine(src, "c.txt"), "c")
            h.Start()
            Using f As New FImport(h.Ds, h.Window.Manager)
                f.Show()
                ' Item 0 of the property combo is the prompt text, not a property.
                Assert.Equal("Bitte wählen Sie eine Liegenschaft aus", CType(f.cbLiegenschaft.Items(0), DataRowView)("WirtMitLiegID"))
                ' Without a folder the import asks for one. With a folder but the prompt item
                ' still selected, it asks for a property.
                f.cmdImport.PerformClick()
                Assert.Equal("Bitte wählen Sie einen Ordner für den Import aus", h.Messages.Last())
                f.tbImport.Text = src
                f.cmdImport.PerformClick()
                Assert.Equal("Bitte wählen Sie eine Liegenschaft aus", h.Messages.Last())
                ' m_ImportFiles is filled from the Stack that getFiletypes returns for src and
                ' m_SearchPattern. DirSearch is then run over src; b.jpg in Unter is still
                ' imported, so files in the subfolder are reached as well.
                Dim list = CType(TestHost.Field(f, "m_ImportFiles"), IList)
                For Each p In CType(TestHost.CallPrivate(f, "getFiletypes", src, TestHost.Field(f, "m_SearchPattern")), Stack)
                    list.Add(p)
                Next
                TestHost.CallPrivate(f, "DirSearch", New DirectoryInfo(src))
                ' Index 1 is the first real property entry, the one the files are expected under
                ' (123456).
                f.cbLiegenschaft.SelectedIndex = 1
                f.cmdImport.PerformClick()
            End Using
            Dim scans = Path.Combine(h.Root, "123456_Musterhaus", "PLANARCHIV", "SCANPLAENE")
            ' Numbering continues after the highest existing scan, 0002: a.pdf becomes 0003 and
            ' b.jpg becomes 0004, each named project-number plus its extension.
            Assert.True(File.Exists(Path.Combine(scans, "123456-0003.pdf")))
            Assert.True(File.Exists(Path.Combine(scans, "123456-0004.jpg")))
            Assert.Equal({"0001", "0002", "0003", "0004"}, h.Sql("SELECT DWG_NUMMER FROM T_DWG ORDER BY DWG_NUMMER").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Assert.Contains("Import erfolgreich", h.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PlusAndMinusOrderScansInTheTree()
        Using h As New TestHost
            TreeTests.Sample(h)
            Dim tree = h.Start()
            Dim group = h.FindNode("Grundriss")
            ' With no node selected, Add must do nothing and not fail.
            h.TreeView.SelectedNode = Nothing
            TestHost.CallPrivate(tree, "trvFMS_KeyDown", h.TreeView, New KeyEventArgs(Keys.Add))
            h.TreeView.SelectedNode = group.Nodes(1)
            ' Add moves the selected second scan up, so 0002 becomes the first child.
            ' RKV_VIEW_NAMESORT swaps: 0001 gets "002" and 0002 gets "001".
            TestHost.CallPrivate(tree, "trvFMS_KeyDown", h.TreeView, New KeyEventArgs(Keys.Add))
            Assert.Equal("123456-0002", group.Nodes(0).Name)
            Assert.Equal({"002", "001"}, h.Sql("SELECT RKV_VIEW_NAMESORT FROM T_DWG ORDER BY DWG_NUMMER").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            ' The selection is still scan 0002, so Subtract moves it back down and 0001 is first
            ' again.
            TestHost.CallPrivate(tree, "trvFMS_KeyDown", h.TreeView, New KeyEventArgs(Keys.Subtract))
            Assert.Equal("123456-0001", group.Nodes(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub TransferMovesFilesToTheirFoldersWithHistory()
        ' A unique temporary inbox per run is passed to the host as the RKVFolder setting.
        Dim inbox = Path.Combine(Path.GetTempPath(), "rkv-inbox-" & Guid.NewGuid.ToString("N"))
        Using h As New TestHost("RKVView.FMSTree.RKVFolder=" & inbox)
            Dim ids = TreeTests.Sample(h)
            ' Registers altname.dwf as the DWF of the og node, so that file is routed by name
            ' rather than by number pattern.
            h.Sql("UPDATE fmsProject SET DWF='altname.dwf' WHERE ID=" & ids("og"))
            Directory.CreateDirectory(inbox)
            ' One file each of these kinds: project-object-plan DWF, scan-number PDF, registered
            ' DWF name, and a name nothing matches.
            For Each f In {"123456-001-010.dwf", "123456-0009.pdf", "altname.dwf", "fremd.dwf"}
                File.WriteAllText(Path.Combine(inbox, f), f)
            Next
            Dim tree = h.Start()
            Using f As New FRKVCopy(CType(TestHost.Field(tree, "m_LiegDirs"), Dictionary(Of String, DirectoryInfo)), h.Ds)
                f.Show()
                ' The targets are keyed by list text, which is the file name without extension.
                ' Backslashes are normalised so the EndsWith checks hold.
                Dim targets = f.lstFiles.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.SubItems(1).Text.Replace("\", "/"))
                Assert.EndsWith("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE", targets("123456-001-010"))
                Assert.EndsWith("123456_Musterhaus/PLANARCHIV/SCANPLAENE", targets("123456-0009"))
                Assert.EndsWith("123456_Musterhaus/PLANARCHIV/BESTANDSPLAENE", targets("altname"))
                ' A file with no target gets an empty path and stays in the inbox.
                Assert.Equal("", targets("fremd"))
                ' a source still locked by the exporting program leaves the old plan in place
                Using lock As New FileStream(Path.Combine(inbox, "123456-001-010.dwf"), FileMode.Open, FileAccess.Read, FileShare.None)
                    f.cmdCopy.PerformClick()
                End Using
                Assert.Equal("x", File.ReadAllText(Path.Combine(h.Root, "123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-010.dwf")))
                ' Once the lock is released, a second copy moves every file that has a target,
                ' leaving only "fremd" listed.
                f.cmdCopy.PerformClick()
                Assert.Equal({"fremd"}, f.lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                ' closed with the window's X, the watcher's next Yes opens a new form
                f.Close()
                ' The static m_FormFRKVCopy is read by reflection; it must be Nothing after Close.
                Assert.Null(GetType(FRKVCopy).GetField("m_FormFRKVCopy", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing))
            End Using
            Assert.True(File.Exists(Path.Combine(h.Root, "123456_Musterhaus/PLANARCHIV/SCANPLAENE/123456-0009.pdf")))
            ' Exactly one history folder is expected under DWFHistorie, with a name starting with
            ' the project number.
            Dim hist = Directory.GetDirectories(Path.Combine(h.Root, "123456_Musterhaus/PLANARCHIV/SCANPLAENE/DWFHistorie"))
            Assert.Single(hist)
            Assert.StartsWith("123456_", Path.GetFileName(hist(0)))
            Assert.Equal({"fremd.dwf"}, Directory.GetFiles(inbox).Select(Function(p) Path.GetFileName(p)).ToArray())
            ' The failed first attempt must have reported this error message.
            Assert.Contains("Ein oder mehrere Fehler beim Übernehmen auf die FMS Struktur!", h.Messages)
        End Using
    End Sub

End Class
