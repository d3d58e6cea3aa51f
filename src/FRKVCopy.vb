' Lists the files waiting in a configured import folder, matches each one to a property directory,
' and moves them into that directory's plan archive after saving a dated copy of the source
' folder. FillFiles builds the list by trying GetLiegPathByRKVId on each file name and falling
' back to the database lookup GetLiegPathByDWFName. cmdCopy_Click then reads the target stored in
' each row. Alongside the dialog, shared state drives a folder watcher: InitWatcher stores the
' directory map and data source and watches the folder, file events restart a two-second timer,
' and when the timer runs out the user is asked on the UI thread whether to open the dialog or
' refresh the one already open.
Imports System.IO
Imports TORTERIO
Imports TORTERIO.LogHandler
Imports System.Windows.Forms
Imports TORTERIO.BLL
Imports System.Timers
Imports System.Windows.Forms.Application
Imports System.Windows.Forms.Form

Public Class FRKVCopy

    ''' <summary>
    ''' Property directories from the main window, looked up by six- or ten-character keys taken
    ''' from file names or rkv_key values. The instance created here is replaced in the constructor.
    ''' </summary>
    Private m_LiegDirs As New Dictionary(Of String, DirectoryInfo)
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' The currently open dialog, or Nothing. The constructor sets it and closing clears it, so the
    ''' watcher knows whether to refresh a dialog or create a new one.
    ''' </summary>
    Private Shared m_FormFRKVCopy As FRKVCopy
    Private Shared m_ExportWatcher As FileSystemWatcher
    Private Shared m_WaitTimer As System.Timers.Timer
    ''' <summary>
    ''' Copies kept by InitWatcher so that a watcher callback, which has no instance, can still
    ''' build a dialog.
    ''' </summary>
    Private Shared m_LiegDirsShared As Dictionary(Of String, DirectoryInfo)
    Private Shared m_dsShared As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Set while a prompt is pending so that only one question is shown at a time. InitWatcher and
    ''' a Yes answer clear it.
    ''' </summary>
    Private Shared m_MessageOpen As Boolean

    ' Zugriff auf die Liegenschaften vom Hauptfenster hinzufügen
    Public Sub New(ByRef LiegDirs As Dictionary(Of String, DirectoryInfo), ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource)
        MyBase.New()
        InitializeComponent()
        ' Only the reference is stored, so changes the main window makes to the dictionary are
        ' seen here.
        Me.m_LiegDirs = LiegDirs
        Me.m_ds = ds
        ' Registers this instance as the open dialog for OnExportTimerSync.
        m_FormFRKVCopy = Me
    End Sub

    Private Sub FRKVCopy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Führt SP am Editor aus ?
        Dim procedureBeforeCopy As String = PropertyService.Get(Of String)("RKVView.FMSTree.ExecuteSPBeforeRKVCopy", "")
        If procedureBeforeCopy <> String.Empty Then
            Try
                m_ds.ExcecuteProcedure(procedureBeforeCopy)
            Catch Ex As Exception
                ShowError(GetType(FRKVCopy), "Fehler beim Ausführen der gespeicherten Prozedur.", Ex)
            End Try
        End If
        ' Folder letzte Quelle auslesen
        Me.txtRKVFolder.Text = PropertyService.Get(Of String)("RKVView.FMSTree.RKVFolder", "")
        ' Mit Daten befüllen
        If Me.txtRKVFolder.Text <> String.Empty Then
            FillFiles()
        End If
    End Sub

    ''' <summary>
    ''' Liste der Dateien die in der Quelle liegen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillFiles()
        Try
            ' Liste leeren
            Me.lstFiles.Items.Clear()
            ' A missing folder only produces a message, and the list stays empty after the Clear
            ' above.
            If Directory.Exists(Me.txtRKVFolder.Text) Then
                ' Dateien laden
                Dim Files() As String = Directory.GetFiles(Me.txtRKVFolder.Text)
                ' Sortieren
                Array.Sort(Files)
                ' Zuordnen
                For Each f As String In Files
                    ' The name without its extension is tried as a key first, and the database
                    ' lookup is the fallback. If GetLiegPathByRKVId throws, it returns Nothing,
                    ' which VB's = treats as equal to String.Empty, so the fallback still runs.
                    Dim LiegPath As String = GetLiegPathByRKVId(Path.GetFileNameWithoutExtension(f))
                    If LiegPath = String.Empty Then
                        LiegPath = GetLiegPathByDWFName(Path.GetFileNameWithoutExtension(f))
                    End If
                    Dim li As ListViewItem = Me.lstFiles.Items.Add(Path.GetFileNameWithoutExtension(f))
                    ' Column 1 holds the target directory and Tag holds the full source path.
                    ' cmdCopy_Click relies on both, and an empty column marks a file with no
                    ' target.
                    li.SubItems.Add(LiegPath)
                    li.ImageKey = IIf(LiegPath <> String.Empty, "Com", "Err")
                    li.Tag = f
                Next
            Else
                MsgBox("RKV Übernahmeverzeichnis nicht gefunden!", MsgBoxStyle.Exclamation, "RKV Übernahme...")
            End If
        Catch Ex As Exception
            MsgBox("Fehler beim Auflisten der Dateien!" & vbNewLine & Ex.Message, MsgBoxStyle.Exclamation, "Fehler...")
        End Try
    End Sub

    ''' <summary>
    ''' Den helper nach dem Pfad befragen
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLiegPathByRKVId(ByVal FileName As String) As String
        Try
            ' Ist es eine AP oder ein BP
            Dim IsPlan As Boolean = False
            ' Wenn >= 10 dann versuchen ob es ein Plan ist
            If FileName.Length >= 10 Then
                ' Names under ten characters never match. The Like pattern (# is one digit) needs
                ' exactly six digits, a dash and four digits once underscores become dashes. For
                ' example, 123456_0001 gives key 123456 and the scan-plan folder.
                Dim Key As String = FileName
                Key = Key.Replace("_", "-")
                ' Enthält ein Plan
                If Key Like "######-####" Then
                    IsPlan = True
                End If
                If IsPlan Then
                    Key = Key.Substring(0, 6)
                    If m_LiegDirs.ContainsKey(Key) Then
                        Return Path.Combine(m_LiegDirs.Item(Key).FullName, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_SCANPLAENE)
                    Else
                        Return String.Empty
                    End If
                Else
                    ' Any other name uses the first ten characters of the original name. For
                    ' example, 1234567890AB tries 1234567890 and then 123456, and both lead to the
                    ' stock-plan folder.
                    Key = FileName.Substring(0, 10)
                    If m_LiegDirs.ContainsKey(Key) Then
                        Return Path.Combine(m_LiegDirs.Item(Key).FullName, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)
                    ElseIf Key.Length > 0 Then
                        Key = Key.Substring(0, 6)
                        If m_LiegDirs.ContainsKey(Key) Then
                            Return Path.Combine(m_LiegDirs.Item(Key).FullName, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)
                        End If
                        Return String.Empty
                    Else
                        Return String.Empty
                    End If
                End If
            Else
                Return String.Empty
            End If
        Catch Ex As Exception
            ' After an error the message is shown and the function ends without a Return, so the
            ' caller gets Nothing.
            ShowError(GetType(FRKVCopy), "Fehler beim Auslesen vom Pfad " & vbNewLine & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Finds a database row whose dwf file name matches the start of the given name, then maps the
    ''' first six characters of that row's rkv_key to a property directory.
    ''' </summary>
    Private Function GetLiegPathByDWFName(ByVal fileName As String) As String
        ' SQL Kommando erstellen
        Dim Sql As String = "select * from fmsproject where " & vbNewLine
        ' The dwf column is cut down to its file name: the text after the last backslash (up to
        ' 100 characters) without .dwf, or the whole value without .dwf if it has no backslash. A
        ' name matches when it begins with that text, so dwf X:\p\AB12.dwf gives the pattern AB12%
        ' and matches AB12_rev.
        Sql &= vbTab & "@filename like" & vbNewLine
        Sql &= "case when len(dwf)>0 and charindex('\',dwf)<>0 then" & vbNewLine
        Sql &= "Replace(substring(dwf,len(dwf) - charindex('\',reverse(dwf)) + 2,100),'.dwf','')" & vbNewLine
        Sql &= "else case when len(dwf)>0 then replace(dwf,'.dwf','') else '' end end + '%'" & vbNewLine
        Sql &= "and len(dwf)>0"
        ' The file name is passed as a parameter rather than being joined into the SQL text.
        Dim dt As DataTable = m_ds.RunQuery(Sql, m_ds.GetNewParameter("@filename", fileName))

        ' Only the first returned row is used, and an rkv_key shorter than six characters gives no
        ' target.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' RKV_Key auslesen
            Dim RKV_Key As String = dt.Rows.Item(0).Item("rkv_key").ToString
            ' Gefunden
            If RKV_Key.Length >= 6 Then
                RKV_Key = RKV_Key.Substring(0, 6)
                If m_LiegDirs.ContainsKey(RKV_Key) Then
                    Return Path.Combine(m_LiegDirs.Item(RKV_Key).FullName, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)
                End If
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Liste der Dateien aktualisieren
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefreshList.Click
        FillFiles()
    End Sub

    ''' <summary>
    ''' Öffnen des Quellverzeichnisses...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFolder.Click
        Dim fbd As New FolderBrowserDialog
        If fbd.ShowDialog = DialogResult.OK Then
            Me.txtRKVFolder.Text = fbd.SelectedPath
            ' Speichern
            PropertyService.[Set](Of String)("RKVView.FMSTree.RKVFolder", fbd.SelectedPath)
            PropertyService.Save()
            ' Ofiles einlesen
            FillFiles()
            ' Watcher aktualisieren
            InitWatcher(m_LiegDirs, m_ds)
        End If
    End Sub

    ''' <summary>
    ''' Moves every listed file that has a target into that target and marks each row OK or
    ''' Critical. A single message at the end reports whether any row failed.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        If Me.lstFiles.Items.Count > 0 Then
            Dim hasError As Boolean = False
            ' Liste zum Löschen der Items
            Dim copiedItems As New ArrayList()

            ' status des kopierens seiten
            Dim fileCopied As Boolean = False
            ' pfade, die bereits kopiert wurden
            Dim copiedDirs As New List(Of String)

            ' Kopieren....
            For Each l As ListViewItem In Me.lstFiles.Items
                ' Kein Ziel gefunden
                If l.SubItems(1).Text = String.Empty Then
                    ' Rows without a target are skipped before any history step or copying.
                    l.ImageKey = "Critical"
                    hasError = True
                    Continue For
                End If
                Try
                    Dim sourcePath As String = l.Tag
                    Dim destPath As String = Path.Combine(l.SubItems(1).Text, Path.GetFileName(sourcePath))
                    ' Pfade ermitteln
                    Dim sourceDir As String = Path.GetDirectoryName(sourcePath)
                    Dim destDir As String = Path.GetDirectoryName(destPath)

                    ' Historisieren
                    Try
                        ' All listed files come from one source folder, so in practice the
                        ' snapshot is taken once per click, at the destination of the first row
                        ' that gets here. If it throws, fileCopied stays False and the next row
                        ' tries again.
                        If fileCopied = False Or Not copiedDirs.Contains(sourceDir) Then
                            ' The snapshot goes to DWFHistorie\<first six characters of the row
                            ' name>_<FMCommon.ToX14Date of now> under the destination directory. A
                            ' row name shorter than six characters throws here and is reported by
                            ' the inner handler.
                            Dim sourceHistPath As String = Path.Combine(destDir, "DWFHistorie\" & _
                                                              l.Text.ToString.Substring(0, 6) & "_" & _
                                                              FMCommon.ToX14Date(Now))
                            FMCommon.DirectoryCopy(sourceDir, sourceHistPath, False)
                            fileCopied = True
                            copiedDirs.Add(sourceDir)
                        End If
                    Catch ex As Exception
                        ' A failed snapshot is only reported, and the file is still copied.
                        MsgBox("Fehler bei der Historiesierung der DWF-Dateien " & ex.Message, MsgBoxStyle.Information)
                    End Try

                    ' DestPath anlegen
                    If Not Directory.Exists(Path.GetDirectoryName(destPath)) Then
                        Directory.CreateDirectory(Path.GetDirectoryName(destPath))
                    End If
                    ' Kopieren; an existing file is overwritten by the copy itself, so a copy that
                    ' fails keeps the previous plan version
                    File.Copy(sourcePath, destPath, True)
                    ' The source is deleted only after the copy has succeeded. If the delete
                    ' throws, the row is marked Critical and stays listed even though the target
                    ' already holds the file.
                    File.Delete(sourcePath)
                    l.ImageKey = "OK"
                    copiedItems.Add(l)
                Catch ex As Exception
                    l.ImageKey = "Critical"
                    hasError = True
                End Try

            Next
            ' Entfernen 
            For i As Integer = 0 To copiedItems.Count - 1
                ' Rows are removed only after the loop, so the For Each walks an unchanged
                ' collection.
                Me.lstFiles.Items.Remove(copiedItems.Item(i))
            Next
            If hasError Then
                MsgBox("Ein oder mehrere Fehler beim Übernehmen auf die FMS Struktur!", MsgBoxStyle.Exclamation)
            Else
                MsgBox("Übernahme erfolgreich durchgeführt!", MsgBoxStyle.Information, "RKV Übernahme...")
            End If
        Else
            MsgBox("Keine Dateien zum Kopieren gefunden!", MsgBoxStyle.Exclamation, "RKV Übernahme...")
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        m_FormFRKVCopy = Nothing
        Me.Close()
    End Sub

    Private Sub FRKVCopy_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Also closed with the window's X: the watcher then opens a new form.
        m_FormFRKVCopy = Nothing
    End Sub

    
    ''' <summary>
    ''' Watcher initialisieren
    ''' </summary>
    ''' <param name="liegDirs"></param>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Shared Sub InitWatcher(ByRef liegDirs As Dictionary(Of String, DirectoryInfo), ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource)
        ' Can be called repeatedly. Each call replaces the shared map and data source, re-arms the
        ' prompt, and disposes the previous watcher before watching the folder now stored in the
        ' settings. If that folder does not exist, nothing is watched until a later call.
        Try
            Dim NewDir As String = PropertyService.Get(Of String)("RKVView.FMSTree.RKVFolder", "")
            m_LiegDirsShared = liegDirs
            m_dsShared = ds
            m_MessageOpen = False

            If m_ExportWatcher IsNot Nothing Then m_ExportWatcher.Dispose()
            If Directory.Exists(NewDir) Then
                m_ExportWatcher = New FileSystemWatcher(NewDir)
                m_ExportWatcher.EnableRaisingEvents = True
                RemoveHandler m_ExportWatcher.Created, AddressOf OnExportFileCreated
                RemoveHandler m_ExportWatcher.Changed, AddressOf OnExportFileCreated

                ' Created and Changed both feed the same debounce, since writing one file can
                ' raise several events.
                AddHandler m_ExportWatcher.Created, AddressOf OnExportFileCreated
                AddHandler m_ExportWatcher.Changed, AddressOf OnExportFileCreated
            End If

        Catch ex As Exception
            LogError(GetType(FRKVCopy), "Fehler beim Initialisieren der RKV Export Überwachung.", ex)
        End Try
    End Sub

    Private Shared Sub OnExportFileCreated(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        ' Runs on a watcher thread. The one-shot timer is created once and reused, and stopping
        ' and restarting it resets the countdown. A burst of events therefore gives one Elapsed
        ' call 2000 ms after the last event: events at 0, 1.5 and 3 s fire once at 5 s.
        If m_WaitTimer Is Nothing Then
            m_WaitTimer = New System.Timers.Timer
            m_WaitTimer.Interval = 2000
            m_WaitTimer.AutoReset = False
            AddHandler m_WaitTimer.Elapsed, AddressOf OnExportTimerElapsed
        End If
        m_WaitTimer.Stop()
        m_WaitTimer.Enabled = True
        m_WaitTimer.Start()
    End Sub

    Private Shared Sub OnExportTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        m_WaitTimer.Stop()
        ' Elapsed runs on a pool thread, so the prompt is marshalled to the UI thread of the first
        ' open form. If no form is open, the flag stays set and no further prompt appears until
        ' InitWatcher runs again.
        If Not m_MessageOpen Then
            m_MessageOpen = True
            If Application.OpenForms.Count > 0 Then
                Application.OpenForms(0).BeginInvoke(New EventHandler(AddressOf OnExportTimerSync))
            End If
        End If
    End Sub

    Private Shared Sub OnExportTimerSync(ByVal sender As Object, ByVal e As EventArgs)
        ' SetForeground
        If Application.OpenForms.Count > 0 Then
            Application.OpenForms(0).Focus()
        End If
        ' Neue Daten erkannt
        If MsgBox("Es wurden neue Plandaten gefunden, wollen Sie diese Daten übernehmen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Plandatenübernahme...") = MsgBoxResult.Yes Then
            ' The flag is cleared before the modal ShowDialog, so files that arrive while the new
            ' dialog is open can prompt again. A Yes then refreshes that dialog through
            ' m_FormFRKVCopy.
            m_MessageOpen = False
            ' Form anzeigen
            If m_FormFRKVCopy Is Nothing Then
                Dim frm As New FRKVCopy(m_LiegDirsShared, m_dsShared)
                frm.ShowDialog()
            Else
                m_FormFRKVCopy.FillFiles()
            End If

        End If
    End Sub

End Class
