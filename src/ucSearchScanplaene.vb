' Provides a searchable grid of scanned plan records from the t_dwg table, with filter boxes the
' user can add or remove, file actions for each row and in-place editing. Each filter box
' registers its text box in m_ActiveFilterValues. search turns those entries into SQL conditions
' and an optional join. LoadDG then runs the query, drops rows the user may not read, turns person
' numbers into names and binds the result to the grid as m_dt. The three security policies fetched
' in the constructors decide which columns and buttons are active, and cmdSave writes changed m_dt
' rows back. Plan files are found on disk through m_LiegDirs, while m_ScanNodes supplies the files
' used by the availability check.
Imports TORTERIO.BLL
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.PlugInLib

Imports TORTERIO.XMLStructure
Imports TORTERIO
Imports System.IO
<TORTERIO.PlugInLib.PlugInInfo("Scanplansuche", True, "Scanplansuche")> _
<TORTERIO.PlugInLib.SecurityInfo("FMSBaum")> _
Public Class ucSearchScanplaene
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC
    ''' <summary>
    ''' Names under which both constructors request the three security policies. ProvidedName also
    ''' keys the per-property read check in LoadDG.
    ''' </summary>
    Public Const ProvidedName As String = "Liegenschaftsmanagement"
    Public Const ProvidedNamePDFImport As String = "FMSBaumPDFImport"
    Public Const ProvidedNameEditScanplandaten As String = "FMSBaumEditScanplandaten"


    Private m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Maps each active filter key to the text box holding its value. A key is either a column name
    ''' or one of the special keys Adresse, KGNR, GSTNR, EZNR and Bearbeiter. Because the comparer
    ''' ignores case, the DWG_PLANART box added on load also counts as the DWG_Planart option in
    ''' LoadCbFilter, so that option is not offered twice.
    ''' </summary>
    Private m_ActiveFilterValues As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Table behind the filter combo box, rebuilt by every LoadCbFilter call.
    ''' </summary>
    Private m_datatable As DataTable
    Private m_pluginmanager As PlugInManager
    ''' <summary>
    ''' Scan tree nodes keyed as "&lt;DWG_PRJNummer&gt;-&lt;DWG_Nummer&gt;", the same key
    ''' cmdCheckDrawings builds for each grid row.
    ''' </summary>
    Private m_ScanNodes As New Dictionary(Of String, cScanTreeNode)

    ''' <summary>
    ''' Each policy's GroupLevel is compared against a threshold (100 or 500); a level at or below
    ''' the threshold grants the feature.
    ''' </summary>
    Private m_SecPolicy As DRARALIOSecurityPolicy
    Private m_SecPolicyPDFImport As DRARALIOSecurityPolicy
    Private m_SecPolicyEditScanplandaten As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Beinhaltet je Liegenschaft das passende Verzeichnis
    ''' </summary>
    Private m_LiegDirs As New Dictionary(Of String, DirectoryInfo)
    ''' <summary>
    ''' Table currently bound to the grid. Every LoadDG call replaces it, and cmdSave scans its rows
    ''' for changes.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        dgScanplaene.AutoGenerateColumns = False

        ' Default constructor: it takes the data source, scan nodes and property directories from
        ' the shared fmsTree instance, and hides the on-top and close controls so neither can be
        ' used in this form of the control.
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        m_SecPolicyPDFImport = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNamePDFImport)
        m_SecPolicyEditScanplandaten = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameEditScanplandaten)

        chkOnTop.Visible = False
        cmdClose.Visible = False

        ''Scanpläne
        m_datasource = fmsTree.Instance.CheckDataSource(My.Settings.DRARALIO_SqlServer)

        m_ScanNodes = fmsTree.Instance.GetNodesFromTree(Of cScanTreeNode)()

        ''Plugin-Manager referenzieren
        m_LiegDirs = fmsTree.Instance.m_LiegDirs
        m_pluginmanager = PlugInManager
        CType(HelpProvider1, TORTERIOHelpProvider).InitializeHelpNamespaceFromType(GetType(fmsTree))
    End Sub
    ''' <summary>
    ''' Konstruktor Version 2
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal pluginManager As PlugInManager, ByVal ScanNodes As Dictionary(Of String, cScanTreeNode), ByVal liegdirs As Dictionary(Of String, DirectoryInfo))

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        dgScanplaene.AutoGenerateColumns = False

        ' Constructor for callers that supply the data source, plug-in manager, scan nodes and
        ' directory map themselves. It checks chkOnTop, whose handler only acts once a parent form
        ' exists.
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        m_SecPolicyPDFImport = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNamePDFImport)
        m_SecPolicyEditScanplandaten = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameEditScanplandaten)

        ''Scanpläne

        m_pluginmanager = pluginManager
        m_datasource = ds
        m_ScanNodes = ScanNodes
        m_LiegDirs = liegdirs
        chkOnTop.Checked = True
        CType(HelpProvider1, TORTERIOHelpProvider).InitializeHelpNamespaceFromType(GetType(fmsTree))

    End Sub
    Private Sub SearchScanplaene_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' When no constructor set a manager, the inherited PlugInManager property is read here at
        ' load time.
        If m_pluginmanager Is Nothing Then
            m_pluginmanager = Me.PlugInManager
        End If
        If ContainerForm IsNot Nothing Then
            ContainerFormMenu.Visible = False
            ' The host window takes its icon from the toolbar image of the shared fmsTree
            ' instance.
            ContainerForm.Icon = System.Drawing.Icon.FromHandle(CType(GarlaRen.fmsTree.Instance.tsb1.Image, System.Drawing.Bitmap).GetHicon)
        End If
        ' The four starting filter boxes are created before LoadCbFilter runs, so their keys are
        ' already in m_ActiveFilterValues and are left out of the combo box. The first LoadDG call
        ' passes no conditions, so unlike search it also lists inactive plans.
        LoadUC("Wirtschaftskoerper", "Wirtschaftskoerper", 70, 105)
        LoadUC("Planart", "DWG_PLANART", 50, 45)
        LoadUC("Lieg-ID", "DWG_PRJNummer", 50, 45)
        LoadUC("Plannummer", "DWG_Nummer", 40, 70)
        LoadCbFilter()
        LoadDG("", "", "")
        ' Permissions and header renaming run after the grid is filled, since both act on grid
        ' columns that must already exist.
        LoadBerechtigung()
        RenameSpaltenname()

    End Sub
    ''' <summary>
    ''' Lader Berechtigungen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadBerechtigung()


        ' A GroupLevel of 100 or below shows the delete and inactive columns. A PDF-import policy
        ' at 500 or below enables import and the colRKVVIEWPlanart column.
        Try
            If m_SecPolicy.GroupLevel <= 100 Then
                colDelete.Visible = True
                colInaktiv.Visible = True
            Else
                colDelete.Visible = False
                colInaktiv.Visible = False
            End If
            If m_SecPolicyPDFImport.GroupLevel <= 500 Then
                cmdImport.Enabled = True
                dgScanplaene.Columns("colRKVVIEWPlanart").Visible = True
            Else
                cmdImport.Enabled = False
                dgScanplaene.Columns("colRKVVIEWPlanart").Visible = False
            End If
            ' This block runs after the first one, so its result is what remains for the column
            ' named colDelete. It also decides whether cells can be edited, which is the only way
            ' rows reach the Modified state cmdSave looks for.
            If m_SecPolicyEditScanplandaten.GroupLevel <= 500 Then
                dgScanplaene.Columns("colDelete").Visible = True
                dgScanplaene.ReadOnly = False
            Else
                dgScanplaene.Columns("colDelete").Visible = False
                dgScanplaene.ReadOnly = True
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucSearchScanplaene), "Fehler bei der Berechtigung " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates one filter box, adds it to FLP1 and registers its text box under key. The width is
    ''' label width plus text width plus 15, e.g. 70 + 105 + 15 = 190 for Wirtschaftskoerper. The
    ''' box's search trigger runs search, and its remove event calls FilterValueRemoved.
    ''' </summary>
    Private Sub LoadUC(ByVal caption As String, ByVal key As String, ByVal tbSize As Integer, ByVal txtsize As Integer)
        Try
            Dim filterUC As ucLabelTextbox = New ucLabelTextbox(caption, tbSize, txtsize)
            filterUC.Padding = New Padding(1)
            filterUC.Width = tbSize + txtsize + 15
            filterUC.Tag = key
            Me.FLP1.Controls.Add(filterUC)
            ' Dictionary.Add throws for a key that is already present. LoadCbFilter offers only
            ' keys not yet in the dictionary, which keeps the combo box from producing such
            ' duplicates.
            Me.m_ActiveFilterValues.Add(key, filterUC.txtvalue)
            AddHandler filterUC.RemoveControl, AddressOf FilterValueRemoved
            AddHandler filterUC.StartSearch, Sub() search()

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The combo selection is read before LoadCbFilter rebuilds the list, so it can be restored
    ''' afterwards. The removed key reappears among the options.
    ''' </summary>
    Private Sub FilterValueRemoved(ByVal sender As Object, ByVal e As EventArgs)
        Dim key As String = cbFilter.SelectedValue
        Me.FLP1.Controls.Remove(sender)
        Me.m_ActiveFilterValues.Remove(sender.tag)
        ' Only these five keys have their own grid column, which cmdFilterAdd added under the name
        ' "col" plus the key.
        If sender.tag = "Adresse" OrElse sender.tag = "Objekttyp" OrElse sender.tag = "KGNR" OrElse sender.tag = "EZNR" OrElse sender.tag = "GSTNR" Then
            Me.dgScanplaene.Columns.Remove("col" & sender.tag)
        End If
        LoadCbFilter()
        If Not key Is Nothing Then
            cbFilter.SelectedValue = key
        End If
    End Sub

    ''' <summary>
    ''' Builds the list of filters not yet active. Each row carries the key, the display text, and
    ''' the label and text widths that cmdFilterAdd passes to LoadUC. When every filter is active
    ''' the table is empty and cbFilter.Text becomes empty, which cmdFilterAdd reports as all
    ''' criteria chosen.
    ''' </summary>
    Private Sub LoadCbFilter()
        Try
            Dim dtFilter As New DataTable
            dtFilter.Columns.Add("key")
            dtFilter.Columns.Add("Anzeige")
            dtFilter.Columns.Add("tbsize")
            dtFilter.Columns.Add("txtsize")
            Dim row As DataRow
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_PRJNummer") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Lieg-ID"
                row("key") = "DWG_PRJNummer"
                row("tbsize") = 50
                row("txtsize") = 45
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_Nummer") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Plannummer"
                row("key") = "DWG_Nummer"
                row("tbsize") = 40
                row("txtsize") = 70
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_GeschossName") Then
                row = dtFilter.NewRow
                ' For one particular value of the RKVView.Costumer property, three labels change
                ' here. RenameSpaltenname applies the same texts to the grid headers.
                If PropertyService.Get(Of String)("RKVView.Costumer", "") = "LORVEMEX" Then
                    row("Anzeige") = "Bauteil und Geschoß"
                Else
                    row("Anzeige") = "Geschoß"
                End If
                row("key") = "DWG_GeschossName"
                row("tbsize") = 85
                row("txtsize") = 58
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_Massstab") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Maßstab"
                row("key") = "DWG_Massstab"
                row("tbsize") = 40
                row("txtsize") = 52
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_Planart") Then
                row = dtFilter.NewRow
                If PropertyService.Get(Of String)("RKVView.Costumer", "") = "LORVEMEX" Then
                    row("Anzeige") = "Gewerk"
                Else
                    row("Anzeige") = "Planart"
                End If
                row("key") = "DWG_Planart"
                row("tbsize") = 80
                row("txtsize") = 48
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_Datum") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Plan Datum"
                row("key") = "DWG_Datum"
                row("tbsize") = 90
                row("txtsize") = 70
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("DWG_Anmerkungen") Then
                row = dtFilter.NewRow
                If PropertyService.Get(Of String)("RKVView.Costumer", "") = "LORVEMEX" Then
                    row("Anzeige") = "Planbeschreibung"
                Else
                    row("Anzeige") = "Anmerkung"
                End If
                row("key") = "DWG_Anmerkungen"
                row("tbsize") = 100
                row("txtsize") = 70
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("Bearbeiter") Then
                row = dtFilter.NewRow
                row("Anzeige") = "CAD-Projektsbetreuer"
                row("key") = "Bearbeiter"
                row("tbsize") = 50
                row("txtsize") = 125
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("Wirtschaftskoerper") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Wirtschaftskörper"
                row("key") = "Wirtschaftskoerper"

                row("tbsize") = 120
                row("txtsize") = 105
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("Adresse") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Adresse"
                row("key") = "Adresse"
                row("tbsize") = 120
                row("txtsize") = 70
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("Objekttyp") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Objekttyp"
                row("key") = "Objekttyp"
                row("tbsize") = 100
                row("txtsize") = 70
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("KGNR") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Katestralgemeindenr."
                row("key") = "KGNR"
                row("tbsize") = 50
                row("txtsize") = 105
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("EZNR") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Einzahlnr."
                row("key") = "EZNR"
                row("tbsize") = 50
                row("txtsize") = 65
                dtFilter.Rows.Add(row)
            End If
            If Not Me.m_ActiveFilterValues.ContainsKey("GSTNR") Then
                row = dtFilter.NewRow
                row("Anzeige") = "Grundstücksnr."
                row("key") = "GSTNR"
                row("tbsize") = 50
                row("txtsize") = 80
                dtFilter.Rows.Add(row)
            End If
            ' With these members, cbFilter.Text yields the display label and SelectedValue the
            ' key; cmdFilterAdd relies on both.
            cbFilter.DisplayMember = "Anzeige"
            cbFilter.ValueMember = "key"
            cbFilter.DataSource = dtFilter
            m_datatable = dtFilter
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Builds and runs the plan query. tsqlAnd holds the "and ..." conditions from search, tsqlJoin
    ''' the optional parcel join, and tbearbeiter a name filter applied after the query. Each plan
    ''' row also gets its property's address and, as objcafm, the person numbers from the first
    ''' matching T_OBJEKT row.
    ''' </summary>
    Private Sub LoadDG(ByVal tsqlAnd As String, ByVal tsqlJoin As String, ByVal tbearbeiter As String)
        Try
            Dim tsql As String
            tsql = "select t_dwg.*,wirtschaftskoerper,strasse + ' ' + plz + ' ' + ort as adresse,objekttyp "
            tsql &= " ,(select  top 1 T_OBJEKT.CAFM_BETR from T_OBJEKT   where t_objekt.liegid = t_dwg.dwg_prjnummer ) as objcafm"
            ' The parcel columns kgnr, eznr and gstnr are selected only when the join is present,
            ' because otherwise their table is not in the query. The grid columns for those
            ' filters read them.
            If tsqlJoin <> String.Empty Then
                tsql &= ",t_lieg_zuw_grst.kgnr,t_lieg_zuw_grst.eznr,t_lieg_zuw_grst.gstnr"
            End If
            tsql &= " from t_dwg left join t_liegenschaft on t_dwg.dwg_prjnummer = t_liegenschaft.liegid "
            If tsqlJoin <> String.Empty Then
                tsql &= tsqlJoin
            End If
            ' tsqlAnd begins with "and", so it attaches directly after this base condition.
            ' Results are sorted by property number, then plan number.
            tsql &= " where dwg_prjnummer is not null " & tsqlAnd & " order by dwg_prjnummer,dwg_nummer"
            Dim dt As DataTable
            ' At GroupLevel 100 or below all rows are kept; otherwise the read permission of each
            ' row's property is checked. Rows are collected first and removed after the loop,
            ' because removing rows while For Each walks dt.Rows breaks the enumeration. A row
            ' whose check throws stays in the table.
            If m_SecPolicy.GroupLevel <= 100 Then
                dt = m_datasource.RunQuery(tsql)
            Else
                dt = m_datasource.RunQuery(tsql)
                Dim deleteRows As New ArrayList
                For Each row As DataRow In dt.Rows
                    Try
                        If DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedName, row("DWG_PRJNUMMER")).AllowRead = False Then
                            deleteRows.Add(row)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                For Each row As DataRow In deleteRows
                    dt.Rows.Remove(row)
                Next
            End If
            For Each row As DataRow In dt.Rows
                ' objcafm holds person numbers separated by ';'. They are turned into names here
                ' so that the Bearbeiter filter below matches names.
                If Not IsDBNull(row("objcafm")) Then
                    If row("objcafm") <> String.Empty Then
                        row("objcafm") = FMPerson.PNRs2Names(m_datasource, row("objcafm"), ";")
                    End If
                End If
                ' Rows without an extension get "dwf", which the open and delete actions then use
                ' to build the file name.
                If row("ext").ToString = String.Empty Then
                    row("ext") = "dwf"
                End If
            Next
            ' Bearbeiter is filtered in memory, not in SQL. A row stays only if its converted name
            ' list contains the entered text, ignoring case; e.g. "mai" keeps a row whose names
            ' include "Maier".
            If tbearbeiter <> String.Empty Then
                Dim deleteRows As New ArrayList
                For Each row As DataRow In dt.Rows
                    Try
                        If row("objcafm").ToString.ToLower.Contains(tbearbeiter.ToLower) = False Then
                            deleteRows.Add(row)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                For Each row As DataRow In deleteRows
                    dt.Rows.Remove(row)
                Next
            End If

            m_dt = dt
            ' Once the plans were checked, each new table gets the column the grid shows.
            If dgScanplaene.Columns.Contains("colPlanAv") Then m_dt.Columns.Add("PlanAv", GetType(Boolean))
            ' Binding the new table replaces the previous m_dt, so edits not yet saved in the old
            ' table are no longer reachable by cmdSave.
            dgScanplaene.DataSource = m_dt
            lbCount.Text = dt.Rows.Count & " Ergebnisse"
        Catch ex As Exception
            MsgBox("Fehler beim Laden der Plandaten." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fehler...")
        End Try
    End Sub

    ''' <summary>
    ''' Gives three grid columns, matched by name, the same alternate headers that LoadCbFilter uses
    ''' for that customer value.
    ''' </summary>
    Private Sub RenameSpaltenname()
        Try
            If PropertyService.Get(Of String)("RKVView.Costumer", "") = "LORVEMEX" Then
                For i As Integer = 0 To dgScanplaene.Columns.Count - 1
                    If dgScanplaene.Columns(i).Name = "colAnmerkung" Then
                        dgScanplaene.Columns(i).HeaderText = "Planbeschreibung"
                    ElseIf dgScanplaene.Columns(i).Name = "colgeschoss" Then
                        dgScanplaene.Columns(i).HeaderText = "Bauteil und Geschoß"
                    ElseIf dgScanplaene.Columns(i).Name = "colRKVVIEWPlanart" Then
                        dgScanplaene.Columns(i).HeaderText = "Gewerk"
                    End If
                Next
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucSearchScanplaene), "Fehler beim Umbenennen der Spalten " & vbCrLf & ex.Message, ex)
        End Try

    End Sub

    Private Sub cmdSearch_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearch.Click
        search()
    End Sub

    ''' <summary>
    ''' Adds the filter picked in the combo box, using the widths stored in its option row. For the
    ''' five filters that are not plain t_dwg columns, it inserts a text column bound to the key
    ''' before the grid's last column. The column is named "col" plus the key so FilterValueRemoved
    ''' can remove it.
    ''' </summary>
    Private Sub cmdFilterAdd_Click(sender As Object, e As EventArgs) Handles cmdFilterAdd.Click
        If cbFilter.Text <> String.Empty Then
            LoadUC(cbFilter.Text, cbFilter.SelectedValue, cbFilter.SelectedItem.Row("tbsize"), cbFilter.SelectedItem.Row("txtsize"))
            ' The test uses the display labels exactly as LoadCbFilter writes them, so changing a
            ' label there requires the same change here.
            If cbFilter.Text = "Adresse" OrElse cbFilter.Text = "Objekttyp" OrElse cbFilter.Text = "Katestralgemeindenr." OrElse cbFilter.Text = "Einzahlnr." OrElse cbFilter.Text = "Grundstücksnr." Then
                Dim cell As New DataGridViewTextBoxCell
                Dim filterColumn As New DataGridViewColumn(cell)
                filterColumn.DataPropertyName = cbFilter.SelectedItem.Row("key")
                filterColumn.HeaderText = cbFilter.Text
                filterColumn.Name = "col" & cbFilter.SelectedValue
                dgScanplaene.Columns.Insert(Me.dgScanplaene.Columns.Count - 1, filterColumn)
            End If
            ' Rebuilding the combo box drops the option just used.
            LoadCbFilter()
        Else
            MsgBox("Es wurden bereits alle Suchkriterien ausgwählt!", MsgBoxStyle.Information)
        End If
    End Sub


    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.ParentForm.Close()
    End Sub

    ''' <summary>
    ''' Writes every m_dt row whose state is Modified back to T_DWG. Six editable columns are
    ''' updated, and the record is found by DWG_PRJNummer and DWG_Nummer together, which are
    ''' themselves never updated. Unchanged rows are skipped.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            For Each dr As DataRow In m_dt.Rows
                If dr.RowState = DataRowState.Modified Then
                    Dim im As New InsertUpateManager(m_datasource, "T_DWG")
                    im.AddDataParameter("DWG_GeschossName", dr("DWG_GeschossName"))
                    im.AddDataParameter("DWG_Massstab", dr("DWG_Massstab"))
                    im.AddDataParameter("DWG_Datum", dr("DWG_Datum"))
                    im.AddDataParameter("DWG_Anmerkungen", dr("DWG_Anmerkungen"))
                    im.AddDataParameter("DWG_Planart", dr("DWG_Planart"))
                    im.AddDataParameter("rkv_view_Planart", dr("rkv_view_planart"))
                    im.AddWhereParameter("DWG_PRJNummer", dr("DWG_PRJNummer"))
                    im.AddWhereParameter("DWG_Nummer", dr("DWG_Nummer"))
                    im.PerformUpdate()
                End If
            Next
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
            ' The button is enabled again by dgScanplaene_CellValueChanged on the next edit.
            cmdSave.Enabled = False
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucSearchScanplaene), "Fehler beim Speichern " & ex.Message, ex)
        End Try

    End Sub


    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Dim importForm As New FImport(m_datasource, m_pluginmanager)
        ' X = parent left + parent width - 1.5 * dialog width; e.g. a parent at 100 with width 800
        ' and a 400-wide dialog gives 100 + 800 - 600 = 300. Y is worked out the same way from the
        ' heights, then moved 100 further up.
        importForm.Location = New Point(Parent.Location.X + Parent.Width - 3 * importForm.Width / 2, Parent.Location.Y + Parent.Height - (3 * importForm.Height / 2) - 100)

        importForm.StartPosition = FormStartPosition.Manual
        If importForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only an OK result reloads the grid, and it reloads without the current filters.
            LoadDG("", "", "")
        End If
        importForm.Dispose()
    End Sub


    ''' <summary>
    ''' Turns every active filter box into SQL for LoadDG. Single quotes are doubled so the text
    ''' stays inside its string literal. Any key that is not special is used as a column name with a
    ''' contains match; e.g. DWG_Nummer with 12 adds " and (DWG_Nummer like '%12%' )".
    ''' </summary>
    Private Sub search()
        Dim filter As String = ""
        Dim filterjoin As String = ""
        Dim filterbearbeiter As String = ""
        For Each key As String In m_ActiveFilterValues.Keys
            Dim value As String = m_ActiveFilterValues(key).Text.Replace("'", "''")
            If key = "Adresse" Then
                ' Adresse matches the text against street, postal code or town.
                filter &= "and (strasse like '%" & value & "%' or plz like '%" & value & "%' or ort like '%" & value & "%')" & vbCrLf
            ElseIf key = "KGNR" Then
                ' The three parcel keys set the same join string, so the join appears once even
                ' when several of them are active. The subquery keeps rows whose parcel value
                ' occurs in any row matching the text.
                filterjoin = " left join t_lieg_zuw_grst on t_dwg.dwg_prjnummer = t_lieg_zuw_grst.liegid " & vbCrLf
                If value <> String.Empty Then
                    filter &= "and t_lieg_zuw_grst.KGNR in (select KGNR from t_lieg_zuw_grst where " & key & " like '%" & value & "%')" & vbCrLf
                Else
                    ' An empty box still activates the join and its parcel columns; the subquery
                    ' then draws values from every row, including those where the column is null.
                    filter &= "and t_lieg_zuw_grst.KGNR in (select KGNR from t_lieg_zuw_grst where " & key & " like '%%' or " & key & " is null)" & vbCrLf
                End If

            ElseIf key = "GSTNR" Then
                filterjoin = " left join t_lieg_zuw_grst on t_dwg.dwg_prjnummer = t_lieg_zuw_grst.liegid " & vbCrLf
                If value <> String.Empty Then
                    filter &= "and t_lieg_zuw_grst.GSTNR in (select GSTNR from t_lieg_zuw_grst where " & key & " like '%" & value & "%')" & vbCrLf
                Else
                    filter &= "and t_lieg_zuw_grst.GSTNR in (select GSTNR from t_lieg_zuw_grst where " & key & " like '%%' or " & key & " is null)" & vbCrLf
                End If

            ElseIf key = "EZNR" Then
                filterjoin = " left join t_lieg_zuw_grst on t_dwg.dwg_prjnummer = t_lieg_zuw_grst.liegid " & vbCrLf
                If value <> String.Empty Then
                    filter &= "and t_lieg_zuw_grst.EZNR in (select EZNR from t_lieg_zuw_grst where " & key & " like '%" & value & "%')" & vbCrLf
                Else
                    filter &= "and t_lieg_zuw_grst.EZNR in (select EZNR from t_lieg_zuw_grst where " & key & " like '%%' or " & key & " is null)" & vbCrLf
                End If

            ElseIf key = "Bearbeiter" Then
                ' The raw text is kept here without quote doubling, since LoadDG compares it in
                ' memory rather than placing it in SQL.
                filterbearbeiter = m_ActiveFilterValues(key).Text
            ElseIf value = String.Empty Then
                ' An empty box adds a condition that any value or null satisfies, so it does not
                ' narrow the result.
                filter &= " and (" & key & " like '%%'  or " & key & " is null)" & vbCrLf
            Else
                filter &= " and (" & key & " like '%" & value & "%' )" & vbCrLf
            End If
        Next

        If Not chkShowInaktive.Checked Then
            ' Unless inactive plans are requested, only rows whose inaktiv is null or 0 pass.
            filter &= "and (inaktiv is null or inaktiv = 0)" & vbCrLf
        End If
        LoadDG(filter, filterjoin, filterbearbeiter)
    End Sub

    ''' <summary>
    ''' Handles clicks on three columns: the project number opens the plan file, colDelete removes
    ''' the record and its file, and colInaktiv marks the record inactive. Header clicks have an
    ''' index of -1 and are ignored.
    ''' </summary>
    Private Sub dgScanplaene_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgScanplaene.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim columnname As String = dgScanplaene.Columns(e.ColumnIndex).Name
                If columnname = colPRJNummer.Name Then
                    Dim dgr As DataGridViewRow = dgScanplaene.Rows(e.RowIndex)
                    Dim fileName As String = ""
                    If Me.GetFileNameCheckIfExists(dgr, fileName) Then
                        If Me.chkOpenViewer.Checked Then
                            ' When chkOpenViewer is checked, a session flag is set and pending
                            ' window messages are processed before the file is opened.
                            SessionService.Set("DOX.Module.Common", "RKVView_ViewerDoc_Foreground", 1)
                            Application.DoEvents()
                        End If
                        ' DWF files open through the plug-in manager, recognized either by the
                        ' stored extension or by the resolved name, which can be the DWF fallback
                        ' for a DWG. Any other file starts with the program the shell associates
                        ' with it.
                        If dgr.Cells("colExt").Value = "dwf" OrElse fileName.ToLower.EndsWith(".dwf") Then
                            m_pluginmanager.OpenDrawing(fileName)
                        Else
                            Dim prc As New System.Diagnostics.Process
                            prc.StartInfo.FileName = fileName
                            prc.Start()
                        End If


                    Else
                        MsgBox("Datei nicht vorhanden", MsgBoxStyle.Exclamation)
                    End If
                ElseIf columnname = Me.colDelete.Name Then
                    Dim dgr As DataGridViewRow = dgScanplaene.Rows(e.RowIndex)
                    If MsgBox("Wollen Sie den Eintrag wirklich entfernen (Datei, falls vorhanden, wird ebenfalls gelöscht)?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim drv As DataRowView = CType(dgr.DataBoundItem, DataRowView)

                        'Datei löschen, falls vorhanden
                        Try
                            ' The property folder comes from the plug-in manager. The file is
                            ' expected at <folder>\<plan archive>\<scan
                            ' folder>\<prjnummer>-<nummer>.<ext>, the same layout
                            ' GetFileNameCheckIfExists uses.
                            Dim liegpath As String = CType(m_pluginmanager.QueryInformation("liegpath:" & drv("dwg_prjnummer"), "FMS Baum", "ThemeReportFiles"), String)
                            If liegpath IsNot Nothing Then
                                Dim fileName As String = Path.Combine(liegpath, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_SCANPLAENE & "\")
                                fileName &= drv("dwg_prjnummer").ToString & "-" & drv("dwg_nummer").ToString & "." & drv("ext").ToString


                                If IO.File.Exists(fileName) Then
                                    IO.File.Delete(fileName)
                                End If

                            End If

                        Catch ex As Exception
                            ' A failure to delete the file is only logged; the database record is
                            ' still removed below.
                            LogHandler.ShowError(GetType(ucSearchScanplaene), "Fehler beim Löschen vom Server " & ex.Message, ex)
                        End Try
                        'DB-Eintrag löschen
                        Dim tsql As String = "delete from t_dwg where DWG_PRJNummer='" & drv("DWG_PRJNummer").ToString.Replace("'", "''") & "' and DWG_Nummer='" & drv("DWG_Nummer").ToString.Replace("'", "''") & "'"
                        m_datasource.ExcecuteNonQuery(tsql)
                        ' Deleting the bound row removes it from the grid without a reload.
                        drv.Row.Delete()

                        MsgBox("Eintrag erfolgreich entfernt", MsgBoxStyle.Information)
                        Me.lbCount.Text = "Anzahl " & dgScanplaene.Rows.Count
                    End If

                ElseIf columnname = Me.colInaktiv.Name Then
                    Dim dgr As DataGridViewRow = dgScanplaene.Rows(e.RowIndex)
                    If MsgBox("Wollen Sie den Eintrag wirklich inaktiv setzen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim drv As DataRowView = CType(dgr.DataBoundItem, DataRowView)


                        'DB-Eintrag inaktiv setzen
                        Dim tsql As String = "update t_dwg set inaktiv = 1 where DWG_PRJNummer='" & drv("DWG_PRJNummer").ToString.Replace("'", "''") & "' and DWG_Nummer='" & drv("DWG_Nummer").ToString.Replace("'", "''") & "'"
                        m_datasource.ExcecuteNonQuery(tsql)

                        MsgBox("Eintrag erfolgreich inaktiv gesetzt", MsgBoxStyle.Information)
                        ' search reloads the grid with the current filters, so the row disappears
                        ' unless inactive plans are shown.
                        search()
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Ändern der Plandaten." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fehler...")
        End Try

    End Sub


    ''' <summary>
    ''' On right-click, moves the current cell to the clicked cell before the context menu opens,
    ''' unless that cell is already selected, so an existing multi-cell selection is kept. A click
    ''' on a column header moves to the first row of that column; a click outside any column clears
    ''' the current cell.
    ''' </summary>
    Private Sub dgScanplaene_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgScanplaene.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Get the row/column for the current mouse position and controls 
            Dim currentHT As DataGridView.HitTestInfo = Me.dgScanplaene.HitTest(Me.dgScanplaene.PointToClient(Control.MousePosition).X, Me.dgScanplaene.PointToClient(Control.MousePosition).Y)
            Dim foundSelectedCell As Boolean = False

            If currentHT.ColumnIndex > -1 AndAlso currentHT.RowIndex > -1 AndAlso Me.dgScanplaene.SelectedCells.Contains(Me.dgScanplaene(currentHT.ColumnIndex, currentHT.RowIndex)) Then
                foundSelectedCell = True
            End If

            ' Only move when right-click a non-blank cell, and the current multi-selected cells do not contain the cell right-clicked on 
            If currentHT.ColumnIndex > -1 AndAlso Not foundSelectedCell Then
                If currentHT.RowIndex = -1 Then
                    If Me.dgScanplaene.Rows.Count > 0 Then
                        Me.dgScanplaene.CurrentCell = Me.dgScanplaene(currentHT.ColumnIndex, 0)
                    End If
                Else
                    Me.dgScanplaene.CurrentCell = Me.dgScanplaene(currentHT.ColumnIndex, currentHT.RowIndex)
                End If
            ElseIf Not foundSelectedCell Then
                Me.dgScanplaene.CurrentCell = Nothing
            End If
        End If
    End Sub

    Private Sub dgScanplaene_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgScanplaene.CellValueChanged
        ' A cell change enables cmdSave only while the edit policy exists and grants level 500 or
        ' below.
        If Not m_SecPolicyEditScanplandaten Is Nothing AndAlso m_SecPolicyEditScanplandaten.GroupLevel <= 500 Then
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub dgScanplaene_CellContextMenuStripNeeded(sender As Object, e As DataGridViewCellContextMenuStripNeededEventArgs) Handles dgScanplaene.CellContextMenuStripNeeded
        ' Every cell gets the search menu. The clicked column index is stored in its Tag for
        ' SearchInColumn; row headers give -1.
        Me.cmsSuche.Tag = e.ColumnIndex
        e.ContextMenuStrip = Me.cmsSuche
    End Sub


    Private Sub SuchenInhaltDGscanplaene(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tstb.KeyPress
        ' Enter in the menu's text box searches the stored column, then clears the box and hides
        ' the menu.
        If e.KeyChar = vbCr Then

            SearchInColumn(cmsSuche.Tag, tstb.Text)
            tstb.Text = ""
            cmsSuche.Visible = False
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Compares lower-cased text with the VB Like operator, so wildcards such as * and ? work and
    ''' text without them must match the whole cell. The first matching row is selected and scrolled
    ''' to the middle of the visible rows, and the search stops there.
    ''' </summary>
    Private Sub SearchInColumn(ByVal ColIndex As Integer, ByVal Pattern As String)
        ' A menu opened on a row header has no column to search.
        If ColIndex < 0 Then Return

        For Each dgr As DataGridViewRow In dgScanplaene.Rows
            If dgr.Cells(ColIndex).Value.ToString.ToLower Like Pattern.ToLower Then
                ' The division yields a Double that is rounded to Integer; e.g. row 30 with 11
                ' visible rows gives 30 - 5.5 = 24.5, rounded to 24. Rows near the top would give
                ' a negative index, hence the clamp to 0.
                Dim i As Integer = dgr.Index - (dgScanplaene.DisplayedRowCount(True) / 2)
                If i < 0 Then i = 0
                dgScanplaene.FirstDisplayedScrollingRowIndex = i
                dgr.Selected = True

                Return

            End If
        Next
    End Sub


    Private Sub chkOnTop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOnTop.CheckedChanged
        ' Keeps the host window above other windows while checked; without a parent form nothing
        ' happens.
        If Me.ParentForm IsNot Nothing Then
            Me.ParentForm.TopMost = chkOnTop.Checked
        End If

    End Sub

    ''' <summary>
    ''' Adds the Plan vorhanden column on first use, then sets PlanAv for each grid row from the
    ''' scan node keyed "&lt;DWG_PRJNummer&gt;-&lt;DWG_Nummer&gt;". A row is marked only if its node
    ''' exists and has both a root directory and a DWF path: it becomes True or False depending on
    ''' whether that file exists. Other rows keep an empty value.
    ''' </summary>
    Private Sub cmdCheckDrawings_Click(sender As Object, e As EventArgs) Handles cmdCheckDrawings.Click
        Try
            If dgScanplaene.Columns.Contains("colPlanAv") = False Then
                Dim dt As DataTable
                ' The grid may be bound to a table or to a view of one, so the underlying table is
                ' taken from either.
                If TypeOf dgScanplaene.DataSource Is DataTable Then
                    dt = CType(dgScanplaene.DataSource, DataTable)
                Else
                    dt = CType(dgScanplaene.DataSource, DataView).Table
                End If
                ' The table column is added together with the grid column; a later search adds
                ' it to its own table.
                dt.Columns.Add("PlanAv", GetType(Boolean))

                Dim col As New DataGridViewCheckBoxColumn
                col.HeaderText = "Plan vorhanden"
                col.Name = "colPlanAv"
                col.DataPropertyName = "PlanAv"
                col.SortMode = DataGridViewColumnSortMode.Automatic
                ' Inserted before the last grid column, like the filter columns.
                dgScanplaene.Columns.Insert(dgScanplaene.Columns.Count - 1, col)

            End If


            For Each dgr As DataGridViewRow In dgScanplaene.Rows
                Dim row As DataRow = CType(dgr.DataBoundItem, DataRowView).Row
                Dim key As String = row("DWG_PRJNummer") & "-" & row("DWG_Nummer")
                If m_ScanNodes.ContainsKey(key) Then

                    Dim scanNode As cScanTreeNode = m_ScanNodes.Item(key)
                    If Not scanNode.RootDir = String.Empty Then
                        If Not scanNode.DWFFile Is Nothing Then
                            row("PlanAv") = IO.File.Exists(scanNode.DWFFile)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Fehler beim Prüfen der Plandaten." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fehler...")
        End Try
    End Sub

    Private Sub tsbOpenPath_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsbOpenPath.DropDownItemClicked

    End Sub

    Private Sub cmsSuche_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsSuche.ItemClicked
        ' Acts on the first selected row only. It opens the plan file or opens Explorer on its
        ' folder, and shows a message if the file cannot be found.
        If dgScanplaene.SelectedRows.Count > 0 Then
            Dim dgr As DataGridViewRow = dgScanplaene.SelectedRows(0)
            Dim fileName As String = ""
            If Me.GetFileNameCheckIfExists(dgr, fileName) Then
                Select Case e.ClickedItem.Name
                    Case tsbOpenFile.Name
                        ''File
                        System.Diagnostics.Process.Start(fileName)

                    ' Explorer is started on the file's folder path with a trailing separator.
                    Case tsbOpenPath.Name
                        ''Verzeichnis öffnen
                        Shell("explorer " & System.IO.Path.GetDirectoryName(fileName) & System.IO.Path.DirectorySeparatorChar, AppWinStyle.NormalFocus)

                End Select
            Else
                MsgBox("Datei nicht vorhanden", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resolves a grid row to an existing plan file and returns its path through fileName. The
    ''' property directory is looked up by the first six characters of the key "&lt;project
    ''' number&gt;-&lt;plan number&gt;"; without a matching directory entry the result is False.
    ''' </summary>
    Private Function GetFileNameCheckIfExists(Row As DataGridViewRow, ByRef fileName As String) As Boolean
        Dim planKey As String
        Dim planfile As String

        planKey = Row.Cells(colPRJNummer.Name).Value & "-" & Row.Cells(colDwgNummer.Name).Value

        'Pfad-Check in m_LiegDirs
        If m_LiegDirs.ContainsKey(Mid(planKey, 1, 6)) Then
            ''Liegpfad
            planfile = m_LiegDirs.Item(Mid(planKey, 1, 6)).FullName & "\" & Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_SCANPLAENE & "\" & planKey
            ' The file is looked up as <property dir>\<plan archive>\<scan folder>\<planKey>.<ext>,
            ' first with the extension stored in the row.
            If System.IO.File.Exists(planfile & "." & Row.Cells("colext").Value) Then
                fileName = planfile & "." & Row.Cells("colext").Value
                Return True
            ElseIf Row.Cells("colext").Value.ToString.ToLower = "dwg" AndAlso System.IO.File.Exists(planfile & ".dwf") Then
                fileName = planfile & ".dwf"
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    Private Sub chkShowInaktive_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowInaktive.CheckedChanged
        ' Toggling the checkbox reruns search, because search is where the inaktiv condition is
        ' added.
        search()
    End Sub
End Class
