' Lists the fmsProjectTemplate rows flagged IsVorlage = 1 in a grid and, when the user confirms,
' inserts a copy of each ticked row under the node given to the constructor. The constructor
' stores the data source and node id before LoadVorlagen runs, because both the query and the
' later inserts use them. bUse_Click calls SaveVorlage for each checked row and then closes with
' OK, while cmdClose closes with Cancel and writes nothing.
Imports TORTERIO


Public Class FVorlagenVorlagen
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    Private m_NodeId As Integer

#Region " Constructor"
    Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal nodeId As Integer)
        InitializeComponent()
        ' Only the columns defined on the grid are shown, so result columns such as the added
        ' ClassName do not become columns by themselves.
        Me.dgvVorlagen.AutoGenerateColumns = False

        m_ds = ds
        m_NodeId = nodeId
        LoadVorlagen()
    End Sub
#End Region

#Region " Methods"
    Private Sub bUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bUse.Click
        For Each row As DataGridViewRow In dgvVorlagen.Rows
            ' A check cell the user never touched can hold Nothing, which CBool turns into False,
            ' so that row is skipped.
            If CBool(row.Cells(Me.colVorlage.Name).Value) = True Then
                SaveVorlage(CType(row.DataBoundItem, DataRowView))
            End If
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SaveVorlage(ByVal dr As DataRowView)
        Dim objIUM As New BLL.InsertUpateManager(m_ds, "fmsProjectTemplate")

        objIUM.AddDataParameter("Name", dr("Name"))
        ' The copy is stored with IsVorlage False, so the query in LoadVorlagen never lists it.
        objIUM.AddDataParameter("ClassId", dr("ClassId"))
        objIUM.AddDataParameter("Expression", dr("Expression"))
        ' Every copy starts enabled, whatever the template row holds.
        objIUM.AddDataParameter("IsEnabled", True)
        objIUM.AddDataParameter("Icon", dr("Icon"), DbType.Binary)
        ' The node id passed to the constructor replaces the template's own node.
        objIUM.AddDataParameter("NodeId", m_NodeId)
        objIUM.AddDataParameter("SORT", dr("SORT"))
        objIUM.AddDataParameter("IsVorlage", False)

        objIUM.PerformInsert()
    End Sub

    Private Sub LoadVorlagen()
        Try
            Dim strSql As String = "SELECT * FROM fmsProjectTemplate where  IsVorlage = 1 ORDER BY SORT"

            Dim dt As DataTable = m_ds.RunQuery(strSql)

            If dt IsNot Nothing Then
                ' The column is added only to this in-memory table, and rows with a null ClassId
                ' leave it DBNull.
                dt.Columns.Add(New DataColumn("ClassName", GetType(String)))

                For Each dr As DataRow In dt.Rows
                    If IsDBNull(dr("ClassId")) = False Then
                        ' An id that matches no FMSClassIds member gets no name from Enum.GetName.
                        dr("ClassName") = [Enum].GetName(GetType(FMSClassIds), dr("ClassId"))
                    End If
                Next
            End If

            ' If RunQuery returned Nothing, the grid is bound to Nothing and shows no rows.
            dgvVorlagen.DataSource = dt
        Catch ex As Exception
            ' On failure the error is shown, the grid stays unbound and the dialog stays open.
            LogHandler.ShowError(GetType(FVorlagenVorlagen), "Fehler beim Laden der Vorlagen " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
