Imports TORTERIO.BLL.FmsTreeNodes

''' <summary>The tree's own jobs: start, fill, cache, refresh, lazy folders, search, info, queries, permissions.</summary>
Public Class TreeTests

    ''' <summary>Root, org node, property 123456 with its folder and building 123456-001 with a floor plan.</summary>
    Private Shared Function Sample(h As TestHost) As Dictionary(Of String, Integer)
        Dim ids As New Dictionary(Of String, Integer)
        ids("org") = h.AddNode("Organisation", 1, 30, "ORG1")
        ids("lieg") = h.AddNode("Musterhaus", ids("org"), 2, "123456")
        ids("obj") = h.AddNode("Haus", ids("lieg"), 3, "123456-001")
        ids("eg") = h.AddNode("EG", ids("obj"), 4, "123456-001-010", h.MakeFile("123456_001_Haus/PLANARCHIV/BESTANDSPLAENE/123456-001-010.dwf"))
        h.MakeFile("123456_Musterhaus/PLANARCHIV/BESTANDSPLAENE/123456-000.dwf")
        h.MakeFile("123456_Musterhaus/PLANARCHIV/SCANPLAENE/123456-0001.pdf")
        h.MakeFile("123456_Musterhaus/PLANARCHIV/PROJEKTSPLAENE/Umbau/plan.pdf")
        h.MakeFile("123456_Musterhaus/Sonstiges/notiz.txt")
        h.Sql("INSERT INTO T_LIEGENSCHAFT (LIEGID, Wirtschaftskoerper, SapNr, Eigentuemer) VALUES ('123456', 'Musterhaus', '1234', 'BUND')")
        Return ids
    End Function

    <Fact>
    Public Sub StartShowsTreeInContainer()
        Using h As New TestHost
            Sample(h)
            Dim tree = h.Start()
            Assert.Same(h.Window.Containers("FMS Baum"), tree.ParentForm)
            Assert.False(h.Window.Containers("FMS Baum").MainMenuStrip.Visible)
            Assert.Equal("Projektstamm", h.TreeView.Nodes(0).Text)
            Dim lieg = h.FindNode("Musterhaus")
            Assert.IsType(Of cFMSTreeNode)(lieg)
            Assert.NotNull(h.FindNode("PLANARCHIV", lieg.Nodes))
            Assert.NotNull(h.FindNode("EG"))
            Assert.True(File.Exists(Path.Combine(h.AppData, "FMSBaum", "cache.bin")))
        End Using
    End Sub

End Class
