Imports System.IO
Imports System.Drawing
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports TORTERIO.BLL.CntDocPlanRelations
Imports TORTERIO.BLL.FmsTreeNodes
Imports TORTERIO.Localization
Imports System.Threading
Imports System.Threading.Tasks
Imports System.ComponentModel
Imports GarlaRen.FAddEintrag

Partial Public Class fmsTree
	Inherits AbstractPlugInUC



#Region " private members "
#End Region

#Region " public methods "
	''' <summary>
	''' Imports the plan files (*.dwf) under the folder's plan subfolder as project records. Each
	''' file name, with "_" turned into "-", is matched to a property by its first 10 characters as
	''' RKV_KEY, then by its first 6. Like patterns route it to a plan category, where ? matches any
	''' character and # any digit. Example: "A12345_001_A01.dwf" becomes "A12345-001-A01", matches
	''' "?#####-###-A??" and is inserted under the view parent "A12345-001-A00", which is created
	''' first if it is missing.
	''' </summary>
	Public Shared Sub AddPlaene(ByVal folder As String, ByVal liegID As String, ByVal datasource As TORTERIO.XMLStructure.TORTERIODataSource)
		If Directory.Exists(folder) Then
			Dim pFolder As String = System.IO.Path.Combine(folder, Infrastructure_Settings.Setting_FOLDER_BESTANDSPLAENE)
			If Directory.Exists(pFolder) Then
				Dim di As New DirectoryInfo(pFolder)
				Dim planfiles As FileInfo() = di.GetFiles("*.dwf")
				For Each f As FileInfo In planfiles
					Dim name As String = Path.GetFileNameWithoutExtension(f.Name).Replace("_", "-")
					If name.Length >= 10 Then
						Dim liegenschaftsid As String = ""
						' Single quotes are doubled so the name prefix stays one SQL string
						' literal; a Nothing result is treated as no match.
						liegenschaftsid = datasource.GetValue("select Id from fmsproject where RKV_KEY = '" & name.Substring(0, 10).Replace("'", "''") & "'")
						If liegenschaftsid Is Nothing Then
							liegenschaftsid = datasource.GetValue("select Id from fmsproject where RKV_KEY = '" & name.Substring(0, 6).Replace("'", "''") & "'")
						End If
						If liegenschaftsid IsNot Nothing Then
							' Only files whose name starts with liegID are imported; all others
							' are skipped silently.
							If name.Length > 6 And name Like liegID & "*" Then


								' Branch order matters: a name ending in A00 or S00 fails the view
								' and section branches because of the "00" check. In the ###-form
								' such a name then reaches the floor plan pattern below, so
								' "A12345-001-A00" goes to InsertGeschossplan.
								If name Like "?#####-000" OrElse name Like "?#####-###-000" Then
									'liegenschaftsplan
									InsertProject("Aussenanlagenplan", name, "0", name, CInt(liegenschaftsid), FMSClassIds.Aussenanlageplan, name, f.FullName, datasource, True)
								ElseIf (name Like "?#####-A??" OrElse name Like "?#####-###-A??") And Strings.Right(name, 2) <> "00" Then
									' The parent key replaces the last two characters with "00",
									' so "A12345-A07" groups under "A12345-A00".
									Dim parentRKV As String = Strings.Left(name, name.Length - 2) & "00"
									Dim parentId As Integer = IDFromRKVId(parentRKV, datasource)
									' A non-positive id from IDFromRKVId means no parent exists
									' yet; the id returned by InsertProject becomes the parent.
									If parentId <= 0 Then
										parentId = InsertProject("Ansichten", parentRKV, "z", "Ansichten", CInt(liegenschaftsid), FMSClassIds.Ansicht, parentRKV, f.FullName, datasource, False)
									End If
									InsertProject(name, name, name, name, parentId, FMSClassIds.Ansicht, name, f.FullName, datasource, True)
								ElseIf name Like "?#####-###-GES" Then
									' All GES plans of one property share the parent key built
									' from the first six characters, e.g. "A12345-GES".
									Dim parentRKV As String = Strings.Left(name, 6) & "-GES"
									Dim parentId As Integer = IDFromRKVId(parentRKV, datasource)

									If parentId <= 0 Then
										parentId = InsertProject("Gesamte Grundrisse", parentRKV, "zz", "Gesamte Grundrisse", CInt(liegenschaftsid), FMSClassIds.Gesamte_Grundrisse, parentRKV, f.FullName, datasource, False)
									End If
									InsertProject(name, name, name, name, parentId, FMSClassIds.Gesamte_Grundrisse, name, f.FullName, datasource, True)
								ElseIf (name Like "?#####-S??" OrElse name Like "?#####-###-S??") And Strings.Right(name, 2) <> "00" Then
									Dim parentRKV As String = Strings.Left(name, name.Length - 2) & "00"
									Dim parentId As Integer = IDFromRKVId(parentRKV, datasource)

									If parentId <= 0 Then
										parentId = InsertProject("Schnitte", parentRKV, "z", "Schnitte", CInt(liegenschaftsid), FMSClassIds.Schnitt, parentRKV, f.FullName, datasource, False)
									End If
									InsertProject(name, name, name, name, parentId, FMSClassIds.Schnitt, name, f.FullName, datasource, True)
								ElseIf name Like "?#####-???-???" Then 'geschossplan
									InsertGeschossplan(name, datasource, f.FullName, CInt(liegenschaftsid))
								End If
							End If
						End If
					End If
				Next
			End If
		End If
	End Sub
	''' <summary>
	''' Builds a new list sized 16x16, or 32x32 when bigImages is set, and copies every keyed image
	''' from imgDataTree32 into it. On any exception the shared imgDataTree32 instance is returned
	''' instead of a copy.
	''' </summary>
	Private Function GetImageList(Optional bigImages As Boolean = False) As System.Windows.Forms.ImageList
		Dim imgNew As New System.Windows.Forms.ImageList

		Try
			Dim iconPath As String
			Dim folder As String
			iconPath = "_16"

			folder = IO.Path.Combine(Application.StartupPath, "AppData\FMSBaum\Icons")

			If bigImages Then
				imgNew.ImageSize = New System.Drawing.Size(32, 32)
				iconPath = "_32"
			Else
				imgNew.ImageSize = New System.Drawing.Size(16, 16)
			End If

			For Each key As String In imgDataTree32.Images.Keys
				imgNew.Images.Add(key, imgDataTree32.Images(key))
			Next

			Return imgNew
		Catch ex As Exception
			Return Me.imgDataTree32
		End Try
	End Function
#End Region

	''' <summary>
	''' Resolves serialized type names to this assembly's tree node types regardless of the recorded
	''' assembly name. Any other name goes to Type.GetType, which returns Nothing if the type cannot
	''' be resolved.
	''' </summary>
	Public Class FMSTreeBinder
		Inherits System.Runtime.Serialization.SerializationBinder

		Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As System.Type
			Select Case typeName
				Case GetType(cFMSTreeNode).FullName
					Return GetType(cFMSTreeNode)
				Case GetType(cScanTreeNode).FullName
					Return GetType(cScanTreeNode)
				Case GetType(cFMSDummyNode).FullName
					Return GetType(cFMSDummyNode)
				Case GetType(cFMSViewNode).FullName
					Return GetType(cFMSViewNode)
				Case GetType(cFMSTreeLinkNode).FullName
					Return GetType(cFMSTreeLinkNode)
				Case GetType(cFMSPlanHistoryNode).FullName
					Return GetType(cFMSPlanHistoryNode)
				Case GetType(cFMSPlanFolderNode).FullName
					Return GetType(cFMSPlanFolderNode)
				Case Else
					Return System.Type.GetType(typeName)
			End Select
		End Function
	End Class

	''' <summary>
	''' Pairs a history tree node with its file path; instances are stored in the Tag of the DWF
	''' history menu items.
	''' </summary>
	Private Class NodeAndFilePath
		Public Property Node As TreeNode
		Public Property FilePath As String
		''' <summary>
		''' Ctor.
		''' </summary>
		''' <param name="node">the node</param>
		''' <param name="filePath">the file path</param>
		Public Sub New(ByVal node As TreeNode, ByVal filePath As String)
			Me.Node = node
			Me.FilePath = filePath
		End Sub 'New

	End Class

	''' <summary>
	''' Clears the selection on focus loss, so SelectedNode stays Nothing until a node is selected
	''' again.
	''' </summary>
	Private Sub trvFMS_Leave(sender As Object, e As EventArgs) Handles trvFMS.Leave
		trvFMS.SelectedNode = Nothing
	End Sub


	Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs)
		minsize(trvFav)
	End Sub

	''' <summary>
	''' Walks up the Parent chain through late binding, showing each control's MinimumSize.Width in
	''' turn until Parent is Nothing.
	''' </summary>
	Private Sub minsize(parent As Object)
		If parent Is Nothing Then Exit Sub
		MsgBox(parent.MinimumSize.width)
		minsize(parent.parent)
	End Sub

	Private Sub trvFav_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles trvFav.ItemDrag
		DoDragDrop(e.Item, DragDropEffects.Move)
	End Sub

	Private Sub trvFav_MouseClick(sender As Object, e As MouseEventArgs) Handles trvFav.MouseClick
		' Selects the node under the cursor for every mouse button; a click on empty space sets
		' the selection to Nothing.
		trvFav.SelectedNode = trvFav.GetNodeAt(e.X, e.Y)
	End Sub

	Private Sub cmsNodeLink_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsNodeLink.Opening

	End Sub


	''' <summary>
	''' Restarting the timer on each resize delays expansion until resizing pauses for one timer
	''' interval.
	''' </summary>
	Private Sub fmsTree_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
		If m_ExpandTreeTillExpand Then
			ExpandTimer.Stop()
			ExpandTimer.Start()
		End If
	End Sub


	''' <summary>
	''' The timer keeps ticking while the tree is empty and stops only after the first root has been
	''' expanded.
	''' </summary>
	Private Sub ExpandTimer_Tick(sender As Object, e As EventArgs) Handles ExpandTimer.Tick
		If trvFMS.Nodes.Count > 0 Then
			trvFMS.Nodes(0).Expand()
			m_countExpanded += trvFMS.Nodes(0).Nodes.Count
			ExpandTreeTillFull(trvFMS.Nodes(0))
			ExpandTimer.Stop()
		End If
	End Sub

	Private Sub tsmiImWebÖffnen_Click(sender As ToolStripMenuItem, e As EventArgs) Handles tsmiImWebÖffnen.Click
		' Expects the selected node's Name to hold the integer project id used to look up the web
		' link.
		Dim Link As String = FMFmsTree.GetWebPlanLink(TORTERIO.XMLStructure.XMLProject.ActiveProject.DefaultDataSource, CInt(trvFMS.SelectedNode.Name))
		If Not String.IsNullOrWhiteSpace(Link) Then Process.Start(Link)
	End Sub


	Private Sub tsbWebPlaene_Click(sender As Object, e As EventArgs) Handles tsbWebPlaene.Click
		Dim f As New FMSWebPlaene(m_DataSource)
		f.StartPosition = FormStartPosition.CenterParent
		' Shown modally over the parent form and disposed once it closes.
		f.ShowDialog(Me.ParentForm)
		f.Dispose()
	End Sub

	''' <summary>
	''' Keeps exactly one "mnuDWFHistorie" item, found by name, and refills its drop-down on each
	''' opening so entries never pile up. For a document container with history entries, one
	''' sub-item per entry is added. For any other node the item stays in the menu but is left
	''' empty.
	''' </summary>
	Private Sub cmnuPlanNode_Opening(sender As Object, e As CancelEventArgs) Handles cmnuPlanNode.Opening
		Dim planMenu As ContextMenuStrip = CType(sender, ContextMenuStrip)
		Dim selectedNode As TreeNode = Me.trvFMS.SelectedNode

		If selectedNode IsNot Nothing AndAlso TypeOf selectedNode Is cFMSTreeNode Then
			Dim node As cFMSTreeNode = DirectCast(selectedNode, cFMSTreeNode)
			Dim classId As Integer = CInt(node.Values("CLASSID"))

			' Kart FF 25 + Kart FF 42 (#8358 + #8367) DWF Historie des Dokumentencontainers im Kontextmenü anzeigen
			Dim mnuDWF As ToolStripMenuItem = Nothing
			If classId = TORTERIO.BLL.FmsTreeNodes.FMSClassIds.DokumentenContainer AndAlso m_NodesByHistorie.ContainsKey(node.RKVId) Then
				For Each i As ToolStripItem In planMenu.Items
					If TypeOf i Is ToolStripMenuItem AndAlso i.Name = "mnuDWFHistorie" Then
						mnuDWF = CType(i, ToolStripMenuItem)
						Exit For
					End If
				Next

				If mnuDWF Is Nothing Then
					mnuDWF = New System.Windows.Forms.ToolStripMenuItem("DWF Historie")
					mnuDWF.Name = "mnuDWFHistorie"
					planMenu.Items.Add(mnuDWF)
				Else
					mnuDWF.DropDownItems.Clear()
				End If

				For Each historyEntry As KeyValuePair(Of String, TreeNode) In m_NodesByHistorie(node.RKVId)
					Dim menuItem As New System.Windows.Forms.ToolStripMenuItem(historyEntry.Key)
					' The history node's Tag is read as the plan file path.
					menuItem.Tag = New NodeAndFilePath(historyEntry.Value, CStr(historyEntry.Value.Tag))
					AddHandler menuItem.Click, AddressOf GeschossMenuItem_Click
					mnuDWF.DropDownItems.Add(menuItem)
				Next
			Else
				For Each i As ToolStripItem In planMenu.Items
					If TypeOf i Is ToolStripMenuItem AndAlso i.Name = "mnuDWFHistorie" Then
						mnuDWF = CType(i, ToolStripMenuItem)
						mnuDWF.DropDownItems.Clear()
					End If
				Next
			End If
		End If
	End Sub

	Private Sub tsbIfcModels_Click(sender As Object, e As EventArgs) Handles tsbIfcModels.Click
		Dim f As New FIfcModels(m_DataSource)
		f.ShowDialog()
		f.Dispose()
	End Sub

	''' <summary>
	''' Loads document data first, then stops any running fill thread, and loads templates and
	''' images before deserializing the cached tree. The progress controls are shown only when no
	''' cached tree could be loaded. A new lowest-priority thread then runs FillTreeThread in both
	''' cases. Errors are shown as a localized message.
	''' </summary>
	Private Async Function FillTree() As Task
		Try
			Await FillDocDataAsync()
			If m_FillTreeThread IsNot Nothing Then
				m_FillTreeThread.Abort()
				m_FillTreeThread = Nothing
			End If
			LoadTemplatesAndTreeImageList()
			If Await DeserializeTree() Then
				lblProgress.Visible = False
				prgTreeProgess.Visible = False
			Else
				lblProgress.Visible = True
				prgTreeProgess.Visible = True
				SetFmsTreeVisibility(False, "deser false")
			End If
			m_FillTreeThread = New Thread(New ThreadStart(AddressOf FillTreeThread))
			m_FillTreeThread.Priority = ThreadPriority.Lowest
			m_FillTreeThread.Start()
		Catch ex As Exception
			TORTERIO.LogHandler.ShowError(GetType(fmsTree), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.fmsTree.MessageTextError$FillTree"), TORTERIO.Localization.ResourceManager.Instance.GetResource("TORTERIO.Common.MessageTextError$ERROR_TITLE_1"), ex)
		End Try
	End Function

	Private Async Sub tsbRefreshTree_Click(sender As Object, e As EventArgs) Handles tsbRefreshTree.Click
		tsbRefreshTree.Visible = False
		tsbAbortTree.Visible = True
		lblProgress.Text = "FMS Baum wird aufgebaut..."
		' All node maps, caches and state flags are reset before FillTree, so the rebuild starts
		' from an empty tree.
		trvFMS.Nodes.Clear()
		m_Nodes.Clear()
		m_LiegDirs.Clear()
		m_NodesByRKVId.Clear()
		m_ScanNodes.Clear()
		m_ScanNodesGroupByLiegId.Clear()
		m_Docs.Clear()
		m_TreeDataDeserialized = False
		m_TreeDataBuilt = False
		Await FillTree()
	End Sub

	''' <summary>
	''' Returns True only when cached nodes were loaded and added to trvFMS. Layout is suspended
	''' during the bulk add. Exceptions are logged and yield False, which makes FillTree show the
	''' progress controls.
	''' </summary>
	Private Async Function DeserializeTree() As Task(Of Boolean)
		Dim result As Boolean = False
		Try
			Dim nodes As ArrayList = Await DeserializeTreeDataAsync()
			If nodes IsNot Nothing Then
				SetFmsTreeVisibility(True, "deser true")
				trvFMS.SuspendLayout()
				For Each treeNode As TreeNode In nodes
					trvFMS.Nodes.Add(treeNode)
				Next
				trvFMS.ResumeLayout()
				m_TreeDataDeserialized = True
				result = True
			End If
		Catch ex As Exception
			TORTERIO.LogHandler.LogError(GetType(fmsTree), "Fehler beim deserialisieren der FMS-Baum Daten.", ex)
		End Try
		Return result
	End Function


End Class
