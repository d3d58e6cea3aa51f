Imports GarlaRen
Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>Templates (FVorlagen, FVorlagenVorlagen) and the folder check (FOrdnerkontrolle).</summary>
Public Class TemplateTests

    ''' <summary>Opens a dialog from the tree and runs the action on it while it is shown.</summary>
    Private Shared Sub WithDialog(Of T As Form)(h As TestHost, open As Action, act As Action(Of T))
        Dim seen As Boolean = False
        h.OnDialog = Function(f)
                         If Not TypeOf f Is T Then Return False
                         seen = True
                         act(CType(f, T))
                         Return True
                     End Function
        open()
        If h.DialogError IsNot Nothing Then Throw New Exception("im Dialog", h.DialogError)
        Assert.True(seen, String.Join(" | ", h.Messages))
    End Sub

    Private Shared Function Templates(h As TestHost) As DataTable
        Return h.Sql("SELECT * FROM fmsProjectTemplate ORDER BY ID")
    End Function

    <Fact>
    Public Sub GeneralTemplatesAreEditedSavedAndShownUnderTheirClass()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, NodeId, SORT) VALUES ('Knoten', 2, 'x', 1, " & ids("lieg") & ", 2)")
            Dim tree = h.Start()
            Dim listed As String() = Nothing
            WithDialog(Of FVorlagen)(h, Sub() TestHost.Click(tree.tsbVorlagen),
                Sub(f)
                    f.Refresh()
                    listed = CType(f.dgvVorlagen.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray()
                End Sub)
            Assert.Equal({"Bericht"}, listed)
            Dim png As New IO.MemoryStream
            Using f As New FVorlagen(h.Ds)
                    f.Show()
                    Dim dt = CType(f.dgvVorlagen.DataSource, DataTable)
                    Assert.Contains("Liegenschaft", CType(f.colClassId.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ClassName"))))
                    dt.Rows(0)("Name") = "Bericht neu"
                    ' typed into the grid's new row
                    Dim g = f.dgvVorlagen
                    g.CurrentCell = g.Rows(g.NewRowIndex).Cells(f.colName.Name)
                    g.BeginEdit(True)
                    g.EditingControl.Text = "Plan"
                    g.EndEdit()
                    g.CurrentCell = g.Rows(0).Cells(f.colName.Name)
                    Dim added = dt.Rows(1)
                    Assert.Equal("Plan", added("Name"))
                    added("ClassId") = 4
                    added("IsEnabled") = True
                    added("SORT") = 1
                    Assert.False(IsDBNull(added("Id")))
                    f.dgvVorlagen.CurrentCell = f.dgvVorlagen.Rows(1).Cells(f.colName.Name)
                    f.txtExpression.Text = "Report(""\\srv\plan"")"
                    TestHost.CallPrivate(f, "txtExpression_Leave", f.txtExpression, EventArgs.Empty)
                    Call New Bitmap(4, 4).Save(png, Imaging.ImageFormat.Png)
                    added("Icon") = png.ToArray()
                    f.cmdDeleteImage.Enabled = True
                    f.dgvVorlagen.CurrentCell = f.dgvVorlagen.Rows(0).Cells(f.colName.Name)
                    f.cmdDeleteImage.PerformClick()
            End Using
            Dim rows = Templates(h)
            Assert.Equal({"Bericht neu", "Knoten", "Plan"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))).ToArray())
            Assert.Equal("Report(""\\srv\plan"")", rows.Rows(2)("Expression"))
            Assert.Equal(-1, CInt(rows.Rows(2)("NodeId")))
            Assert.True(IsDBNull(rows.Rows(0)("Icon")))
            Assert.Equal(png.ToArray(), CType(rows.Rows(2)("Icon"), Byte()))

            TestHost.Click(tree.tsbRefreshTree)
            TestHost.WaitFor(Function() CBool(TestHost.Field(tree, "m_TreeDataBuilt")))
            Dim eg = h.FindNode("EG")
            Dim planLink = eg.Nodes.Cast(Of TreeNode).OfType(Of cFMSTreeLinkNode).Single()
            Assert.Equal("Plan", planLink.Text)
            Assert.True(h.TreeView.ImageList.Images.ContainsKey(planLink.ImageKey))
            Assert.Equal(2, h.FindNode("Musterhaus").Nodes.Cast(Of TreeNode).OfType(Of cFMSTreeLinkNode).Count())

        End Using
    End Sub

    <Fact>
    Public Sub NodeTemplatesAreCopiedFromMarkedTemplates()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.Sql("INSERT INTO fmsProjectTemplate (Name, ClassId, Expression, IsEnabled, SORT, IsVorlage) VALUES ('Vorlage A', 3, 'A()', 0, 5, 1), ('Vorlage B', 3, 'B()', 0, 6, 1)")
            Dim tree = h.Start()
            h.TreeView.SelectedNode = h.FindNode("Haus")
            WithDialog(Of FVorlagen)(h, Sub() tree.tsmiVorlage.PerformClick(),
                Sub(f)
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
                    f.bVorlageVerwenden.PerformClick()
                    Assert.Equal(1, CType(f.dgvVorlagen.DataSource, DataTable).Rows.Count)
                End Sub)
            Dim copy = h.Sql("SELECT * FROM fmsProjectTemplate WHERE NodeId=" & ids("obj")).Rows(0)
            Assert.Equal({"Vorlage B", "-1", "True", "False"}, {CStr(copy("Name")), CStr(copy("ClassId")), CStr(copy("IsEnabled")), CStr(copy("IsVorlage"))})
        End Using
    End Sub

    <Fact>
    Public Sub FolderCheckCreatesTheMissingPlanArchives()
        Using h As New TestHost
            Dim ids = TreeTests.Sample(h)
            h.AddNode("Ohne Archiv", ids("org"), 2, "200100")
            h.AddNode("Ohne Ordner", ids("org"), 2, "300100")
            h.MakeFile("200100_Ohne_Archiv/Akte/a.txt")
            Dim tree = h.Start()
            WithDialog(Of FOrdnerkontrolle)(h, Sub() TestHost.Click(tree.tsbOrdner),
                Sub(f)
                    Assert.Equal({"200100"}, f.dgStammdaten.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colrkvkey").Value)).ToArray())
                    Assert.False(f.cmdAgleich.Enabled)
                    f.dgStammdaten.Rows(0).Cells("colChk").Value = True
                    Assert.True(f.cmdAgleich.Enabled)
                    f.cmdAgleich.PerformClick()
                End Sub)
            Assert.Equal({"Wollen Sie alle fehlenden Planarchivordner mit den Unterordnern anlegen?", "Abgleich erfolgreich"}, h.Messages)
            Assert.Equal(4, Directory.GetDirectories(Path.Combine(h.Root, "200100_Ohne_Archiv", "PLANARCHIV")).Length)
        End Using
    End Sub

End Class
