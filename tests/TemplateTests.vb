Imports GarlaRen
Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>Templates (FVorlagen, FVorlagenVorlagen) and the folder check (FOrdnerkontrolle).</summary>
Public Class TemplateTests

    ''' <summary>Opens a dialog from the tree and runs the action on it while it is shown.</summary>
    Private Shared Sub WithDialog(Of T As Form)(h As TestHost, open As Action, act As Action(Of T))
        ' Set only inside the handler once a dialog of type T has been handled, so the assert
        ' below fails when open() finishes without that dialog ever showing, and the recorded
        ' message box texts become the failure text.
        Dim seen As Boolean = False
        ' The host hands each newly opened modal form to OnDialog once, from inside the modal
        ' loop; returning True makes the host close it after act has run.
        h.OnDialog = Function(f)
                         ' Forms of any other type get False, so they stay open and do not count
                         ' as seen.
                         If Not TypeOf f Is T Then Return False
                         seen = True
                         act(CType(f, T))
                         Return True
                     End Function
        ' Returns only after the modal dialog has closed, so act has already run by the next line.
        open()
        ' An exception thrown in act is caught by the host and kept in DialogError; rethrowing it
        ' here as the inner exception makes the test fail with the original cause.
        If h.DialogError IsNot Nothing Then Throw New Exception("im Dialog", h.DialogError)
        Assert.True(seen, String.Join(" | ", h.Messages))
    End Sub

    Private Shared Function Templates(h As TestHost) As DataTable
        ' Ordered by ID so rows come back in insertion order, which the Name arrays in the asserts
        ' depend on.
        Return h.Sql("SELECT * FROM fmsProjectTemplate ORDER BY ID")
    End Function

    <Fact>
    Public Sub GeneralTemplatesAreEditedSavedAndShownUnderTheirClass()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' A class-2 template bound to the Musterhaus node; the general dialog leaves it out,
            ' but the tree shows it as a second link under Musterhaus.
            h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, NodeId, SORT) VALUES ('Knoten', 2, 'x', 1, " & ids("lieg") & ", 2)")
            Dim tree = h.Start()
            Dim listed As String() = Nothing
            WithDialog(Of FVorlagen)(h, Sub() TestHost.Click(tree.tsbVorlagen),
                Sub(f)
                    f.Refresh()
                    listed = CType(f.dgvVorlagen.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray()
                End Sub)
            ' Only Sample's 'Bericht' appears: the node-bound 'Knoten' is not part of the general
            ' list.
            Assert.Equal({"Bericht"}, listed)
            Dim png As New IO.MemoryStream
            ' A second, non-modal instance on the same data source lets the test drive the grid
            ' directly; the asserts after End Using expect every change to be in the database once
            ' this form is disposed.
            Using f As New FVorlagen(h.Ds)
                    f.Show()
                    Dim dt = CType(f.dgvVorlagen.DataSource, DataTable)
                    Assert.Contains("Liegenschaft", CType(f.colClassId.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ClassName"))))
                    dt.Rows(0)("Name") = "Bericht neu"
                    ' typed into the grid's new row
                    Dim g = f.dgvVorlagen
                    ' Editing the grid's new row, rather than adding to the DataTable, makes the
                    ' grid create the row, which then appears as dt.Rows(1) behind 'Bericht'.
                    g.CurrentCell = g.Rows(g.NewRowIndex).Cells(f.colName.Name)
                    g.BeginEdit(True)
                    g.EditingControl.Text = "Plan"
                    g.EndEdit()
                    ' Moving to another row ends the new row's edit so it is committed to the
                    ' table.
                    g.CurrentCell = g.Rows(0).Cells(f.colName.Name)
                    Dim added = dt.Rows(1)
                    Assert.Equal("Plan", added("Name"))
                    added("ClassId") = 4
                    added("IsEnabled") = True
                    added("SORT") = 1
                    ' The new row must already hold an Id before the form closes.
                    Assert.False(IsDBNull(added("Id")))
                    ' Selecting row 1 makes the expression box and its Leave handler work on
                    ' 'Plan'.
                    f.dgvVorlagen.CurrentCell = f.dgvVorlagen.Rows(1).Cells(f.colName.Name)
                    f.txtExpression.Text = "Report(""\\srv\plan"")"
                    ' No focus change happens in the test, so the Leave handler is called
                    ' directly; it writes the text into the current row's Expression, as the
                    ' assert on row 2 checks.
                    TestHost.CallPrivate(f, "txtExpression_Leave", f.txtExpression, EventArgs.Empty)
                    Call New Bitmap(4, 4).Save(png, Imaging.ImageFormat.Png)
                    added("Icon") = png.ToArray()
                    ' PerformClick does nothing on a disabled button, so it is enabled by hand.
                    f.cmdDeleteImage.Enabled = True
                    ' Back on row 0, the delete acts on 'Bericht neu', so its Icon ends up null
                    ' while 'Plan' keeps the PNG bytes.
                    f.dgvVorlagen.CurrentCell = f.dgvVorlagen.Rows(0).Cells(f.colName.Name)
                    f.cmdDeleteImage.PerformClick()
            End Using
            Dim rows = Templates(h)
            Assert.Equal({"Bericht neu", "Knoten", "Plan"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray())
            Assert.Equal("Report(""\\srv\plan"")", rows.Rows(2)("Expression"))
            ' A template created in the general dialog gets NodeId -1 instead of a node.
            Assert.Equal(-1, CInt(rows.Rows(2)("NodeId")))
            Assert.True(IsDBNull(rows.Rows(0)("Icon")))
            Assert.Equal(png.ToArray(), CType(rows.Rows(2)("Icon"), Byte()))

            ' The tree reads templates only when it is built, so a refresh is needed before the
            ' link nodes can be checked.
            TestHost.Click(tree.tsbRefreshTree)
            TestHost.WaitFor(Function() CBool(TestHost.Field(tree, "m_TreeDataBuilt")))
            Dim eg = h.FindNode("EG")
            ' 'Plan' has class 4, the class of the floor EG, so exactly one link node appears
            ' under EG.
            Dim planLink = eg.Nodes.Cast(Of TreeNode).OfType(Of cFMSTreeLinkNode).Single()
            Assert.Equal("Plan", planLink.Text)
            Assert.True(h.TreeView.ImageList.Images.ContainsKey(planLink.ImageKey))
            ' Musterhaus (class 2) gets two links: the general 'Bericht neu' and the node-bound
            ' 'Knoten'.
            Assert.Equal(2, h.FindNode("Musterhaus").Nodes.Cast(Of TreeNode).OfType(Of cFMSTreeLinkNode).Count())

        End Using
    End Sub

    ''' <summary>A click on the cell as the grid receives it from the mouse.</summary>
    Private Shared Sub ClickCell(g As DataGridView, row As Integer, column As String)
        ' The centre of the cell's display rectangle becomes the mouse position, so the grid
        ' hit-tests that cell.
        Dim r = g.GetCellDisplayRectangle(g.Columns(column).Index, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        ' Both protected handlers are invoked via reflection so the grid's own click logic runs
        ' without real mouse input.
        For Each m In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(m, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, {e})
        Next
    End Sub

    ''' <summary>Types as the keyboard does: each character goes to the grid or its open editor, then Enter if asked.</summary>
    Private Shared Sub TypeKeys(g As DataGridView, text As String, enter As Boolean)
        Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each c As Char In text
            ' Chosen again for each character because the first keystroke can open an editing
            ' control, which then has to receive the rest.
            Dim target As Control = If(g.EditingControl, g)
            wndProc.Invoke(target, {Message.Create(target.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
        Dim focused As Control = If(g.EditingControl, g)
        ' Enter goes through PreProcessMessage so the grid treats it as a dialog key that commits
        ' the edit.
        If enter Then focused.PreProcessMessage(Message.Create(focused.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
    End Sub

    <Fact>
    Public Sub NamesTypedIntoTheNewRowMakeNewTemplates()
        Using h As New TestHost
            TreeTests.Sample(h)
            ' Its SORT 2 follows 'Bericht' (SORT 1), so the rows typed in below must come out with
            ' an empty SORT.
            h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, SORT) VALUES ('Raumbuch', 3, 'R()', 1, 2)")
            Dim tree = h.Start()
            WithDialog(Of FVorlagen)(h, Sub() TestHost.Click(tree.tsbVorlagen),
                Sub(f)
                    f.Refresh()
                    Dim g = f.dgvVorlagen
                    g.Focus()
                    ' ended by a click on another row, then by Enter
                    ClickCell(g, g.NewRowIndex, f.colName.Name)
                    TypeKeys(g, "Hausplan", False)
                    ClickCell(g, 0, f.colName.Name)
                    ClickCell(g, g.NewRowIndex, f.colName.Name)
                    TypeKeys(g, "Keller", True)
                End Sub)
            Dim rows = Templates(h)
            ' SORT of the typed rows is DBNull, whose ToString is empty, giving "Hausplan|" and
            ' "Keller|".
            Assert.Equal({"Bericht|1", "Raumbuch|2", "Hausplan|", "Keller|"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("Name") & "|" & r("SORT").ToString()).ToArray())
            Assert.Equal(-1, CInt(rows.Rows(3)("NodeId")))
        End Using
    End Sub

    <Fact>
    Public Sub NodeTemplatesAreCopiedFromMarkedTemplates()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' Two disabled class-3 templates marked as masters, the pool that the node dialog
            ' copies from.
            h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, SORT, IsVorlage) VALUES ('Vorlage A', 3, 'A()', 0, 5, 1), ('Vorlage B', 3, 'B()', 0, 6, 1)")
            Dim tree = h.Start()
            ' The node dialog opens for the selected node, here Haus (ids("obj")).
            h.TreeView.SelectedNode = h.FindNode("Haus")
            WithDialog(Of FVorlagen)(h, Sub() tree.tsmiVorlage.PerformClick(),
                Sub(f)
                    ' In node mode the class and master columns are hidden, and Haus starts with
                    ' no templates.
                    Assert.False(f.dgvVorlagen.Columns(f.colClassId.Name).Visible)
                    Assert.False(f.dgvVorlagen.Columns(f.colVorlage.Name).Visible)
                    Assert.Equal(0, CType(f.dgvVorlagen.DataSource, DataTable).Rows.Count)
                    ' "Vorlage verwenden" of that dialog
                    h.OnDialog = Function(d)
                                     Dim vv = TryCast(d, FVorlagenVorlagen)
                                     If vv Is Nothing Then Return False
                                     vv.Refresh()
                                     Assert.Equal(2, vv.dgvVorlagen.Rows.Count)
                                     vv.dgvVorlagen.Rows(1).Cells(vv.colVorlage.Name).Value = True
                                     vv.bUse.PerformClick()
                                     Return False
                                 End Function
                    ' Blocks until the nested dialog has closed, so the copied row is already in
                    ' the grid.
                    f.bVorlageVerwenden.PerformClick()
                    Assert.Equal(1, CType(f.dgvVorlagen.DataSource, DataTable).Rows.Count)
                End Sub)
            Dim copy = h.Sql("SELECT * FROM fmsProjectTemplate WHERE NodeId=" & ids("obj")).Rows(0)
            ' Name and ClassId come from 'Vorlage B', but the copy is enabled and no longer marked
            ' as master.
            Assert.Equal({"Vorlage B", "3", "True", "False"}, {CStr(copy("Name")), CStr(copy("ClassId")), CStr(copy("IsEnabled")), CStr(copy("IsVorlage"))})
        End Using
    End Sub

    <Fact>
    Public Sub FolderCheckCreatesTheMissingPlanArchives()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            ' Has a folder but no PLANARCHIV, so it is the one project the check should list.
            h.AddNode("Ohne Archiv", ids("org"), 2, "200100")
            ' Has no folder at all, so it is not listed.
            h.AddNode("Ohne Ordner", ids("org"), 2, "300100")
            h.MakeFile("200100_Ohne_Archiv/Akte/a.txt")
            h.AddNode("Verschoben", ids("org"), 2, "400100")
            h.MakeFile("400100_Verschoben/a.txt")
            Dim tree = h.Start()
            ' a folder gone since the tree was read hides only its own project
            Directory.Delete(Path.Combine(h.Root, "400100_Verschoben"), True)
            WithDialog(Of FOrdnerkontrolle)(h, Sub() TestHost.Click(tree.tsbOrdner),
                Sub(f)
                    ' Only 200100 is listed: 300100 has no folder and the folder of 400100 was
                    ' deleted after the tree was read.
                    Assert.Equal({"200100"}, f.dgStammdaten.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colrkvkey").Value)).ToArray())
                    ' The sync button stays disabled until a row is ticked.
                    Assert.False(f.cmdAbgleich.Enabled)
                    f.dgStammdaten.Rows(0).Cells("colChk").Value = True
                    Assert.True(f.cmdAbgleich.Enabled)
                    ' The host answers the confirmation box with Yes, its default Answer, so the
                    ' folders are created.
                    f.cmdAbgleich.PerformClick()
                End Sub)
            Assert.Equal({"Wollen Sie alle fehlenden Planarchivordner mit den Unterordnern anlegen?", "Abgleich erfolgreich"}, h.Messages)
            ' Four subfolders are created under the new PLANARCHIV.
            Assert.Equal(4, Directory.GetDirectories(Path.Combine(h.Root, "200100_Ohne_Archiv", "PLANARCHIV")).Length)
        End Using
    End Sub

End Class
