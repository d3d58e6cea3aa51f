' Builds the folder-based parts of a tree view and the lookups behind it. It indexes folders under
' a root path by a key cut from their names into m_LiegDirs. It turns folders ending in "(####)"
' into project nodes in m_GBMProjDirs, which are filled later from the path in their Tag. It
' expands a node's folders: plan archive folders get plan, scan and document nodes drawn from
' m_Nodes, m_ScanNodesGroupByLiegId and GetFMSNodesByRKVId, so these must be filled first. It also
' loads document rows into m_Docs in the background and writes a changed root directory back to
' the database.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.Localization
Imports System.IO

Partial Public Class fmsTree
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    ''' <summary>
    ''' Scans each top-level folder under the root path, together with that folder's direct
    ''' subfolders, and records every folder whose name matches a configured pattern in m_LiegDirs
    ''' under a normalised key. The first folder that yields a key keeps it; later folders with the
    ''' same key are ignored.
    ''' </summary>
    Private Sub LoadDirectoryStructure()
        Try
            Dim rootDir As String = FOptions.LiegRootPath
            Dim di As New DirectoryInfo(rootDir)
            ' If the root path is missing or unreadable this throws, and the outer catch reports
            ' the error, so nothing is indexed.
            Dim liegDirs() As DirectoryInfo = di.GetDirectories
            ' Both settings are semicolon-separated lists; RemoveEmptyEntries drops the empty
            ' entries that doubled or trailing semicolons would otherwise add.
            Dim patternLiegIdFolder = Infrastructure_Settings.Setting_PATTERN_LIEGID_FOLDER.Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            Dim patternObjIdFolder = Infrastructure_Settings.Setting_PATTERN_OBJID_FOLDER.Split(";".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            ' di is reused as the loop variable, so the error message in the inner catch names the
            ' top-level folder being processed, not the root.
            For Each di In liegDirs
                Dim directories As DirectoryInfo()

                Try
                    directories = di.GetDirectories()

                    ' The top-level folder is appended after its subfolders, so on a key clash a
                    ' subfolder's entry wins over its parent.
                    Dim fullList As New List(Of DirectoryInfo)(directories)
                    fullList.Add(di)

                    For Each dirInfo In fullList
                        ' length stays -1 when no pattern matches. maxl is the width the key is
                        ' padded to: 10 for the object-id list and 6 for the other list.
                        Dim length = -1
                        Dim maxl = 6

                        'zuerst überprüfen ob objid Verzeichnis damit nicht verwachselt wird.

                        For Each p In patternObjIdFolder
                            ' A pattern is a Like pattern, optionally followed by "{n}", where n
                            ' is how many leading name characters form the key. For "abc*{4}", the
                            ' Like part is "abc*" and the key length is 4.
                            Dim tmpP = p
                            If (p.Contains("{")) Then
                                tmpP = p.Substring(0, tmpP.IndexOf("{"))
                            End If
                            ' Both sides are lowercased, so the match ignores case whatever Option
                            ' Compare is set to.
                            If dirInfo.Name.ToLower() Like tmpP.ToLower() Then
                                length = CInt(GetPatternLength(p, 10))
                                maxl = 10
                                Exit For
                            End If
                        Next

                        ' The second list is tried only when no object-id pattern matched, so a
                        ' name matching both lists is treated as an object-id folder.
                        If length = -1 Then
                            For Each p In patternLiegIdFolder
                                Dim tmpP = p
                                If (p.Contains("{")) Then
                                    tmpP = p.Substring(0, tmpP.IndexOf("{"))
                                End If
                                If dirInfo.Name.ToLower() Like tmpP.ToLower() Then
                                    length = CInt(GetPatternLength(p, 6))
                                    maxl = 6
                                    Exit For
                                End If
                            Next
                        End If

                        If length <> -1 Then
                            ' If the name is shorter than the key length, Substring throws. The
                            ' inner catch then reports the error and skips the remaining folders
                            ' of this top-level folder.
                            Dim key = dirInfo.Name.Substring(0, length)
                            ' Right keeps the last maxl characters. A 4-character key "1234" with
                            ' maxl 6 becomes "001234". An 8-character key "12345678" with maxl 6
                            ' becomes "345678".
                            If (length <> maxl) Then
                                'Lücken Auffüllen.
                                key = Strings.Right(New String("0"c, maxl) & key, maxl)
                            End If

                            ' Underscores become hyphens in the stored key, so "1234_5" is stored
                            ' as "1234-5".
                            If Not m_LiegDirs.ContainsKey(key.Replace("_", "-")) Then
                                m_LiegDirs.Add(key.Replace("_", "-"), dirInfo)
                            End If
                        End If

                    Next
                Catch uex As UnauthorizedAccessException

                Catch ioex As IO.IOException

                Catch ex As Exception
                    ' Access and IO errors are skipped silently. Any other error is shown with the
                    ' top-level folder's path appended, and the loop moves on to the next folder.
                    LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$LoadDirectoryStructure") & If(di IsNot Nothing, vbNewLine & di.FullName, ""), ex)
                End Try
            Next
        Catch ex As Exception
            ' Reached when the root folder or a pattern setting cannot be read; a different
            ' message and title are shown.
            LogHandler.ShowError(GetType(fmsTree), ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$LoadDirectoryStructure_1"), ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the integer between the first "{" and the first "}", or the given default when there
    ''' is no brace. For "x*{8}", "{" is at index 2 and "}" at index 4, so Substring(3, 1) gives
    ''' "8". Text between the braces that is not a number makes CInt throw, and the error reaches
    ''' the caller's catch.
    ''' </summary>
    Private Function GetPatternLength(pattern As String, length As Integer)
        If pattern.Contains("{") Then
            Return CInt(pattern.Substring(pattern.IndexOf("{") + 1, pattern.IndexOf("}") - pattern.IndexOf("{") - 1))
        Else
            Return length
        End If
    End Function

    ''' <summary>
    ''' Rebuilds m_GBMProjDirs from scratch, unless the exclude setting is on. The dictionary is
    ''' cleared before the existence check, so a missing root path leaves it empty.
    ''' </summary>
    Private Sub LoadGBMProjRootStructure()
        Try
            If Not My.Settings.GBMProjExclude Then
                m_GBMProjDirs.Clear()

                If Directory.Exists(My.Settings.GBMProjRootPath) Then
                    Dim dirs As New List(Of String)
                    EnumGBMProjRootDirectories(My.Settings.GBMProjRootPath, dirs)
                    ''Nur Rootverzeichnisse laden die auf (####) enden. 
                    ''Das (####) soll die Projektnummer bzw. Identifikation des Projektes darstellen
                    Dim arrDir As String() = dirs.ToArray()
                    Dim gbmRootDirs As New List(Of String)
                    For Each arr In arrDir
                        ' The id is the last five characters with ")" removed. A folder ending in
                        ' "Bau (1234)" gives "1234)", then "1234". Two folders with the same
                        ' number keep the first one found.
                        Dim pid = Strings.Right(arr, 5).Replace(")", "")
                        If Not m_GBMProjDirs.ContainsKey(pid) Then
                            Dim gbmNode = New TreeNode

                            ' The trailing separator is trimmed so that GetFileName returns the
                            ' folder name rather than an empty string.
                            gbmNode.Text = Path.GetFileName(arr.TrimEnd("\"c))
                            gbmNode.Name = "GBMPROJ"
                            gbmNode.ImageKey = "GBMP"
                            gbmNode.SelectedImageKey = "GBMP"
                            ' The full folder path in Tag is what LoadGBMProjStructure later
                            ' expands.
                            gbmNode.Tag = arr
                            ' The dummy child gives the node an expander without reading the
                            ' project's contents yet.
                            gbmNode.Nodes.Add(New TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode With {.Tag = "GBMPROJ"})

                            m_GBMProjDirs.Add(pid, gbmNode)
                        End If

                    Next
                End If
            End If
        Catch uex As UnauthorizedAccessException
            ' Access errors are only logged. Any other exception is passed on to the caller.
            LogHandler.LogError(GetType(fmsTree), "FMSTree nicht mehr handeln da es vorkommen kann das user keinen Zugriff haben.", uex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sucht im angegebenen Verzeichni nach Ordnern der Form "(xxxx)". Dieser Pfad repräsentiert dann das Rootverzeichnis des Projektes.
    ''' </summary>
    Private Sub EnumGBMProjRootDirectories(ByVal dir As String, ByVal directories As List(Of String))
        ' Collects every folder at any depth whose path ends in "(" plus four digits plus ")"; in
        ' Like, each "#" matches one digit. The search also continues inside matching folders, so
        ' nested projects are found too.
        Try
            For Each d In Directory.GetDirectories(dir)
                If d Like "*(####)" Then
                    directories.Add(d)
                End If
                'Suchen Rekursive nach dem Rootpfad, damit auch solche Projekte angezeigt werden können die über Unterverzeichnisse verfügen.
                EnumGBMProjRootDirectories(d, directories)
            Next
        Catch ex As Exception
            ' Each level has its own catch, so an unreadable folder is logged and skipped while
            ' its siblings are still searched.
            LogHandler.LogError(GetType(fmsTree), "EnumGBMProjRootDirectories Direcotry not readable." & vbNewLine & dir, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expects gbmNode.Tag to hold the project folder path set by LoadGBMProjRootStructure.
    ''' </summary>
    Private Sub LoadGBMProjStructure(gbmNode As TreeNode)
        Try
            'Verzeichnisstruktur laden
            EnumGBMProjSubDirs(gbmNode, CStr(gbmNode.Tag))
        Catch uex As UnauthorizedAccessException
            LogHandler.LogError(GetType(fmsTree), "FMSTree nicht mehr handeln da es vorkommen kann das user keinen Zugriff haben.", uex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Recursively adds the whole folder tree under ParentNode. At each level, sorted subfolders
    ''' come first, then sorted files. Folder nodes store their full path in Name, and file nodes
    ''' store theirs in Tag and show the name without its extension.
    ''' </summary>
    Private Sub EnumGBMProjSubDirs(ParentNode As TreeNode, DirName As String)
        Try
            Dim directories As String() = Directory.GetDirectories(DirName)
            If directories IsNot Nothing AndAlso directories.Length > 0 Then
                Array.Sort(directories)
                For Each subDir As String In directories
                    Dim nNode As TreeNode = ParentNode.Nodes.Add(Path.GetFileName(subDir.TrimEnd("\"c)))
                    nNode.ImageKey = "dir"
                    nNode.SelectedImageKey = "dir"
                    nNode.Name = Path.GetFullPath(subDir)
                    ' Eine Ebene tiefer suchen  
                    EnumGBMProjSubDirs(nNode, subDir)
                Next
            End If
            ' If listing files fails, the catch below logs it. The subfolders already added at
            ' this level stay, and this level gets no file nodes; failures deeper down affect only
            ' their own subtree.
            Dim files As String() = Directory.GetFiles(DirName)
            If files IsNot Nothing AndAlso files.Length > 0 Then
                Array.Sort(files)
                For Each fileName As String In files
                    Dim nNode As TreeNode = ParentNode.Nodes.Add(Path.GetFileNameWithoutExtension(fileName))
                    nNode.ImageKey = GetFileImgKey(fileName)
                    nNode.SelectedImageKey = nNode.ImageKey
                    nNode.Tag = fileName
                Next
            End If
        Catch ex As Exception
            LogHandler.LogError(GetType(fmsTree), "Fehler EnumGBMProjSubDirs " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expands a tree node from its folder's direct subfolders. The plan archive folder gets
    ''' special handling per subfolder. A folder whose lowercased name contains "(a)" is skipped, as
    ''' is any folder IsDirectoryEmptyFileRecursive reports as empty. Every other folder gets a
    ''' lazily filled node. ObjectKey enables adding related "-A"/"-S" plan nodes.
    ''' </summary>
    Private Sub EnumLiegSubDirs(LiegDir As DirectoryInfo, Node As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode, Optional ObjectKey As Boolean = False)
        Try
            Dim directories As New List(Of DirectoryInfo)
            directories.AddRange(LiegDir.GetDirectories)
            directories.Sort(New DirectoryInfoComparerGeneric)
            For Each liegSubDir As DirectoryInfo In directories
                If liegSubDir.Name = Infrastructure_Settings.Setting_FOLDER_PLANARCHIV Then
                    'Subordner des Planarchivs
                    Dim plaFiles() As FileInfo = liegSubDir.GetFiles
                    Dim plaDirectories() As DirectoryInfo = liegSubDir.GetDirectories
                    Dim nPlanArchivNode As New TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode
                    nPlanArchivNode.Name = liegSubDir.Name
                    nPlanArchivNode.Text = liegSubDir.Name
                    Node.Nodes.Add(nPlanArchivNode)
                    nPlanArchivNode.ImageKey = "dir"
                    ' The final Name is the full folder path, which replaces the plain name set
                    ' above.
                    nPlanArchivNode.Name = liegSubDir.FullName
                    nPlanArchivNode.SelectedImageKey = nPlanArchivNode.ImageKey
                    For Each archiveSubDir As DirectoryInfo In plaDirectories
                        If archiveSubDir.Name = Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE Then
                            ' Collects the existing tree nodes that share this node's RKVId. The
                            ' first one decides, by its class, whether related plan nodes are
                            ' added.
                            Dim nodes() As TreeNode = GetFMSNodesByRKVId(Node.RKVId)
                            Dim tmpNode As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode = Nothing

                            If nodes.Count > 0 Then
                                tmpNode = CType(nodes(0), TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode)
                            End If

                            If (ObjectKey AndAlso Not nodes Is Nothing) Then
                                If (Not tmpNode Is Nothing AndAlso tmpNode.ClassId = FMSClassIds.Ansicht) Then
                                    ' Adds the nodes for the first six characters of the RKVId
                                    ' plus "-A"; for "123456-X" that is "123456-A". An RKVId
                                    ' shorter than six characters throws here, and the outer catch
                                    ' ends the whole expansion.
                                    Dim objectNodes = GetFMSNodesByRKVId(Node.RKVId.Substring(0, 6) & "-A")
                                    If Not objectNodes Is Nothing Then
                                        ' Grows the array, then copies into its new tail. With 2
                                        ' existing and 3 new nodes, the array is resized to 5 and
                                        ' copying starts at index 5 - 3 = 2.
                                        ReDim Preserve nodes(nodes.Length + objectNodes.Length - 1)
                                        objectNodes.CopyTo(nodes, nodes.Length - objectNodes.Length)
                                    End If
                                End If
                                If (Not tmpNode Is Nothing AndAlso tmpNode.ClassId = FMSClassIds.Schnitt) Then
                                    Dim objectNodes = GetFMSNodesByRKVId(Node.RKVId.Substring(0, 6) & "-S")
                                    If Not objectNodes Is Nothing Then
                                        ReDim Preserve nodes(nodes.Length + objectNodes.Length - 1)
                                        objectNodes.CopyTo(nodes, nodes.Length - objectNodes.Length)
                                    End If
                                End If
                            End If
                            Dim nBestplanNode As TreeNode = Nothing
                            ' The folder node is created whenever the lookup returned an array,
                            ' even an empty one.
                            If Not nodes Is Nothing Then
                                nBestplanNode = New TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode
                                nBestplanNode.Name = archiveSubDir.Name
                                nBestplanNode.Text = archiveSubDir.Name
                                nPlanArchivNode.Nodes.Add(nBestplanNode)
                                nBestplanNode.ImageKey = "dir"
                                nBestplanNode.SelectedImageKey = nBestplanNode.ImageKey
                                nBestplanNode.Name = archiveSubDir.FullName
                                For Each fmsTreeNode As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode In nodes
                                    ' Mode 1: a stored plan path that does not exist is retried
                                    ' relative to this folder. If the retry also fails, the node
                                    ' gets the "dwf_notfound" icon. A rooted stored path makes
                                    ' Path.Combine return it unchanged, so the retry fails as
                                    ' well.
                                    If fmsTreeNode.DWFFile <> String.Empty AndAlso Not File.Exists(fmsTreeNode.DWFFile) Then
                                        ' Versuchen lokalen Speicher zu berücksichtigen Modus 1:
                                        Dim localFileName As String = Path.Combine(archiveSubDir.FullName, fmsTreeNode.DWFFile)
                                        If File.Exists(localFileName) Then
                                            fmsTreeNode.SetDWFFile(localFileName)
                                        Else
                                            fmsTreeNode.ImageKey = "dwf_notfound"
                                            fmsTreeNode.SelectedImageKey = fmsTreeNode.ImageKey
                                        End If
                                    ElseIf My.Settings.TryFindPlanByRKVId AndAlso fmsTreeNode.DWFFile = String.Empty Then
                                        ' Modus 2: Planbezeichnungen sind wie die RKV_ID aufgebaut:
                                        '  Die DWFs liegen im Bestandsplanverzeichnis
                                        '  Platzhalter Scheme ist 324103-W01-VK1
                                        '  [LiegId]-[Blattnummer]-[Planart 1 Zeichen]
                                        Dim localFileName As String = Path.Combine(archiveSubDir.FullName, fmsTreeNode.RKVId.Replace("-", "_") & ".dwf")
                                        If (File.Exists(localFileName)) Then
                                            fmsTreeNode.SetDWFFile(localFileName)
                                        ElseIf (fmsTreeNode.RKVId.Length >= 14) Then
                                            ' For ids of at least 14 characters, the second
                                            ' attempt uses the first six and last three
                                            ' characters: "324103-W01-VK1" gives "324103_VK1.dwf".
                                            localFileName = Path.Combine(archiveSubDir.FullName, Strings.Left(fmsTreeNode.RKVId, 6) & "_" & Strings.Right(fmsTreeNode.RKVId, 3) & ".dwf")
                                            If (File.Exists(localFileName)) Then fmsTreeNode.SetDWFFile(localFileName)
                                        End If
                                    End If

                                    ' A plan whose PID belongs to a known node moves under that
                                    ' node. This does not happen when that node is flagged
                                    ' IsLiegId or is the node being expanded.
                                    If (m_Nodes.ContainsKey(fmsTreeNode.PID) AndAlso Not m_Nodes(fmsTreeNode.PID).IsLiegId AndAlso Not m_Nodes(fmsTreeNode.PID).Equals(Node)) Then
                                        m_Nodes(fmsTreeNode.PID).Nodes.Add(fmsTreeNode)
                                    End If
                                    ' Only plans that did not get a parent above go under this
                                    ' folder node, and only these get Exclude cleared.
                                    If fmsTreeNode.Parent Is Nothing Then
                                        nBestplanNode.Nodes.Add(fmsTreeNode)

                                        fmsTreeNode.Exclude = False
                                    End If
                                Next

                            End If
                            ' Subfolders of this plan folder are passed on with a "*.dwf" filter.
                            ' The plan node may be Nothing here when the lookup returned no array.
                            ReadSubFolders(archiveSubDir, nPlanArchivNode, nBestplanNode, "*.dwf", True)

                        ElseIf archiveSubDir.Name = Infrastructure_Settings.Setting_FOLDER_PROJEKTSPLAENE Then
                            Dim nPlanNode As TreeNode = Nothing
                            ' The folder node is shown only when the folder has any file or
                            ' subfolder. Its contents are loaded on expansion through the dummy's
                            ' "PROJEKTSPLAENE" tag and the path in Tag2.
                            If archiveSubDir.GetFiles("*.*").Length > 0 OrElse archiveSubDir.GetDirectories().Length > 0 Then
                                nPlanNode = New TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode
                                nPlanNode.Name = "__TORTERIO_PROJEKTSPLAENE"
                                nPlanNode.Text = archiveSubDir.Name
                                nPlanArchivNode.Nodes.Add(nPlanNode)
                                nPlanNode.ImageKey = "dir"
                                nPlanNode.Name = archiveSubDir.FullName
                                nPlanNode.SelectedImageKey = nPlanNode.ImageKey
                                nPlanNode.Nodes.Add(New TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode With {.Tag = "PROJEKTSPLAENE", .Tag2 = archiveSubDir.FullName})
                            End If


                        ElseIf archiveSubDir.Name = Infrastructure_Settings.Setting_FOLDER_SCANPLAENE Then
                            'ScanOrdner -> RKV ID ist nicht im Ordnernamen erhalten, sondern 1. 6 Zeichen des Dateinamen. Spezielle Suche aufrufen
                            Dim liegId As String = Node.RKVId.Substring(0, 6)
                            'Alle Scan Baumpunkte nach laden die zur LiegID gehören
                            'nach Planart gruppieren
                            If m_ScanNodesGroupByLiegId.ContainsKey(liegId) Then
                                ' The node exists only when scans are cached for the first six
                                ' characters of this node's RKVId; FillPlanScans then fills it
                                ' from that cache.
                                Dim nPlanNode As TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode = New TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode
                                nPlanNode.Name = archiveSubDir.Name
                                nPlanNode.Text = archiveSubDir.Name
                                nPlanArchivNode.Nodes.Add(nPlanNode)
                                nPlanNode.ImageKey = "dir"
                                nPlanNode.Name = archiveSubDir.FullName
                                nPlanNode.SelectedImageKey = nPlanNode.ImageKey
                                FillPlanScans(archiveSubDir.FullName, liegId, nPlanNode)
                            End If

                        Else 'eventuell noch auf Verzeichnis, für Anlagen, Bilder,... anpassen
                            ' Other archive subfolders list only their own files, without
                            ' recursion, and get a node only when they contain at least one file.
                            Dim docFiles() As FileInfo = archiveSubDir.GetFiles("*.*")
                            Dim nPlanNode As TreeNode = Nothing
                            Dim exclude As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeExtensions", "")
                            Dim hiddenExtension As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.HiddenExtensions", "")
                            If docFiles IsNot Nothing AndAlso docFiles.Length > 0 Then
                                nPlanNode = New TORTERIO.BLL.FmsTreeNodes.cFMSPlanFolderNode
                                nPlanNode.Name = archiveSubDir.Name
                                nPlanNode.Text = archiveSubDir.Name
                                nPlanArchivNode.Nodes.Add(nPlanNode)
                                nPlanNode.ImageKey = "dir"
                                nPlanNode.Name = archiveSubDir.FullName
                                nPlanNode.SelectedImageKey = nPlanNode.ImageKey
                                Array.Sort(docFiles, New FileInfoComparer)
                                For Each fi In docFiles
                                    Dim ext As String = Path.GetExtension(fi.FullName)
                                    ' Matching needs the extension followed by ";" in the setting.
                                    ' With ".bak;.tmp;", "a.bak" is left out, but a last entry
                                    ' without a trailing semicolon never matches. The check is
                                    ' case-sensitive.
                                    If (exclude = String.Empty OrElse Not exclude.Contains(ext & ";")) Then
                                        Dim docNode As TreeNode = nPlanNode.Nodes.Add(fi.Name)
                                        docNode.Tag = fi.FullName
                                        docNode.ImageKey = GetFileImgKey(fi.Name)
                                        docNode.SelectedImageKey = docNode.ImageKey

                                        If (hiddenExtension.Contains(ext & ";")) Then
                                            ' Replace removes every occurrence of the extension in
                                            ' the name, so with ".pdf;" hidden, "plan.pdf" is
                                            ' shown as "plan".
                                            docNode.Text = docNode.Text.ToString.Replace(ext, "")
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                    ' The setting string is converted to Boolean implicitly. A value other than
                    ' "True" or "False" throws, and the outer catch stops the expansion.
                    If TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ShowLinkPlanarchiv", "False") Then
                        For Each fi As FileInfo In plaFiles
                            If fi.Extension Like ".lnk" Then
                                Dim exclude As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.ExcludeExtensions", "")
                                Dim hiddenExtension As String = TORTERIO.PropertyService.Get(Of String)("RKVView.FMSTree.HiddenExtensions", "")
                                Dim ext As String = Path.GetExtension(fi.FullName)
                                If (exclude = String.Empty OrElse Not exclude.Contains(ext & ";")) Then

                                    ' A link file in the archive appears as a folder-style entry
                                    ' with its path in Tag. The same exclude and hide rules as
                                    ' above apply.
                                    Dim docNode As TreeNode = nPlanArchivNode.Nodes.Add(fi.Name)
                                    docNode.Tag = fi.FullName
                                    docNode.ImageKey = "dir"
                                    docNode.SelectedImageKey = "dir"

                                    If (hiddenExtension.Contains(ext & ";")) Then
                                        docNode.Text = docNode.Text.ToString.Replace(ext, "")
                                    End If
                                End If
                            End If
                        Next
                    End If
                ElseIf Not liegSubDir.Name.ToLower.Contains("(a)") AndAlso Not IsDirectoryEmptyFileRecursive(liegSubDir) Then
                    '"(A)" für Anlagenverzeichnisse
                    Dim childNode As TreeNode = Node.Nodes.Add(liegSubDir.Name)
                    ' The node's full path goes in Name, and its children are loaded later through
                    ' the "OTHER" dummy, which carries the path in Tag2.
                    childNode.ImageKey = "dir"
                    childNode.Name = liegSubDir.FullName
                    childNode.SelectedImageKey = childNode.ImageKey
                    childNode.Nodes.Add(New TORTERIO.BLL.FmsTreeNodes.cFMSDummyNode With {.Tag = "OTHER", .Tag2 = liegSubDir.FullName})
                End If
            Next

        Catch ex As Exception
            ' An error stops the remaining subfolders; nodes added before it stay in the tree.
            LogHandler.LogError(GetType(fmsTree), "Fehler EnumLiegSubDirs " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the cached scans for one id under RootNode, with one "box" node per Planart created on
    ''' first use. A scan is added once per Planart node, keyed by LiegId-PlanNr. A clone goes into
    ''' the tree, and the cached node only records RootDir in RootPaths, so the cache can serve
    ''' several folders.
    ''' </summary>
    Private Sub FillPlanScans(RootDir As String, LiegId As String, RootNode As TreeNode)
        Dim dicPlanart As Dictionary(Of String, TreeNode) = New Dictionary(Of String, TreeNode)
        If m_ScanNodesGroupByLiegId.ContainsKey(LiegId) Then
            Dim list As List(Of TORTERIO.BLL.FmsTreeNodes.cScanTreeNode) = m_ScanNodesGroupByLiegId.Item(LiegId)
            If Not list Is Nothing Then
                For Each scanNode In list
                    Dim PlanartNode As TreeNode
                    If Not dicPlanart.ContainsKey(scanNode.Planart) Then
                        'neuer Knoten für Planart
                        Dim plaNode As TreeNode = RootNode.Nodes.Add(scanNode.Planart)
                        plaNode.ImageKey = "box"
                        plaNode.SelectedImageKey = plaNode.ImageKey
                        dicPlanart.Add(scanNode.Planart, plaNode)
                    End If
                    PlanartNode = dicPlanart(scanNode.Planart)

                    'Prüfen ob schon vorhanden, wenn nicht hinzufügen
                    'Key ist LiegID und PlanNr
                    If Not PlanartNode.Nodes.ContainsKey(scanNode.LiegId & "-" & scanNode.PlanNr) Then
                        Dim newNode As TORTERIO.BLL.FmsTreeNodes.cScanTreeNode = scanNode.Clone()
                        PlanartNode.Nodes.Add(newNode)
                        newNode.Tag = RootDir 'Pfad wo die Datei zu finden ist
                        newNode.RootDir = RootDir
                        ' IIf evaluates both branches, so GetFileImgKey runs even when the file is
                        ' missing.
                        newNode.ImageKey = IIf(newNode.FileExists, GetFileImgKey(scanNode.FileName), "dwf_notfound")
                        newNode.SelectedImageKey = newNode.ImageKey
                        scanNode.RootPaths.Add(RootDir)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the document query on the thread pool and groups rows in m_Docs under CatDir followed
    ''' by the first six characters of RKV_ID. CatDir "Plans" with RKV_ID "123456-A01" gives the key
    ''' "Plans123456". Rows with a shorter RKV_ID are ignored. m_Docs fills while the task runs, so
    ''' it is complete only once the task finishes.
    ''' </summary>
    Private Function FillDocDataAsync() As Task
        Return Task.Run(Sub()
                            Try
                                Dim dtDocData As DataTable = m_DataSource.RunQuery(GetSQLDoc())
                                For Each docRow As DataRow In dtDocData.Rows
                                    If docRow("RKV_ID").ToString <> String.Empty AndAlso docRow("RKV_ID").ToString.Length >= 6 Then
                                        Dim liegId = docRow("RKV_ID").ToString.Substring(0, 6)
                                        Dim listDoc As ArrayList
                                        If m_Docs.ContainsKey(docRow("CatDir") & liegId) Then
                                            listDoc = m_Docs(docRow("CatDir") & liegId)
                                        Else
                                            listDoc = New ArrayList
                                            m_Docs.Add(docRow("CatDir") & liegId, listDoc)
                                        End If
                                        listDoc.Add(docRow)
                                    End If
                                Next
                            Catch ex As Exception
                                ' A failure is logged and the task still completes normally.
                                ' Awaiting it does not throw, and m_Docs keeps whatever rows were
                                ' added before the failure.
                                LogHandler.LogError(GetType(fmsTree), "Fehler beim laden der Dokumentdaten.", ex)
                            End Try
                        End Sub)
    End Function

    ''' <summary>
    ''' The inner joins keep only documents with an extension row and a word/category pair matching
    ''' both WID and CategoryID. The left join keeps documents without a bin row, leaving DocID
    ''' null. FillDocDataAsync reads RKV_ID and CatDir from the result.
    ''' </summary>
    Private Function GetSQLDoc() As String
        Dim eSQL As String = ""
        eSQL &= "SELECT     T_DOC_CAT.Category, T_DOC_WORDTOCAT.Word, T_DOC_EXT.RKV_ID, ixDoc.[Path], ixDoc.Label, T_DOC_EXT.WID,T_DOC_EXT.AZ, ixDoc.Ext, ixDoc.[Name], " & vbNewLine
        eSQL &= "                      T_DOC_CAT.CatDir, T_DOC_EXT.Bezeichnung, bin.docid as DocID" & vbNewLine
        eSQL &= "FROM         ixDoc INNER JOIN" & vbNewLine
        eSQL &= "T_DOC_EXT ON ixDoc.ID = T_DOC_EXT.DocID INNER JOIN" & vbNewLine
        eSQL &= "T_DOC_WORDTOCAT INNER JOIN" & vbNewLine
        eSQL &= "T_DOC_CAT ON T_DOC_WORDTOCAT.CategoryID = T_DOC_CAT.CategoryID ON T_DOC_EXT.WID = T_DOC_WORDTOCAT.WID AND " & vbNewLine
        eSQL &= "T_DOC_EXT.CategoryID = T_DOC_WORDTOCAT.CategoryID" & vbNewLine
        eSQL &= "left join T_DOC_BIN bin on bin.DocId = T_DOC_EXT.DocID" & vbNewLine
        eSQL &= "where ixDoc.RKV = 'RKV'" & vbNewLine
        eSQL &= "and t_doc_cat.category <> 'Baudokumentation'"

        Return eSQL
    End Function


    ''' <summary>
    ''' Only for Liegenschaft and Objekt nodes: when the path differs from the stored one, ignoring
    ''' case, the fmsProject row with the node's Id is updated, and then the node itself. "Root\A"
    ''' against "root\a" counts as equal, so nothing is written. If the update throws, the node
    ''' keeps its old path.
    ''' </summary>
    Private Sub UpdateLiegObjRootDir(node As TORTERIO.BLL.FmsTreeNodes.cFMSTreeNode, liegRootDir As String)
        If node.ClassId = FMSClassIds.Liegenschaft OrElse node.ClassId = FMSClassIds.Objekt Then
            If liegRootDir.ToLower <> node.DWFFile.ToLower Then
                Dim ins As New BLL.InsertUpateManager(m_DataSource, "fmsProject")
                ins.AddDataParameter("DWF", liegRootDir)
                ins.AddWhereParameter("Id", node.ID)
                ins.PerformUpdate()
                node.SetDWFFile(liegRootDir)
            End If
        End If
    End Sub

End Class
