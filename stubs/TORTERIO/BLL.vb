' Stand-ins for the host's business layers (TORTERIO.BLL): not the host's code, written from the
' plug-in's calls. They run real, parameterised queries on the tables of src/schema.sql and
' stubs/db/stub-tables.sql.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL.Extensions
    Public Module DictionaryExtensions
        ''' <summary>Adds the pair unless the key is there; True when it was added.</summary>
        <Extension>
        Public Function TryAdd(Of TKey, TValue)(dict As Dictionary(Of TKey, TValue), key As TKey, value As TValue) As Boolean
            If dict.ContainsKey(key) Then Return False
            dict.Add(key, value)
            Return True
        End Function
    End Module
End Namespace

Namespace TORTERIO.BLL

    ''' <summary>A parameterised INSERT or UPDATE of one table, built from column/value pairs.</summary>
    Public Class InsertUpateManager
        Private ReadOnly m_ds As TORTERIODataSource
        Private ReadOnly m_Table As String
        Private ReadOnly m_Data As New List(Of KeyValuePair(Of String, Object))
        Private ReadOnly m_Where As New List(Of KeyValuePair(Of String, Object))

        Public Sub New(ds As TORTERIODataSource, table As String)
            m_ds = ds : m_Table = table
        End Sub

        Public Sub AddDataParameter(column As String, value As Object, Optional type As DbType = DbType.Object)
            m_Data.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        Public Sub AddWhereParameter(column As String, value As Object)
            m_Where.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        Private Function Params() As IDataParameter()
            Dim l As New List(Of IDataParameter)
            For i As Integer = 0 To m_Data.Count - 1
                l.Add(m_ds.GetNewParameter("d" & i, m_Data(i).Value))
            Next
            For i As Integer = 0 To m_Where.Count - 1
                l.Add(m_ds.GetNewParameter("w" & i, m_Where(i).Value))
            Next
            Return l.ToArray()
        End Function

        Public Function PerformInsert() As Integer
            Dim cols = m_Data.Select(Function(p) "[" & p.Key & "]")
            Dim vals = m_Data.Select(Function(p, i) "@d" & i)
            Return m_ds.ExcecuteNonQuery("INSERT INTO [" & m_Table & "] (" & String.Join(",", cols) & ") VALUES (" & String.Join(",", vals) & ")", Params())
        End Function

        Public Function PerformUpdate() As Integer
            Dim sets = m_Data.Select(Function(p, i) "[" & p.Key & "]=@d" & i)
            Dim sql As String = "UPDATE [" & m_Table & "] SET " & String.Join(",", sets)
            If m_Where.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", m_Where.Select(Function(p, i) "[" & p.Key & "]=@w" & i))
            Return m_ds.ExcecuteNonQuery(sql, Params())
        End Function

        Public Function SelectMaxId(column As String) As Integer
            Return CInt(m_ds.GetValue("SELECT MAX([" & column & "]) FROM [" & m_Table & "]"))
        End Function
    End Class

    Public NotInheritable Class FMCommon

        Private Shared Function AddColumn(dg As DataGridView, col As DataGridViewColumn, name As String, header As String, dataProperty As String, width As Integer, autoSize As DataGridViewAutoSizeColumnMode, [readOnly] As Boolean, visible As Boolean) As DataGridViewColumn
            col.Name = name : col.HeaderText = header : col.DataPropertyName = dataProperty
            col.Width = width : col.AutoSizeMode = autoSize : col.ReadOnly = [readOnly] : col.Visible = visible
            dg.Columns.Add(col)
            Return col
        End Function

        Private Shared Function ColumnMode(mode As DataGridViewAutoSizeColumnsMode) As DataGridViewAutoSizeColumnMode
            Return If(mode = DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.NotSet)
        End Function

        Public Shared Sub AddTextboxColumnToDG(dg As DataGridView, name As String, header As String, dataProperty As String, minWidth As Integer, width As Integer, autoSize As DataGridViewAutoSizeColumnsMode, [readOnly] As Boolean, visible As Boolean, format As String, alignment As DataGridViewContentAlignment, nullValue As Object)
            Dim col = AddColumn(dg, New DataGridViewTextBoxColumn, name, header, dataProperty, width, ColumnMode(autoSize), [readOnly], visible)
            col.MinimumWidth = Math.Max(2, minWidth)
            col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = alignment
        End Sub

        Public Shared Sub AddCmbBoxColumnToDG(dg As DataGridView, name As String, header As String, dataProperty As String, width As Integer, source As Object, displayMember As String, valueMember As String, autoSize As DataGridViewAutoSizeColumnsMode, [readOnly] As Boolean, visible As Boolean, format As String, alignment As DataGridViewContentAlignment)
            Dim col As New DataGridViewComboBoxColumn With {.DataSource = source, .DisplayMember = displayMember, .ValueMember = valueMember}
            AddColumn(dg, col, name, header, dataProperty, width, ColumnMode(autoSize), [readOnly], visible)
        End Sub

        Public Shared Sub AddCheckboxColumnToDG(dg As DataGridView, name As String, header As String, dataProperty As String, width As Integer, autoSize As DataGridViewAutoSizeColumnsMode, [readOnly] As Boolean, visible As Boolean, threeState As Boolean)
            AddColumn(dg, New DataGridViewCheckBoxColumn With {.ThreeState = threeState}, name, header, dataProperty, width, ColumnMode(autoSize), [readOnly], visible)
        End Sub

        Private Shared Sub AddButtonColumn(dg As DataGridView, name As String, text As String)
            AddColumn(dg, New DataGridViewButtonColumn With {.Text = text, .UseColumnTextForButtonValue = True}, name, "", "", 30, DataGridViewAutoSizeColumnMode.NotSet, True, True)
        End Sub

        Public Shared Sub AddDeleteColumnToDG(dg As DataGridView)
            AddButtonColumn(dg, "colDelete", "X")
        End Sub

        Public Shared Sub AddEditColumnToDG(dg As DataGridView)
            AddButtonColumn(dg, "colEdit", "...")
        End Sub

        Public Shared Sub AddSaveColumnToDG(dg As DataGridView)
            AddButtonColumn(dg, "colSave", "OK")
        End Sub

        Public Shared Function FromX14Date(text As String) As DateTime
            Return DateTime.ParseExact(text, "yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Shared Function ToX14Date(d As DateTime) As String
            Return d.ToString("yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Shared Sub DirectoryCopy(source As String, target As String, copySubDirs As Boolean)
            target = target.Replace("\"c, Path.DirectorySeparatorChar)
            Directory.CreateDirectory(target)
            For Each f As String In Directory.GetFiles(source)
                File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
            Next
            If copySubDirs Then
                For Each d As String In Directory.GetDirectories(source)
                    DirectoryCopy(d, Path.Combine(target, Path.GetFileName(d)), True)
                Next
            End If
        End Sub

        ''' <summary>Puts a first row with the value "-1" and the given text into the table.</summary>
        Public Shared Sub InsertLeerzeileToDatatable(dt As DataTable, valueMember As String, displayMember As String, text As String)
            Dim r As DataRow = dt.NewRow()
            r(valueMember) = Convert.ChangeType("-1", dt.Columns(valueMember).DataType)
            r(displayMember) = text
            dt.Rows.InsertAt(r, 0)
        End Sub
    End Class

    Public NotInheritable Class FMLiegenschaftsLayer
        Public Shared Function GetLiegDaten(ds As TORTERIODataSource, liegId As String) As DataRow
            Dim dt = ds.RunQuery("SELECT * FROM T_LIEGENSCHAFT WHERE LIEGID=@id", ds.GetNewParameter("id", liegId))
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Function

        ''' <summary>All properties, with "column - LIEGID" as WirtMitLiegID, sorted by that column.</summary>
        Public Shared Function GetAlleLiegenschaften(ds As TORTERIODataSource, sortColumn As String) As DataTable
            Dim dt = ds.RunQuery("SELECT * FROM T_LIEGENSCHAFT ORDER BY [" & sortColumn.Replace("]", "") & "]")
            dt.Columns.Add("WirtMitLiegID", GetType(String))
            For Each r As DataRow In dt.Rows
                r("WirtMitLiegID") = Convert.ToString(r(sortColumn)) & " - " & Convert.ToString(r("LIEGID"))
            Next
            Return dt
        End Function
    End Class

    Public NotInheritable Class FMObjektLayer
        ''' <summary>The object's name (BEZ) for the key "LIEGID-OBJID...", or "" when none.</summary>
        Public Shared Function GetObjektDaten(ds As TORTERIODataSource, rkvId As String, withLiegId As Boolean) As String
            If rkvId Is Nothing OrElse rkvId.Length < 10 Then Return ""
            Dim v = ds.GetValue("SELECT BEZ FROM T_OBJEKT WHERE LIEGID=@l AND OBJID=@o", ds.GetNewParameter("l", rkvId.Substring(0, 6)), ds.GetNewParameter("o", rkvId.Substring(7, 3)))
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return If(withLiegId, rkvId.Substring(0, 10) & " ", "") & v.ToString()
        End Function
    End Class

    Public NotInheritable Class FMPerson
        ''' <summary>The names of the person numbers in the separated list, joined the same way.</summary>
        Public Shared Function PNRs2Names(ds As TORTERIODataSource, pnrs As String, separator As String) As String
            Dim names As New List(Of String)
            For Each pnr As String In pnrs.Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries)
                Dim v = ds.GetValue("SELECT CONCAT(VORNAME, ' ', NACHNAME) FROM T_PERSON WHERE PNR=@p", ds.GetNewParameter("p", pnr.Trim()))
                names.Add(If(v Is Nothing OrElse IsDBNull(v), pnr.Trim(), v.ToString()))
            Next
            Return String.Join(separator, names)
        End Function
    End Class

    Public NotInheritable Class FMWebLayer
        Public Shared Function GetWebConfigProperty(ds As TORTERIODataSource, key As String, defaultValue As String) As String
            If ds Is Nothing Then Return defaultValue
            Dim v = ds.GetValue("SELECT CONFIG_VALUE FROM WEB_CONFIG WHERE CONFIG_KEY=@k", ds.GetNewParameter("k", key))
            If v Is Nothing OrElse IsDBNull(v) Then Return defaultValue
            Return v.ToString()
        End Function

        Public Shared Function GetWebConfigBoolean(ds As TORTERIODataSource, key As String, defaultValue As Boolean) As Boolean
            Dim v As String = GetWebConfigProperty(ds, key, Nothing)
            Dim b As Boolean
            If v Is Nothing Then Return defaultValue
            If v = "1" Then Return True
            If v = "0" Then Return False
            Return If(Boolean.TryParse(v, b), b, defaultValue)
        End Function
    End Class

    ''' <summary>Web plans (FMS_WEBPLAN, keyed by the fmsProject ID), their layers and layer parameters.</summary>
    Public NotInheritable Class FMFmsTree
        Public Shared Function LoadDataFMSWebPlaene(ds As TORTERIODataSource) As DataTable
            Return ds.RunQuery("SELECT l.Wirtschaftskoerper, o.BEZ, p.NAME AS Name, p.RKV_KEY, p.DWF, w.UebDateTime, w.CHDAT, w.ID, w.End_Date, w.PLAN_ID " &
                               "FROM FMS_WEBPLAN w JOIN fmsProject p ON p.ID = w.ID " &
                               "LEFT JOIN T_LIEGENSCHAFT l ON l.LIEGID = LEFT(p.RKV_KEY, 6) " &
                               "LEFT JOIN T_OBJEKT o ON o.LIEGID = LEFT(p.RKV_KEY, 6) AND o.OBJID = SUBSTRING(p.RKV_KEY, 8, 3) ORDER BY p.RKV_KEY")
        End Function

        Public Shared Sub SetWebPlaeneEndDate(ids As List(Of Integer), ds As TORTERIODataSource)
            For Each id As Integer In ids
                ds.ExcecuteNonQuery("UPDATE FMS_WEBPLAN SET End_Date=@d WHERE ID=@id", ds.GetNewParameter("d", Now), ds.GetNewParameter("id", id))
            Next
        End Sub

        Public Shared Function GetWebPlanLink(ds As TORTERIODataSource, id As Integer) As String
            Dim planId = ds.GetValue("SELECT PLAN_ID FROM FMS_WEBPLAN WHERE ID=@id AND End_Date IS NULL", ds.GetNewParameter("id", id))
            If planId Is Nothing OrElse IsDBNull(planId) Then Return ""
            Return FMWebLayer.GetWebConfigProperty(ds, "RKVView_URL", "") & "/plan/" & planId.ToString()
        End Function

        Public Shared Function LoadAdditionalData(ds As TORTERIODataSource, planId As String, layerId As String) As DataTable
            Dim sql As String = "SELECT * FROM FMS_WEBPLAN_LAYER WHERE PLAN_ID=@p"
            If Not String.IsNullOrEmpty(layerId) Then sql &= " AND LAYER_ID=@l"
            Return ds.RunQuery(sql & " ORDER BY LAYER_DISPLAYNAME", ds.GetNewParameter("p", planId), ds.GetNewParameter("l", layerId))
        End Function

        Public Shared Function AddNewAdditional(ds As TORTERIODataSource, planId As String, layerDisplayName As String, layerName As String, layerGroupName As String, layerTypeName As String, layerProjection As String, viewLeft As Double, viewBottom As Double, viewRight As Double, viewTop As Double) As Guid
            Dim id As Guid = Guid.NewGuid()
            ds.ExcecuteNonQuery("INSERT INTO FMS_WEBPLAN_LAYER (LAYER_ID, PLAN_ID, LAYERNAME, LAYER_DISPLAYNAME, LAYER_GROUPNAME, LAYER_TYPENAME, LAYER_PROJECTION, VIEW_LEFT, VIEW_BOTTOM, VIEW_RIGHT, VIEW_TOP, IS_VISIBLE) VALUES (@id,@p,@n,@dn,@g,@t,@pr,@l,@b,@r,@tp,1)",
                                ds.GetNewParameter("id", id), ds.GetNewParameter("p", planId), ds.GetNewParameter("n", layerName), ds.GetNewParameter("dn", layerDisplayName),
                                ds.GetNewParameter("g", layerGroupName), ds.GetNewParameter("t", layerTypeName), ds.GetNewParameter("pr", layerProjection),
                                ds.GetNewParameter("l", viewLeft), ds.GetNewParameter("b", viewBottom), ds.GetNewParameter("r", viewRight), ds.GetNewParameter("tp", viewTop))
            Return id
        End Function

        ''' <summary>Writes the given columns (DataPropertyName to value) of one layer.</summary>
        Public Shared Sub UpdateAdditionalRow(ds As TORTERIODataSource, layerId As Object, values As Dictionary(Of String, Object))
            UpdateRow(ds, "FMS_WEBPLAN_LAYER", "LAYER_ID", layerId, values)
        End Sub

        Public Shared Sub deleteAdditional(ds As TORTERIODataSource, layerId As String)
            ds.ExcecuteNonQuery("DELETE FROM FMS_WEBPLAN_LAYER_PARAM WHERE LAYER_ID=@l", ds.GetNewParameter("l", layerId))
            ds.ExcecuteNonQuery("DELETE FROM FMS_WEBPLAN_LAYER WHERE LAYER_ID=@l", ds.GetNewParameter("l", layerId))
        End Sub

        Public Shared Function LoadAdditionalParams(ds As TORTERIODataSource, layerId As Object) As DataTable
            Return ds.RunQuery("SELECT ROW_ID, LAYER_ID, PARAM_NAME, PARAM_VALUE FROM FMS_WEBPLAN_LAYER_PARAM WHERE LAYER_ID=@l ORDER BY PARAM_NAME", ds.GetNewParameter("l", Convert.ToString(layerId)))
        End Function

        ''' <summary>The layer's extent with Bereich, half its width.</summary>
        Public Shared Function LoadAdditionalsViewValue(ds As TORTERIODataSource, layerId As Object) As DataTable
            Return ds.RunQuery("SELECT LAYER_ID, VIEW_LEFT, VIEW_BOTTOM, VIEW_RIGHT, VIEW_TOP, (VIEW_RIGHT - VIEW_LEFT) / 2 AS Bereich FROM FMS_WEBPLAN_LAYER WHERE LAYER_ID=@l", ds.GetNewParameter("l", Convert.ToString(layerId)))
        End Function

        Public Shared Sub AddNewAdditionalParam(ds As TORTERIODataSource, layerId As Object, name As String, value As String)
            ds.ExcecuteNonQuery("INSERT INTO FMS_WEBPLAN_LAYER_PARAM (ROW_ID, LAYER_ID, PARAM_NAME, PARAM_VALUE) VALUES (@id,@l,@n,@v)",
                                ds.GetNewParameter("id", Guid.NewGuid()), ds.GetNewParameter("l", Convert.ToString(layerId)), ds.GetNewParameter("n", name), ds.GetNewParameter("v", value))
        End Sub

        Public Shared Sub UpdateAdditionalParamsRow(ds As TORTERIODataSource, rowId As String, values As Dictionary(Of String, Object))
            UpdateRow(ds, "FMS_WEBPLAN_LAYER_PARAM", "ROW_ID", rowId, values)
        End Sub

        Public Shared Sub deleteAdditionalParam(ds As TORTERIODataSource, rowId As String)
            ds.ExcecuteNonQuery("DELETE FROM FMS_WEBPLAN_LAYER_PARAM WHERE ROW_ID=@r", ds.GetNewParameter("r", rowId))
        End Sub

        Private Shared Sub UpdateRow(ds As TORTERIODataSource, table As String, keyColumn As String, key As Object, values As Dictionary(Of String, Object))
            Dim ium As New InsertUpateManager(ds, table)
            For Each kv In values
                If Not kv.Key.Equals(keyColumn, StringComparison.OrdinalIgnoreCase) Then ium.AddDataParameter(kv.Key, kv.Value)
            Next
            ium.AddWhereParameter(keyColumn, Convert.ToString(key))
            ium.PerformUpdate()
        End Sub
    End Class

    ''' <summary>IFC projects, their models and their assigned fmsProject nodes.</summary>
    Public Module IFCExtensions
        Public Class IFCExportConfig
            Public Property Path As String
            Public Property ModelID As Guid
        End Class

        Private ReadOnly Property UserId As Integer
            Get
                Return Secure.OpenAbstractionLayer.DRARALIOSecurityProvider.CurrentUser.ID
            End Get
        End Property

        Public Function GetIfcProjects(ds As TORTERIODataSource) As DataTable
            Return ds.RunQuery("SELECT IFC_PROJECT_ID, NAME, DESCRIPTION, CRDAT, CRUID, CHDAT, CHUID, END_DATE FROM IFC_PROJECT WHERE END_DATE IS NULL ORDER BY NAME")
        End Function

        Public Function GetIfcProjectNameID(ds As TORTERIODataSource) As DataTable
            Return ds.RunQuery("SELECT IFC_PROJECT_ID, NAME FROM IFC_PROJECT WHERE END_DATE IS NULL ORDER BY NAME")
        End Function

        Public Function CreateIfcProject(ds As TORTERIODataSource, name As String, description As String) As Guid
            Dim id As Guid = Guid.NewGuid()
            ds.ExcecuteNonQuery("INSERT INTO IFC_PROJECT (IFC_PROJECT_ID, NAME, DESCRIPTION, CRDAT, CRUID) VALUES (@id,@n,@d,@now,@u)",
                                ds.GetNewParameter("id", id), ds.GetNewParameter("n", name), ds.GetNewParameter("d", description), ds.GetNewParameter("now", Now), ds.GetNewParameter("u", UserId))
            Return id
        End Function

        Public Sub DeleteIfcProject(ds As TORTERIODataSource, projectId As Object)
            ds.ExcecuteNonQuery("UPDATE IFC_PROJECT SET END_DATE=@now WHERE IFC_PROJECT_ID=@id", ds.GetNewParameter("now", Now), ds.GetNewParameter("id", projectId))
        End Sub

        Public Function GetIfcModelsForProjectId(ds As TORTERIODataSource, projectId As Object) As DataTable
            Return ds.RunQuery("SELECT * FROM IFC_MODEL WHERE IFC_PROJECT_ID=@id ORDER BY NAME", ds.GetNewParameter("id", projectId))
        End Function

        Public Function CreateIfcModel(ds As TORTERIODataSource, projectId As Object, name As String, displayName As String, description As String, isVisible As Boolean) As Guid
            Dim id As Guid = Guid.NewGuid()
            ds.ExcecuteNonQuery("INSERT INTO IFC_MODEL (IFC_MODEL_ID, IFC_PROJECT_ID, NAME, DISPLAY_NAME, DESCRIPTION, IS_VISIBLE, VERSION_NUM, CRDAT, CRUID) VALUES (@id,@p,@n,@dn,@d,@v,1,@now,@u)",
                                ds.GetNewParameter("id", id), ds.GetNewParameter("p", projectId), ds.GetNewParameter("n", name), ds.GetNewParameter("dn", displayName),
                                ds.GetNewParameter("d", description), ds.GetNewParameter("v", isVisible), ds.GetNewParameter("now", Now), ds.GetNewParameter("u", UserId))
            Return id
        End Function

        Public Sub DeleteIfcModel(ds As TORTERIODataSource, projectId As Object, modelId As Object)
            ds.ExcecuteNonQuery("DELETE FROM IFC_MODEL WHERE IFC_PROJECT_ID=@p AND IFC_MODEL_ID=@m", ds.GetNewParameter("p", projectId), ds.GetNewParameter("m", modelId))
        End Sub

        Public Function GetFmsNodesForProjectId(ds As TORTERIODataSource, projectId As Object) As DataTable
            Return ds.RunQuery("SELECT a.FMS_PROJECT_ID, p.NAME AS Name, a.IFC_PROJECT_ID FROM IFC_PROJECT_FMS a JOIN fmsProject p ON p.ID = a.FMS_PROJECT_ID WHERE a.IFC_PROJECT_ID=@id ORDER BY p.NAME", ds.GetNewParameter("id", projectId))
        End Function

        Public Sub AssignFmsProjToIfcId(ds As TORTERIODataSource, projectId As Object, fmsProjectId As Integer)
            ds.ExcecuteNonQuery("INSERT INTO IFC_PROJECT_FMS (IFC_PROJECT_ID, FMS_PROJECT_ID) SELECT @p, @f FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM IFC_PROJECT_FMS WHERE IFC_PROJECT_ID=@p AND FMS_PROJECT_ID=@f)",
                                ds.GetNewParameter("p", projectId), ds.GetNewParameter("f", fmsProjectId))
        End Sub

        Public Sub DeleteAssignFmsProjToIfcId(ds As TORTERIODataSource, projectId As Object, fmsProjectId As Object)
            ds.ExcecuteNonQuery("DELETE FROM IFC_PROJECT_FMS WHERE IFC_PROJECT_ID=@p AND FMS_PROJECT_ID=@f", ds.GetNewParameter("p", projectId), ds.GetNewParameter("f", fmsProjectId))
        End Sub
    End Module

End Namespace

Namespace TORTERIO.BLL.Documents
    Public NotInheritable Class DocumentHelper
        ''' <summary>Writes the document's bytes (T_DOC_BIN) to a temp file and opens it with the desktop's opener.</summary>
        Public Shared Sub OpenDocument(docId As Integer, ds As TORTERIODataSource)
            Dim dt = ds.RunQuery("SELECT d.Name, d.Ext, b.Bin FROM ixDoc d JOIN T_DOC_BIN b ON b.DocId = d.ID WHERE d.ID=@id", ds.GetNewParameter("id", docId))
            If dt.Rows.Count = 0 Then Throw New FileNotFoundException("DocID:" & docId)
            Dim f As String = Path.Combine(Path.GetTempPath(), docId & "_" & Path.GetFileName(Convert.ToString(dt.Rows(0)("Name"))) & "." & Convert.ToString(dt.Rows(0)("Ext")))
            File.WriteAllBytes(f, CType(dt.Rows(0)("Bin"), Byte()))
            Process.Start("xdg-open", """" & f & """")
        End Sub
    End Class
End Namespace

Namespace TORTERIO.PlugInLib.Infrastructure
    Public Enum ViewModes
        Grafik
        Liste
    End Enum
End Namespace

Namespace TORTERIO
    ''' <summary>Stand-in for the host's WPF wait window: a small WinForms dialog with a cancel button.</summary>
    Public Class ucWait
        Inherits Form

        Public Sub New(tokenSource As Threading.CancellationTokenSource, text As String)
            Me.Text = text
            Width = 300 : Height = 120
            StartPosition = FormStartPosition.CenterScreen
            Dim lbl As New Label With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
            Dim btn As New Button With {.Text = "Abbrechen", .Dock = DockStyle.Bottom}
            AddHandler btn.Click, Sub() tokenSource.Cancel()
            Controls.Add(lbl) : Controls.Add(btn)
        End Sub
    End Class
End Namespace
