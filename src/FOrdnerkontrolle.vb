' Lists projects of one class that have a document folder but no plan-archive folder yet, and
' creates that archive with its four subfolders for the rows the user ticks. On load, LoadStruktur
' builds the grid columns, then LoadDaten queries the projects, asks the plug-in manager for each
' project's folder and drops rows that cannot or need not be handled. Changing a cell enables the
' sync button. Clicking it runs Speichern, which calls the shared CreateFolder for each ticked row
' and then disables the button. Both CreateFolder overloads are Shared and need no form instance.
Imports System.IO
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

Public Class FOrdnerkontrolle

    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Holds the filtered query result that is bound to the grid.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Kept for LoadDaten's folder lookups and passed on to CreateFolder when saving.
    ''' </summary>
    Private m_pluginmanager As PlugInManager


    Sub New(ds As TORTERIODataSource, PluginManager As PlugInManager)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.m_ds = ds
        Me.m_pluginmanager = PluginManager
        ' Turned off so the grid shows only the columns LoadStruktur adds, not one column for
        ' every field returned by a.*.
        dgStammdaten.AutoGenerateColumns = False
    End Sub

    Private Sub FOrdnerkontrolle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The columns must exist before LoadDaten sets the DataSource, because the grid does
            ' not generate them itself.
            LoadStruktur()
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FOrdnerkontrolle), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            ' The check column is unbound, so its ticks live only in the grid; Speichern reads
            ' them back through the name colChk.
            FMCommon.AddCheckboxColumnToDG(dgStammdaten, "colChk", "", "", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            ' The lowercase arguments match field names in LoadDaten's result (id, parentname,
            ' name, rkv_key), so binding fills these columns.
            FMCommon.AddTextboxColumnToDG(dgStammdaten, "colAutoID", "ID", "id", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgStammdaten, "colParentName", "Parentname", "parentname", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgStammdaten, "colName", "Name", "name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgStammdaten, "colrkvkey", "RKV-Key", "rkv_key", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FOrdnerkontrolle), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            Dim strSQL As String
            ' The correlated subquery looks up each project's parent name by ParentId; a project
            ' with no matching parent gets Null as parentname.
            strSQL = "select a.*, (select Name from fmsproject where Id=a.ParentId) as parentname" & vbCrLf
            strSQL &= "from fmsproject a" & vbCrLf
            strSQL &= "where a.classid=2 order by parentname,a.name" & vbCrLf

            m_dt = m_ds.RunQuery(strSQL)

            ' Rows are collected first and removed afterwards, because removing from m_dt.Rows
            ' while enumerating it throws InvalidOperationException.
            Dim lstRemove As New ArrayList
            For Each row As DataRow In m_dt.Rows
                ' A project without a document folder returns Nothing and is hidden, because it
                ' has nowhere to put an archive. So is one whose folder no longer exists.
                Dim path As Object = m_pluginmanager.QueryInformation(CStr(row("rkv_key")), "FMS Baum", "ThemeReportFiles")
                If path Is Nothing Then
                    lstRemove.Add(row)
                ElseIf Not Directory.Exists(CStr(path)) OrElse Directory.GetDirectories(CStr(path), Infrastructure_Settings.Setting_FOLDER_PLANARCHIV).Length > 0 Then
                    lstRemove.Add(row)
                End If
            Next

            For Each row As DataRow In lstRemove
                m_dt.Rows.Remove(row)
            Next

            dgStammdaten.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FOrdnerkontrolle), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgStammdaten_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgStammdaten.CellContentClick

    End Sub

    Private Sub dgStammdaten_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgStammdaten.CellValueChanged
        ' Any cell change, including a tick, enables the button; Speichern disables it again after
        ' success.
        cmdAbgleich.Enabled = True
    End Sub


    ''' <summary>
    ''' Looks up the project's folder by its rkv_key and builds the archive in it. Returns without
    ''' action when the plug-in gives no folder or an archive folder already matches.
    ''' </summary>
    Public Shared Sub CreateFolder(rkvKey As String, pluginManager As PlugInManager)
        Dim path As Object = pluginManager.QueryInformation(rkvKey, "FMS Baum", "ThemeReportFiles")
        If path Is Nothing Then Return

        Dim archiveDirs As String() = Directory.GetDirectories(CStr(path), Infrastructure_Settings.Setting_FOLDER_PLANARCHIV)
        If archiveDirs.Length > 0 Then Return

        ' Directory.CreateDirectory also creates missing parent folders, so the archive folder
        ' appears together with its first subfolder; the Exists checks only skip subfolders that
        ' are already present.
        Dim planArchivPath As String = System.IO.Path.Combine(path.ToString(), Infrastructure_Settings.Setting_FOLDER_PLANARCHIV)
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BRANDSCHUTZPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BRANDSCHUTZPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_PROJEKTSPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_PROJEKTSPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_SCANPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_SCANPLAENE))
        End If
    End Sub

    ''' <summary>
    ''' Same steps for a folder passed in directly. This overload also returns when the folder does
    ''' not exist, before GetDirectories is reached.
    ''' </summary>
    Public Shared Sub CreateFolder(path As String)
        If path Is Nothing OrElse Not Directory.Exists(path) Then Return

        Dim archiveDirs As String() = Directory.GetDirectories(path, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV)
        If archiveDirs.Length > 0 Then Return

        Dim planArchivPath As String = System.IO.Path.Combine(path.ToString(), Infrastructure_Settings.Setting_FOLDER_PLANARCHIV)
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BRANDSCHUTZPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_BRANDSCHUTZPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_PROJEKTSPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_PROJEKTSPLAENE))
        End If
        If Not Directory.Exists(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_SCANPLAENE)) Then
            Directory.CreateDirectory(System.IO.Path.Combine(planArchivPath, Infrastructure_Settings.Setting_FOLDER_SCANPLAENE))
        End If
    End Sub

    Private Sub Speichern()
        Try
            If MsgBox("Wollen Sie alle fehlenden Planarchivordner mit den Unterordnern anlegen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return

            For Each row As DataGridViewRow In dgStammdaten.Rows
                ' CBool turns the Nothing value of a never-ticked check cell into False, so those
                ' rows are skipped.
                If CBool(row.Cells("colChk").Value) Then
                    ' An exception here jumps to the Catch. Later ticked rows then get no archive,
                    ' and the button stays enabled.
                    CreateFolder(CStr(row.Cells("colrkvkey").Value), m_pluginmanager)
                End If
            Next

            MsgBox("Abgleich erfolgreich", MsgBoxStyle.Information)

            ' The grid is not reloaded, so processed rows stay listed until LoadDaten runs again
            ' on the next load.
            Me.cmdAbgleich.Enabled = False
        Catch ex As Exception
            LogHandler.ShowError(GetType(FOrdnerkontrolle), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub cmdAbgleich_Click(sender As Object, e As EventArgs) Handles cmdAbgleich.Click
        Speichern()
    End Sub

End Class
