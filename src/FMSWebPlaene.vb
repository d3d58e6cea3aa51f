' Provides a maintenance form for web plans and the extra map layers attached to each plan. On
' load it builds the lookup tables for the layer combo boxes, defines the columns of both grids,
' then loads and filters the plan list. Selecting or clicking a plan row reads its PLAN_ID Guid
' and loads that plan's layers into the lower grid. Removal only sets an end date on plans, so the
' filter's "inactive" checkbox decides whether they stay visible. Layers can be added from
' presets, edited in a dialog, saved from the grid or deleted, and each add or delete reloads the
' lower grid.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports TORTERIO.PlugInLib

Public Class FMSWebPlaene

    ''' <summary>
    ''' Data source handed in by the constructor and passed to every FMFmsTree call, so all loads
    ''' and writes go through this one connection object.
    ''' </summary>
    Private m_ds As TORTERIODataSource

    ''' <summary>
    ''' Plan table bound to dgWebPlaene; it is replaced on every LoadData, and the filter and the
    ''' local end-date stamping act on whatever table is currently bound.
    ''' </summary>
    Dim m_dt As DataTable
    ''' <summary>
    ''' Layer table of the currently chosen plan, set by LoadAdditionalData; the add and delete
    ''' paths bind fresh tables straight to the grid without storing them here.
    ''' </summary>
    Dim m_additionalDt As DataTable

    ''' <summary>
    ''' In-memory lookup tables for the Typ and Projektion combo columns, each pairing a stored
    ''' value with its display text; they must exist before LoadAdditionalStruktur binds the combo
    ''' columns to them.
    ''' </summary>
    Dim m_dtLayerTypes As DataTable
    Dim m_dtProjectionTypes As DataTable

    Sub New(ByVal ds As TORTERIODataSource)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_ds = ds

        ' Attached here instead of with Handles, so moving to another plan row with the keyboard
        ' also reloads that plan's layers, not only a mouse click.
        AddHandler dgWebPlaene.SelectionChanged, AddressOf dgWebPlaene_SelectionChanged
    End Sub

    Private Sub FMSWebPlaene_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Order matters: the lookup tables must exist before the layer columns bind to them,
            ' and the plan columns are defined before LoadData binds rows so the data fills them
            ' by property name.
            CreateAdditionalLayerTypeData()
            LoadStruktur()
            LoadAdditionalStruktur()
            LoadData()

            dgWebPlaene.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvAdditional.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadData()
        Try
            ' A reload replaces the whole table, which drops any end dates that were only stamped
            ' locally, and the filter is applied again to the new rows.
            m_dt = FMFmsTree.LoadDataFMSWebPlaene(Me.m_ds)

            dgWebPlaene.DataSource = m_dt

            FilterData()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Public Sub FilterData()

        ' Starting from an always-true "1 = 1" lets each optional clause begin with "and" without
        ' tracking whether it is the first condition; for example, inactive unchecked and
        ' out-of-date checked gives "1 = 1 and End_Date is null and UebDateTime > CHDAT".
        Dim strCriteria As String = "1 = 1" & vbNewLine

        If Not chkInaktiveWebplaene.Checked Then
            strCriteria = strCriteria & "and End_Date is null" & vbNewLine
        End If

        If cbOutofDate.Checked Then
            ' Keeps only rows whose plan date (UebDateTime) is later than the web plan date
            ' (CHDAT), so these are the web plans that lag behind their source plan.
            strCriteria = strCriteria & "and UebDateTime > CHDAT" & vbNewLine
        End If

        dgfbWebPlaene.ManualFilter = strCriteria

    End Sub


    Private Sub LoadStruktur()
        Try
            'Webplan Handling
            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colWirtschaftskoerper", "Wirtschaftskörper", "Wirtschaftskoerper", 10, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colOBJBEZ", "Objekt", "BEZ", 10, 105, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colName", "Geschoss", "Name", 10, 105, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colRKVKEY", "RKV_KEY", "RKV_KEY", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colDWF", "DWF", "DWF", 10, 195, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colUEBDATE", "Plandatum", "UebDateTime", 10, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "dd.MM.yyyy HH:mm:ss", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colCHDAT", "Webplandatum", "CHDAT", 10, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "dd.MM.yyyy HH:mm:ss", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colID", "ID", "ID", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colEndDate", "Enddatum", "End_Date", 10, 95, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgWebPlaene, "colPLAN_ID", "PlanId", "PLAN_ID", 10, 95, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' The CellClick handlers find the button columns by the names colDelete and colEdit,
            ' so those names must match what these helper calls create.
            FMCommon.AddDeleteColumnToDG(dgWebPlaene)


        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadAdditionalStruktur()
        Try

            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colLAYER_ID", "LayerId", "LAYER_ID", 200, 110, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colPLAN_ID", "PlanId", "PLAN_ID", 200, 110, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colLAYERNAME", "Name", "LAYERNAME", 200, 70, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colLAYER_DISPLAYNAME", "Anzeigename", "LAYER_DISPLAYNAME", 200, 110, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colLAYER_GROUPNAME", "Gruppenname", "LAYER_GROUPNAME", 200, 90, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ' The combo columns store LAYER_TYPENAME and LAYER_PROJECTION and show the matching
            ' DISPLAY text, so a stored value absent from the lookup table has no entry to
            ' display.
            FMCommon.AddCmbBoxColumnToDG(dgvAdditional, "colLAYER_TYPENAME", "Typ", "LAYER_TYPENAME", 70, m_dtLayerTypes, "LAYER_TYPENAME_DISPLAY", "LAYER_TYPENAME", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
            FMCommon.AddCmbBoxColumnToDG(dgvAdditional, "colLAYER_PROJECTION", "Projektion", "LAYER_PROJECTION", 120, m_dtProjectionTypes, "LAYER_PROJECTION_DISPLAY", "LAYER_PROJECTION", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colVIEW_LEFT", "Links", "VIEW_LEFT", 30, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colVIEW_BOTTOM", "Unten", "VIEW_BOTTOM", 30, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colVIEW_RIGHT", "Rechts", "VIEW_RIGHT", 30, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgvAdditional, "colVIEW_TOP", "Oben", "VIEW_TOP", 30, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            FMCommon.AddCheckboxColumnToDG(dgvAdditional, "colIS_Visible", "Sichtbar", "IS_VISIBLE", 25, DataGridViewAutoSizeColumnsMode.Fill, False, True, False)

            FMCommon.AddEditColumnToDG(dgvAdditional)

            FMCommon.AddDeleteColumnToDG(dgvAdditional)


        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub CreateAdditionalLayerTypeData()
        'Typdaten für Additionals
        m_dtLayerTypes = New DataTable("addtypes")
        m_dtLayerTypes.Columns.Add("LAYER_TYPENAME", GetType(String))
        m_dtLayerTypes.Columns.Add("LAYER_TYPENAME_DISPLAY", GetType(String))

        ' These stored keys are what the preset menu handlers write, such as "WMTS" and "OSM", so
        ' renaming a key here breaks how existing rows show in the combo.
        m_dtLayerTypes.Rows.Add({"OSM", "OpenStreetMaps"})
        m_dtLayerTypes.Rows.Add({"WMTS", "WMTS"})
        m_dtLayerTypes.Rows.Add({"DOX", "TGA Elemente"})

        m_dtProjectionTypes = New DataTable("addtypes")
        m_dtProjectionTypes.Columns.Add("LAYER_PROJECTION", GetType(String))
        m_dtProjectionTypes.Columns.Add("LAYER_PROJECTION_DISPLAY", GetType(String))

        ' Projection codes are kept as "EPSG:nnnn" strings; the preset layers all use
        ' "EPSG:31256", which must stay one of these rows to show in the Projektion column.
        m_dtProjectionTypes.Rows.Add({"EPSG:31254", "AT GK West (EPSG 31254)"})
        m_dtProjectionTypes.Rows.Add({"EPSG:31255", "AT GK Zentral (EPSG 31255)"})
        m_dtProjectionTypes.Rows.Add({"EPSG:31256", "AT GK Ost (EPSG 31256)"})

        m_dtProjectionTypes.Rows.Add({"EPSG:31257", "AT BMN GK West (EPSG 31257)"})
        m_dtProjectionTypes.Rows.Add({"EPSG:31258", "AT BMN GK Zentral (EPSG 31258)"})
        m_dtProjectionTypes.Rows.Add({"EPSG:31259", "AT BMN GK Ost (EPSG 31259)"})

        m_dtProjectionTypes.Rows.Add({"EPSG:3857", "Web Mercator WGS 84"})
    End Sub

    Private Sub mnuWebplaeneEntfernen_Click(sender As Object, e As EventArgs) Handles mnuWebplaeneEntfernen.Click
        Try

            Dim idList As List(Of Integer) = New List(Of Integer)
            ' Converts the ID column of each selected row to an integer; only these numeric IDs
            ' are passed on, not the PLAN_ID Guids.
            For Each row As DataGridViewRow In dgWebPlaene.SelectedRows
                Dim id = Convert.ToInt32(row.Cells("colID").Value)
                idList.Add(id)
            Next

            WebPlaeneEntfernen(idList)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Löschen der Webpläne. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub WebPlaeneEntfernen(ByVal idList As List(Of Integer))
        Try
            ' With the null-conditional, a Nothing list makes the comparison Nothing, which If
            ' treats as false, so an empty or missing list shows the "select a plan" message.
            If idList?.Count > 0 Then
                If MsgBox("Sollen die Webpläne wirklich gelöscht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Webpläne löschen?") = MsgBoxResult.Yes Then
                    ' Plans are not deleted, only given an end date, which is why the inactive
                    ' checkbox can show them again.
                    FMFmsTree.SetWebPlaeneEndDate(idList, Me.m_ds)

                    For Each row As DataGridViewRow In dgWebPlaene.SelectedRows
                        ' Stamps the selected rows locally with the current time so FilterData
                        ' hides them at once without reloading from the data source.
                        row.Cells("colEndDate").Value = Now
                    Next

                    FilterData()
                End If
            Else
                MsgBox("Bitte einen Webplan auswählen zum Löschen.", MsgBoxStyle.Information, "Kein Plan ausgewählt")
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Löschen der Webpläne. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub chkInaktiveWebplaene_CheckedChanged(sender As Object, e As EventArgs) Handles chkInaktiveWebplaene.CheckedChanged
        Try
            FilterData()

        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Anzeigen der entfernten Webpläne. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgWebPlaene_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgWebPlaene.CellClick
        ' Row index -1 is the header row, so header clicks are ignored; a click on the delete
        ' button removes only the clicked row's plan.
        If (e.ColumnIndex = dgWebPlaene.Columns("colDelete").Index AndAlso e.RowIndex >= 0) Then
            Dim row As DataGridViewRow = dgWebPlaene.Rows(e.RowIndex)
            WebPlaeneEntfernen(New List(Of Integer)({Convert.ToInt32(row.Cells("colID").Value)}))
        ElseIf e.RowIndex >= 0 Then
            Dim planId = dgWebPlaene.Rows(e.RowIndex).Cells("colPLAN_ID").Value
            ' The TypeOf test also rejects DBNull, so plans without a plan id leave the layer grid
            ' unchanged.
            If Not planId Is Nothing AndAlso TypeOf (planId) Is Guid Then
                LoadAdditionalData(planId.ToString)
            End If
        End If
    End Sub

    Private Sub dgvAdditional_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAdditional.CellClick
        ' The edit dialog is modal and disposed afterwards; the layer grid is not reloaded here,
        ' so changes made in the dialog only show after the next reload of this plan's layers.
        If (e.ColumnIndex = dgvAdditional.Columns("colEdit").Index AndAlso e.RowIndex >= 0) Then
            Dim additionalId As Guid = dgvAdditional.Rows(e.RowIndex).Cells("colLAYER_ID").Value

            Dim fEdit = New FEditAdditional(m_ds, additionalId.ToString)
            fEdit.StartPosition = FormStartPosition.CenterParent
            fEdit.ShowDialog(Me.ParentForm)
            fEdit.Dispose()
        ElseIf (e.ColumnIndex = dgvAdditional.Columns("colDelete").Index AndAlso e.RowIndex >= 0) Then
            ' Both Guids are read straight from the row, so the grid can be reloaded for the same
            ' plan after the delete without going back to the upper grid.
            Dim additionalId As Guid = dgvAdditional.Rows(e.RowIndex).Cells("colLAYER_ID").Value
            Dim planId As Guid = dgvAdditional.Rows(e.RowIndex).Cells("colPLAN_ID").Value

            ' This path deletes at once with no confirmation prompt, unlike plan removal.
            FMFmsTree.deleteAdditional(m_ds, additionalId.ToString)
            dgvAdditional.DataSource = FMFmsTree.LoadAdditionalData(m_ds, planId.ToString, "")
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cbOutofDate_CheckedChanged(sender As Object, e As EventArgs) Handles cbOutofDate.CheckedChanged
        FilterData()
    End Sub

    Private Sub mnuPlanOeffnen_Click(sender As Object, e As EventArgs) Handles mnuPlanOeffnen.Click
        Try
            ' Exactly one selected row is required; with none or several the user gets a message
            ' instead.
            If (dgWebPlaene.SelectedRows.Count = 1) Then
                Dim planPath As String = dgWebPlaene.SelectedRows(0).Cells("colDWF").Value

                If Not planPath Is Nothing AndAlso planPath.Length > 0 Then
                    ' The DWF column holds a drawing path, opened through the plug-in manager; an
                    ' empty path does nothing.
                    PlugInManager.Instance.OpenDrawingWaitForNew(planPath)
                End If
            Else
                MsgBox("Bitte einen Plan auswählen.", MsgBoxStyle.Information, "Kein Plan ausgewählt")
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Öffnen des Plans. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        LoadData()
    End Sub

    Private Sub mnuWebplanOeffnen_Click(sender As Object, e As EventArgs) Handles mnuWebplanOeffnen.Click
        Try
            If (dgWebPlaene.SelectedRows.Count = 1) Then
                ' The web link is looked up by the numeric ID column, not by PLAN_ID, and a blank
                ' result opens nothing.
                Dim planId As Integer = Convert.ToInt32(dgWebPlaene.SelectedRows(0).Cells("colID").Value)
                Dim link As String = FMFmsTree.GetWebPlanLink(m_ds, planId)

                If Not String.IsNullOrWhiteSpace(link) Then
                    ' Process.Start with a link string hands it to the shell, which opens it in
                    ' the default handler for that kind of link.
                    Process.Start(link)
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Öffnen des Webplans. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadAdditionalData(planId As String)
        Try
            m_additionalDt = FMFmsTree.LoadAdditionalData(Me.m_ds, planId, "")
            dgvAdditional.DataSource = m_additionalDt

        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Try
            ' Only the first selected row is saved even when several are selected; with no
            ' selection nothing happens and no message is shown.
            If (dgvAdditional.SelectedRows.Count > 0) Then
                Dim row = dgvAdditional.SelectedRows(0)

                Dim additionalId = row.Cells("colLAYER_ID").Value.ToString()

                Dim valueList As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                For Each cell As DataGridViewCell In row.Cells
                    ' Columns without a DataPropertyName, such as the edit and delete buttons, are
                    ' skipped, so the dictionary maps data column names to raw cell values; for
                    ' example {"LAYERNAME": "BaseMap", "IS_VISIBLE": True, ...}, with a repeated
                    ' name keeping the last value.
                    If Not String.IsNullOrEmpty(dgvAdditional.Columns(cell.ColumnIndex).DataPropertyName) Then
                        Dim columnName As String = dgvAdditional.Columns(cell.ColumnIndex).DataPropertyName

                        valueList(columnName) = cell.Value
                    End If
                Next

                FMFmsTree.UpdateAdditionalRow(Me.m_ds, additionalId, valueList)

                MsgBox("Additional wurde erfolgreich gespeichert", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Speichern" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgWebPlaene_SelectionChanged(sender As Object, e As EventArgs)
        ' Uses the first selected row, which with full-row selection is the row the user moved to.
        If (dgWebPlaene.SelectedRows.Count > 0) Then
            Dim planId = dgWebPlaene.SelectedRows(0).Cells("colPLAN_ID").Value
            If Not planId Is Nothing AndAlso TypeOf (planId) Is Guid Then
                LoadAdditionalData(planId.ToString)
            End If
        End If
    End Sub

    Private Sub btnAddAdditional_Click(sender As Object, e As EventArgs) Handles btnAddAdditional.Click
        ' Opens the preset menu at the cursor, converted into the button's own coordinates because
        ' the menu is shown relative to the button.
        cmsOptions.Show(btnAddAdditional, btnAddAdditional.PointToClient(Cursor.Position))
    End Sub

    Private Sub tsmiBaseMap_Click(sender As Object, e As EventArgs) Handles tsmiBaseMap.Click
      Try
        ' Throws if no plan row is selected, and the Catch reports it; a DBNull PLAN_ID turns into
        ' an empty string here, which makes addAdditional throw its "no plan id" message.
        Dim planId = dgWebPlaene.SelectedRows(0).Cells("colPLAN_ID").Value.ToString
        Dim additionalId As Guid = addAdditional(planId, "WMTS", "BaseMap", "BaseMap", "WMTS", "EPSG:31256", 0, 0, 0, 0)

        ' The layer's WMTS settings are stored as separate named parameters against the new layer
        ' id, so the layer row must be created first to get that id.
        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "LayerName", "basemap")
        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "WMTSUrl", "https://basemap.at/wmts/1.0.0/WMTSCapabilities.xml")
      Catch ex As Exception
        LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Hinzufügen der Daten " & ex.Message, ex)
      End Try
    End Sub
    Private Sub tsmiBaseMapSatellit_Click(sender As Object, e As EventArgs) Handles tsmiBaseMapSatellit.Click
      Try
        Dim planId = dgWebPlaene.SelectedRows(0).Cells("colPLAN_ID").Value.ToString

        ' The satellite preset creates two layers in the same group, an image layer and a labelled
        ' overlay; if the second add fails, the first layer and its parameters stay in place.
        Dim additionalId As Guid = addAdditional(planId, "WMTS", "Satellitenkarte", "BaseMap Satellit", "WMTS", "EPSG:31256", 0, 0, 0, 0)

        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "LayerName", "bmaporthofoto30cm")
        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "WMTSUrl", "https://basemap.at/wmts/1.0.0/WMTSCapabilities.xml")

        additionalId = addAdditional(planId, "WMTS", "Overlay", "BaseMap Satellit", "WMTS", "EPSG:31256", 0, 0, 0, 0)

        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "LayerName", "bmapoverlay")
        FMFmsTree.AddNewAdditionalParam(Me.m_ds, additionalId.ToString, "WMTSUrl", "https://basemap.at/wmts/1.0.0/WMTSCapabilities.xml")
      Catch ex As Exception
        LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Hinzufügen der Daten " & ex.Message, ex)
      End Try
    End Sub
    Private Sub tsmiOpenStreetMap_Click(sender As Object, e As EventArgs) Handles tsmiOpenStreetMap.Click
        Try
            Dim planId = dgWebPlaene.SelectedRows(0).Cells("colPLAN_ID").Value.ToString
            ' OSM layers get no extra parameters, only the layer row itself.
            addAdditional(planId, "OSM", "Karte", "OpenStreetmap", "OSM", "EPSG:31256", 0, 0, 0, 0)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FMSWebPlaene), "Fehler beim Hinzufügen der Daten " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one layer row for the plan, reloads the layer grid for that plan and returns the new
    ''' layer id so callers can attach parameters; the presets pass 0 for all four view bounds.
    ''' </summary>
    Private Function addAdditional(planId As String, layerName As String, layerDisplayName As String, layerGroupName As String, layerTypeName As String, layerProjection As String, viewLeft As Double, viewBottom As Double, viewRight As Double, viewTop As Double) As Guid
        'LayerName=bmaporthofoto30cm WMTSUrl=https://basemap.at/wmts/1.0.0/WMTSCapabilities.xml
        If String.IsNullOrEmpty(planId) Then Throw New Exception("Der gewählte Plan hat keine Plan-Id.")
        ' Note the argument order at this call: the display name is passed before the layer name.
        Dim additionalId As Guid = FMFmsTree.AddNewAdditional(Me.m_ds, planId, layerDisplayName, layerName, layerGroupName, layerTypeName, layerProjection, viewLeft, viewBottom, viewRight, viewTop)
        dgvAdditional.DataSource = FMFmsTree.LoadAdditionalData(Me.m_ds, planId, "")

        Return additionalId
    End Function

End Class
