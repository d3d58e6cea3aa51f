' Imports scanned plan files (PDF and JPEG) from a chosen folder tree into the plan archive of a
' selected property, and records each one as a row in t_Dwg. Picking a folder fills m_ImportFiles
' with matching files from that folder and, through DirSearch, from the subfolders it can read.
' The import button then copies each listed file into the property's scan-plan folder under a new
' running number from GetNextNumberTDWG and inserts a matching row. When the form closes,
' m_DialogResult tells the caller whether an import pass ran to its end. Two comparers order
' FileInfo objects by name.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Orders FileInfo objects by Name with VB string operators, so the Option Compare setting decides
''' whether case matters. An argument that is not a FileInfo makes the cast throw, and Nothing fails
''' at .Name.
''' </summary>
Public Class FileInfoComparer
    Implements IComparer


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim result As Integer
        Dim fi1 As FileInfo = CType(x, FileInfo)
        Dim fi2 As FileInfo = CType(y, FileInfo)
        If fi1.Name > fi2.Name Then
            result = 1
        ElseIf fi1.Name < fi2.Name Then
            result = -1
        ElseIf fi1.Name = fi2.Name Then
            result = 0
        End If
        Return result
    End Function

End Class

''' <summary>
''' Gives the same name ordering as FileInfoComparer, but typed for generic sorts such as List(Of
''' FileInfo).Sort, so no cast is needed.
''' </summary>
Public Class FileInfoComparerGeneric
    Implements IComparer(Of FileInfo)

    Public Function Compare(ByVal fi1 As FileInfo, ByVal fi2 As FileInfo) As Integer Implements IComparer(Of FileInfo).Compare
        Dim result As Integer
        If fi1.Name > fi2.Name Then
            result = 1
        ElseIf fi1.Name < fi2.Name Then
            result = -1
        ElseIf fi1.Name = fi2.Name Then
            result = 0
        End If
        Return result
    End Function
End Class

Public Class FImport
    Private m_ds As TORTERIODataSource
    Private m_PluginManager As TORTERIO.PlugInLib.PlugInManager
    ''' <summary>
    ''' Holds full paths gathered by the folder search. The import walks them in this order, and
    ''' cmdAuswahl_Click clears them for each new folder.
    ''' </summary>
    Private m_ImportFiles As New List(Of String)
    ''' <summary>
    ''' Returned by cmdClose_Click; it stays Cancel until an import pass finishes its loop.
    ''' </summary>
    Private m_DialogResult As DialogResult = DialogResult.Cancel

    ''' <summary>
    ''' Holds three patterns (upper bound 2), filled in the constructor and passed to GetFiles one
    ''' after another.
    ''' </summary>
    Private m_SearchPattern(2) As String
    Public Sub New(ds As TORTERIODataSource, PluginManager As TORTERIO.PlugInLib.PlugInManager)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        m_PluginManager = PluginManager
        LoadComboLieg()
        m_SearchPattern(0) = "*.pdf"
        m_SearchPattern(1) = "*.jpg"
        m_SearchPattern(2) = "*.jpeg"
    End Sub
    Private Sub LoadComboLieg()
        Try
            'Liegenschaft aus den Infos der ID's holen
            Dim tmpDataTable As DataTable
            tmpDataTable = BLL.FMLiegenschaftsLayer.GetAlleLiegenschaften(m_ds, "Wirtschaftskoerper")
            cbLiegenschaft.DisplayMember = "WirtMitLiegID"
            cbLiegenschaft.ValueMember = "liegid"

            ' The prompt row is added before binding so it shows as an entry in the list;
            ' cmdImport_Click treats the value "-1" as no property chosen.
            BLL.FMCommon.InsertLeerzeileToDatatable(tmpDataTable, "liegid", "WirtMitLiegID", "Bitte wählen Sie eine Liegenschaft aus")
            cbLiegenschaft.DataSource = tmpDataTable
        Catch ex As Exception
            LogHandler.ShowError(GetType(FImport), "Fehler beim Befüllen der Auswahlbox " & ex.Message, ex)
        End Try
    End Sub
    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        ' Hands the stored result to whatever opened the form with ShowDialog.
        Me.DialogResult = m_DialogResult
        Me.Close()
    End Sub

    Private Sub cmdAuswahl_Click(sender As System.Object, e As System.EventArgs) Handles cmdAuswahl.Click
        Try
            Dim folderBrowser As New FolderBrowserDialog
            If folderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                tbImport.Text = folderBrowser.SelectedPath
                m_ImportFiles.Clear()
                tbInfo.Text = ""

                ' Files directly in the chosen folder are listed first; DirSearch then adds those
                ' below it.
                Dim stackInfo As Stack = getFiletypes(tbImport.Text, m_SearchPattern)

                Dim foundFile As Object
                ' Enumerating a Stack yields the last pushed path first, so within a folder the
                ' order from getFiletypes is reversed: *.jpeg matches come before *.jpg and *.pdf
                ' ones.
                For Each foundFile In stackInfo
                    m_ImportFiles.Add(foundFile.ToString)
                    tbInfo.Text &= foundFile.ToString & vbCrLf
                Next
                Dim dir As DirectoryInfo = New DirectoryInfo(tbImport.Text)

                DirSearch(dir)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FImport), "Fehler beim Auslesen der Verzeichnisse " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks subfolders depth-first, adding each subfolder's own files before searching its
    ''' children. An exception, such as a folder that cannot be read, is only logged. It ends the
    ''' loop at that level, and files already collected stay in the list.
    ''' </summary>
    Private Sub DirSearch(ByVal dirinfo As DirectoryInfo)
        'Search for files
        Try
            Dim subDirs() As DirectoryInfo = dirinfo.GetDirectories

            Dim subDir As DirectoryInfo
            For Each subDir In subDirs

                Dim stackInfo As Stack = getFiletypes(subDir.FullName, m_SearchPattern)
                Dim foundFile As Object
                For Each foundFile In stackInfo
                    m_ImportFiles.Add(foundFile.ToString)
                    tbInfo.Text &= foundFile.ToString & vbCrLf
                Next

                DirSearch(subDir)
            Next
        Catch ex As Exception
            LogHandler.LogError(GetType(FImport), "Fehler beim Durchsuchen der Verzeichnisse", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Collects full paths for each pattern in turn, from this folder only. On Windows, GetFiles
    ''' ignores case, and a three-letter extension pattern like *.pdf also matches longer extensions
    ''' that begin with those letters.
    ''' </summary>
    Private Function getFiletypes(ByVal path As String, ByVal args() As String) As Stack

        Dim myStack As Stack = New Stack
        Dim di As DirectoryInfo = New DirectoryInfo(path)

        Dim pattern As String
        For Each pattern In args

            Dim foundFile As FileInfo
            For Each foundFile In di.GetFiles(pattern)
                myStack.Push(foundFile.FullName)

            Next
        Next

        Return myStack

    End Function

    Private Sub cmdImport_Click(sender As System.Object, e As System.EventArgs) Handles cmdImport.Click
        Try
            Dim InfoText As String = ""

            'überprüfen, ob der ausgewählte Ordner überhaupt existiert
            If System.IO.Directory.Exists(Me.tbImport.Text) Then
                'überprüfen, ob überhaupt eine Liegenschaft ausgewählt wurde
                If Me.cbLiegenschaft.SelectedValue <> "-1" Then
                    'Pfad zum Liegenschaftspfad holen
                    Dim strLiegenschaftspfad As String = CStr(m_PluginManager.QueryInformation("liegpath:" & cbLiegenschaft.SelectedValue, "FMS Baum", "ThemeReportFiles"))
                    ' If the plug-in gives no path for this property, the import stops with a
                    ' message.
                    If strLiegenschaftspfad IsNot Nothing Then

                        If MsgBox("Wollen Sie die Scanpläne importieren?", MsgBoxStyle.Question Or vbYesNo) = MsgBoxResult.Yes Then
                            If m_ImportFiles.Count > 0 Then
                                For Each strFilename As String In m_ImportFiles
                                    'neue Dwg_nummer holen
                                    Dim newNummer As String = GetNextNumberTDWG(CStr(Me.cbLiegenschaft.SelectedValue))
                                    If newNummer Is Nothing Then Exit For
                                    Try
                                        'überprüfen, ob der Liegenschaftsordner den Unterordner Scanpläne überhaupt beinhaltet
                                        Dim strScanPlanPfad As String = System.IO.Path.Combine(strLiegenschaftspfad, Infrastructure_Settings.Setting_FOLDER_PLANARCHIV & "\" & Infrastructure_Settings.Setting_FOLDER_SCANPLAENE & "\")
                                        If Not System.IO.Directory.Exists(strScanPlanPfad) Then
                                            System.IO.Directory.CreateDirectory(strScanPlanPfad)
                                        End If


                                        'Plan aus dem Scanpool in das Liegenschaftsverzeichnisversand_struktur Scanplne kopieren
                                        'aufbau dateiname: liegid-nextnr.extension
                                        strScanPlanPfad &= Me.cbLiegenschaft.SelectedValue & "-" & newNummer & System.IO.Path.GetExtension(strFilename)


                                        ' Copy does not overwrite: an existing target throws, the
                                        ' inner Catch reports it, and the loop goes on with the
                                        ' next file.
                                        System.IO.File.Copy(strFilename, strScanPlanPfad)
                                        InfoText &= "File von " & strFilename & " nach " & strScanPlanPfad & " kopiert" & vbCrLf
                                        Dim insertManager As New BLL.InsertUpateManager(m_ds, "t_Dwg")

                                        insertManager.AddDataParameter("DWG_PRJNummer", Me.cbLiegenschaft.SelectedValue)
                                        insertManager.AddDataParameter("DWG_Nummer", newNummer)
                                        ' The extension is stored without its dot, so ".pdf"
                                        ' becomes "pdf".
                                        insertManager.AddDataParameter("ext", System.IO.Path.GetExtension(strFilename).ToString.TrimStart("."c))
                                        insertManager.AddDataParameter("importDateiname", System.IO.Path.GetFileName(strFilename))
                                        ' A row that cannot be stored takes its copied file back
                                        ' out, so the number stays free for the next import.
                                        Try
                                            insertManager.PerformInsert()
                                        Catch
                                            System.IO.File.Delete(strScanPlanPfad)
                                            Throw
                                        End Try

                                        InfoText &= "Liegenschaft: " & Me.cbLiegenschaft.Text & " mit der dwg_nummer: " & newNummer & " in die DB eingefügt " & vbCrLf


                                    Catch ex As Exception
                                        ' A failure is reported for its own file and does not stop
                                        ' the loop.
                                        MsgBox("Fehler beim Kopieren oder beim Einfügen in die Datenbank " & ex.Message, MsgBoxStyle.Information)
                                    End Try
                                Next
                                ' The per-file log is appended below the list of found files only
                                ' after all files are processed.
                                Me.tbInfo.Text &= vbCrLf & vbCrLf & "---------------------------------------------" & vbCrLf & InfoText
                                MsgBox("Import erfolgreich", MsgBoxStyle.Information)
                                ' This is set after the loop however many files failed, so
                                ' cmdClose_Click then returns OK.
                                m_DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                MsgBox("Es sind keine PDFs für den Import in dem ausgewählten Ordner", MsgBoxStyle.Information)
                            End If
                        End If
                    Else
                        MsgBox("Es gibt keinen Liegenschaftspfad zu der ausgewählten Liegenschaft", MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox("Bitte wählen Sie eine Liegenschaft aus", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Bitte wählen Sie einen Ordner für den Import aus", MsgBoxStyle.Information)
            End If



        Catch ex As Exception
            LogHandler.ShowError(GetType(FImport), "Fehler beim Import " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the next four-digit drawing number for a property: one more than the highest
    ''' dwg_nummer already stored for it, padded with zeros.
    ''' </summary>
    Private Function GetNextNumberTDWG(ByVal LiegID As String) As String

        Try
            ' Single quotes in the property ID are doubled so the value stays inside the SQL
            ' string literal.
            Dim strQuery As String = "select max(dwg_nummer) + 1 as nextNr from t_dwg where dwg_prjnummer ='" & Replace(LiegID, "'", "''") & "'"

            Dim dbDt As DataTable = m_ds.RunQuery(strQuery)

            ' The aggregate always returns one row. Its max is NULL when the property has no
            ' drawings yet, which gives "0001".
            If Not IsDBNull(dbDt.Rows(0).Item("nextnr")) Then
                Dim nextnr As String = CStr(dbDt.Rows(0).Item("nextnr"))
                ' Example: a max of 41 gives nextnr "42", then "000042", whose right four
                ' characters are "0042".
                Return Strings.Right("0000" & nextnr, 4)
            Else
                Return "0001"
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FImport), "Fehler beim Auslesen der laufenden Nr. " & ex.Message, ex)
            ' Nothing tells cmdImport_Click to stop its loop after the error has been shown.
            Return Nothing
        End Try

    End Function
End Class
