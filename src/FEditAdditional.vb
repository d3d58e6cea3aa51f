''' <summary>
''' A dialog for editing one layer's additional parameters (dgAdditional) and its view extent
''' (dgView), with every data call sent to TORTERIO.BLL.FMFmsTree using the shared m_ds and
''' m_layerId. On load it defines both grids' columns first and then binds the data. Deleting or
''' adding a parameter and saving a view row each write through FMFmsTree and then rebind the
''' affected grid from a fresh load. A view extent is saved either from a grid row or from pasted
''' X/Y pairs. In both cases a centre point is widened by Bereich on every side into a
''' VIEW_LEFT/BOTTOM/RIGHT/TOP dictionary.
''' </summary>
Public Class FEditAdditional
    ''' <summary>
    ''' Data source handed unchanged to every FMFmsTree load, add, update and delete call.
    ''' </summary>
    Dim m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Only LoadData sets this; later reloads bind the grid directly to a freshly loaded table.
    ''' </summary>
    Dim m_dt As Data.DataTable
    ''' <summary>
    ''' Layer key passed as a string to every load, add and view update of this form.
    ''' </summary>
    Private m_layerId As String

    Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, layerId As String)
        MyBase.New()

        'Dieser Aufruf ist für Windows Form-Designer erforderlich.
        InitializeComponent()
        m_ds = ds
        m_layerId = layerId
        ' The menu is attached only to dgView, so pasting coordinates is offered just on the view
        ' grid.
        Dim contextMenu As New ContextMenuStrip
        Dim einfuegen As New ToolStripMenuItem("Einfügen")
        contextMenu.Items.Add(einfuegen)
        AddHandler einfuegen.Click, AddressOf tstmiEinfuegen_Click
        dgView.ContextMenuStrip = contextMenu

    End Sub
    'Load Struktur
    Private Sub LoadStruktur()
        Try
            ' The handlers look up cells by the names colRowId and colLayerId, so renaming these
            ' columns breaks delete and save.
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAdditional, "colRowId", "RowId", "ROW_ID", 10, 105, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAdditional, "colLayerId", "LayerId", "LAYER_ID", 10, 105, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAdditional, "colParamName", "ParamName", "PARAM_NAME", 300, 105, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAdditional, "colParamValue", "ParamValue", "PARAM_VALUE", 500, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' dgAdditional_CellClick finds the delete column by the name colDelete.
            TORTERIO.BLL.FMCommon.AddDeleteColumnToDG(dgAdditional)


        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadViewStruktur()
        Try
            ' dgView_CellClick reads the extent and Bereich cells by these column names.
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colLayerId", "LayerId", "LAYER_ID", 10, 105, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colVIEW_LEFT", "Links", "VIEW_LEFT", 30, 110, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colVIEW_BOTTOM", "Unten", "VIEW_BOTTOM", 30, 110, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colVIEW_RIGHT", "Rechts", "VIEW_RIGHT", 30, 110, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colVIEW_TOP", "Oben", "VIEW_TOP", 30, 110, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgView, "colBereich", "Bereich in m", "Bereich", 10, 150, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' dgView_CellClick finds the save column by the name colSave.
            TORTERIO.BLL.FMCommon.AddSaveColumnToDG(dgView)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub FEditAdditional_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Columns are created before LoadData binds, so the bound fields land in these named
            ' columns through their data property names.
            LoadStruktur()
            LoadViewStruktur()
            LoadData()


            dgAdditional.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadData()
        Try
            ' Both grids are filled from the same data source and layer, parameters first and view
            ' values second.
            m_dt = TORTERIO.BLL.FMFmsTree.LoadAdditionalParams(m_ds, m_layerId)
            dgAdditional.DataSource = m_dt
            dgView.DataSource = TORTERIO.BLL.FMFmsTree.LoadAdditionalsViewValue(m_ds, m_layerId)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgAdditional_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgAdditional.CellClick
        ' A header click has RowIndex -1 and is ignored. So is a click in any column other than
        ' delete.
        If e.ColumnIndex = dgAdditional.Columns("colDelete").Index AndAlso e.RowIndex >= 0 Then
            Dim rowIdObject As Object = dgAdditional.Rows(e.RowIndex).Cells("colRowId").Value
            Dim layerIdObject As Object = dgAdditional.Rows(e.RowIndex).Cells("colLayerId").Value

            ' The casts need both cells to hold Guid values. This handler has no Try, so a failed
            ' cast is not routed to ShowError.
            Dim rowId As Guid = CType(rowIdObject, Guid)
            Dim layerId As Guid = CType(layerIdObject, Guid)

            TORTERIO.BLL.FMFmsTree.deleteAdditionalParam(m_ds, rowId.ToString)
            ' The reload uses the layer id read from the clicked row rather than m_layerId.
            dgAdditional.DataSource = TORTERIO.BLL.FMFmsTree.LoadAdditionalParams(m_ds, layerId.ToString)
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Try
            ' Only the first selected row is saved; with no selection the click does nothing.
            If dgAdditional.SelectedRows.Count > 0 Then
                Dim row As DataGridViewRow = dgAdditional.SelectedRows(0)
                Dim rowId As String = row.Cells("colRowId").Value.ToString()
                Dim paramsDict As New Dictionary(Of String, Object)
                ' Keys are the columns' data property names, such as PARAM_NAME or PARAM_VALUE.
                ' Columns with no data property name are left out.
                For Each cell As DataGridViewCell In row.Cells
                    ' Prüfen, ob DataPropertyName nicht Nothing und nicht leer ist
                    If Not String.IsNullOrEmpty(dgAdditional.Columns(cell.ColumnIndex).DataPropertyName) Then
                        Dim columnName As String = dgAdditional.Columns(cell.ColumnIndex).DataPropertyName
                        paramsDict(columnName) = cell.Value
                    End If
                Next

                TORTERIO.BLL.FMFmsTree.UpdateAdditionalParamsRow(m_ds, rowId, paramsDict)
                MsgBox("Der zugewiesener Parameter wurde erfolgreich gespeichert", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Speichern" & ex.Message, ex)
        End Try
    End Sub
    Private Sub btnAddAdditionalParams_Click(sender As Object, e As EventArgs) Handles btnAddAdditionalParams.Click
        Try
            ' The new parameter starts with an empty name and value. The rebind makes it appear
            ' for editing.
            TORTERIO.BLL.FMFmsTree.AddNewAdditionalParam(m_ds, m_layerId, "", "")
            dgAdditional.DataSource = TORTERIO.BLL.FMFmsTree.LoadAdditionalParams(m_ds, m_layerId)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Hinzufügen der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgView.CellClick
        If e.ColumnIndex = dgView.Columns("colSave").Index AndAlso e.RowIndex >= 0 Then
          Try
            ' Each cell Object converts implicitly to Double. A value that cannot convert throws
            ' and is reported by the Catch below.
            Dim viewLeft As Double = dgView.Rows(e.RowIndex).Cells("colVIEW_LEFT").Value
            Dim viewBottom As Double = dgView.Rows(e.RowIndex).Cells("colVIEW_BOTTOM").Value
            Dim viewRight As Double = dgView.Rows(e.RowIndex).Cells("colVIEW_RIGHT").Value
            Dim viewTop As Double = dgView.Rows(e.RowIndex).Cells("colVIEW_TOP").Value
            Dim bereich As Double = dgView.Rows(e.RowIndex).Cells("colBereich").Value

            ' Empty axis strings make CalculateViewExtent centre on the current extent. Example:
            ' left 10, right 30, bottom 0, top 20, Bereich 5 give centre (20, 10) and a new extent
            ' of 15, 5, 25, 15.
            TORTERIO.BLL.FMFmsTree.UpdateAdditionalRow(m_ds, m_layerId, CalculateViewExtent("", "", viewLeft, viewBottom, viewRight, viewTop, bereich))
            dgView.DataSource = TORTERIO.BLL.FMFmsTree.LoadAdditionalsViewValue(m_ds, m_layerId)
          Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Speichern" & ex.Message, ex)
          End Try
        End If
    End Sub
    ''' <summary>
    ''' Omitted Double parameters default to 0, since Nothing for a Double is 0.
    ''' </summary>
    Private Function CalculateViewExtent(Optional xAxis As String = "", Optional yAxis As String = "",
                                            Optional viewLeft As Double = Nothing, Optional viewBottom As Double = Nothing,
                                            Optional viewRight As Double = Nothing, Optional viewTop As Double = Nothing,
                                            Optional bereich As Double = Nothing) As Dictionary(Of String, Object)
        Dim x As Double
        Dim y As Double
        ' If either axis is blank, both coordinates come from the midpoint of the passed extent;
        ' otherwise both are parsed.
        If String.IsNullOrWhiteSpace(xAxis) OrElse String.IsNullOrWhiteSpace(yAxis) Then
            x = (viewLeft + viewRight) / 2
            y = (viewTop + viewBottom) / 2
        Else
            ' Double.Parse uses the current culture and throws on unparsable text, which the
            ' calling handler's Catch reports.
            x = Double.Parse(xAxis)
            y = Double.Parse(yAxis)
        End If

        ' The paste path passes the Bereich shown in the view grid.
        Return GetViewDictionary(x - bereich, y - bereich, x + bereich, y + bereich)
    End Function
    'Fasst die Eingabe in einer View Struktur zusammen
    Private Function GetViewDictionary(left As Double, bottom As Double, right As Double, top As Double)
        ' The keys match the data property names of the view columns, which is how
        ' UpdateAdditionalRow receives them here.
        Dim viewCalc As Dictionary(Of String, Object) = New Dictionary(Of String, Object) From {
                  {"VIEW_LEFT", left},
                  {"VIEW_BOTTOM", bottom},
                  {"VIEW_RIGHT", right},
                  {"VIEW_TOP", top}
                  }
        Return viewCalc
    End Function

    Private Sub tstmiEinfuegen_Click(sender As Object, e As EventArgs)
        Try
            ' Expected clipboard content is one or more lines, each holding an X and a Y value
            ' separated by a tab.
            Dim clipboardText As String = Clipboard.GetText()

            If String.IsNullOrEmpty(clipboardText) Then Return

            ' Lines are split only on CR LF. A trailing line break yields an empty last entry,
            ' which is skipped below.
            Dim lines() As String = clipboardText.Split({vbCrLf}, StringSplitOptions.None)
            For Each line As String In lines
                If Not String.IsNullOrEmpty(line) Then
                    Dim values() As String = line.Split(vbTab)
                    ' Only lines with exactly two tab-separated fields are used, for example
                    ' "2500.5<TAB>1200.0".
                    If values.Length = 2 Then
                        Dim xAxis As String = values(0).Trim()
                        Dim yAxis As String = values(1).Trim()

                        ' Bereich is read from the first view row, so dgView must hold at least
                        ' one row. Each valid line overwrites the stored extent, so the last valid
                        ' line decides the result.
                        Dim viewExtent As Dictionary(Of String, Object) = CalculateViewExtent(xAxis, yAxis, bereich:=dgView.Rows(0).Cells("colBereich").Value)
                        TORTERIO.BLL.FMFmsTree.UpdateAdditionalRow(m_ds, m_layerId, viewExtent)
                        dgView.DataSource = TORTERIO.BLL.FMFmsTree.LoadAdditionalsViewValue(m_ds, m_layerId)
                    Else
                        ' The message appears once for each malformed line, and the loop then goes
                        ' on to the next line.
                        MsgBox("Ungültiges Format in der Zwischenablage.", MsgBoxStyle.Information, "Fehler")
                    End If
                End If
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FEditAdditional), "Fehler beim Einfügen der Daten. " & ex.Message, ex)
        End Try
    End Sub
End Class
