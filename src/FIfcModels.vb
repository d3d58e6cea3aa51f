' Manages IFC projects, their models and the FMS project nodes assigned to them, all read and
' written through the data source passed to the constructor. Loading fills the project grid, and
' clicking a project row remembers its ID and fills the model and node grids for it. The add,
' delete, assign and reload handlers call the BLL helpers and then reload the affected grid.
' Exports start the converter in the IFCExport folder on a worker task while a modal wait dialog
' stays open. The converter receives a login token taken from Web_LoginToken, or a new one created
' there.
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.IFCExtensions
Imports TORTERIO.BLL.FMWebLayer
Imports TORTERIO.PlugInLib
Imports System.Data.SqlClient
Imports TORTERIO.XMLStructure


Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Threading
Imports TORTERIO.TORTERIO_DataGridView

Public Class FIfcModels
    ''' <summary>
    ''' Data source used by every load, create, delete and token query in this form.
    ''' </summary>
    Private _Ds As TORTERIODataSource
    ''' <summary>
    ''' Project ID of the row last clicked in the project grid. The model and object reload and
    ''' delete handlers reload with this value, so it stays Nothing until a project row has been
    ''' clicked.
    ''' </summary>
    Private _CurrentIfcProjectID As Object = Nothing
    Sub New(ds As TORTERIODataSource)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ApplyLocalization()
        ' Stored after localization, so the constructor makes no data calls. The first query runs
        ' from the Load handler.
        _Ds = ds
    End Sub

    Public Sub ApplyLocalization()
        ' Each caption comes from a resource key. The same description key is shared by the model
        ' and project grids.
        lProjects.Text = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.Label$lProjektAuswahl_Text")
        lIfcModels.Text = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.Label$lIfcModells_Text")
        lDetails.Text = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.Label$lProjektDetails_Text")

        lFmsNodes.Text = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.Label$lObjects_Text")

        dgtbcNameProjects.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcName")
        dgtbcFmsProjectIdObjects.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcProjectID")
        dgtbcDescriptionModels.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDescription")
        dgtbcDescriptionProjects.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDescription")

        dgtbcNameModels.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcModelName")
        dgtbcDisplayNameModels.HeaderText = Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDisplayName")
    End Sub

    Private Sub FIfcModels_Load(sender As Object, e As EventArgs) Handles Me.Load

        LoadIfcProjects()
    End Sub

    Private Sub LoadIfcProjects()
        ' The query runs on a pool thread, but WaitAll blocks the UI thread until it finishes, so
        ' the method returns only once the grid is bound.
        Dim projectListTask As Task(Of DataTable) = Task.Run(Function() GetIfcProjects(_Ds))
        Task.WaitAll(projectListTask)
        Dim projectList = projectListTask.Result


        ' Adds an unbound checkbox column to the fetched table. Every row starts unchecked because
        ' of the default value.
        Dim Column = New DataColumn("Selected", GetType(Boolean))
        Column.DefaultValue = False
        Column.ReadOnly = False
        projectList.Columns.Add(Column)
        dgIfcProjects.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgIfcModels.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgFmsNodes.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Rebinding replaces the whole table, so a reload after add or delete shows fresh rows
        ' with Selected reset to False.
        dgIfcProjects.DataSource = projectList

    End Sub

    Private Sub dgIfcProjects_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgIfcProjects.CellClick
        ' RowIndex is -1 for a header click, which is ignored.
        If e.RowIndex <> -1 Then
            Dim ifcProjectId = dgIfcProjects.Item("dgtbcIfcProjectIDProject", e.RowIndex).Value
            Dim ifcProjectName = dgIfcProjects.Item("dgtbcNameProjects", e.RowIndex).Value
            ' Set before loading, so the reload and delete handlers later refresh the same
            ' project.
            _CurrentIfcProjectID = ifcProjectId
            LoadModelsAndNodesForProjectId(ifcProjectId)

            lProjectName.Text = CStr(ifcProjectName)

        End If
    End Sub


    Private Sub LoadModelsAndNodesForProjectId(ifcProjectId As Guid)
        ' Both queries run in parallel. Their results are bound only after WaitAll, back on the
        ' calling UI thread, because grid binding must happen there.
        Dim ModelListTask = Task.Run(Function() GetIfcModelsForProjectId(_Ds, ifcProjectId))
        Dim FmsNodeListTask = Task.Run(Function() GetFmsNodesForProjectId(_Ds, ifcProjectId))
        Task.WaitAll(ModelListTask, FmsNodeListTask)
        Dim modelList = ModelListTask.Result
        Dim fmsNodeList = FmsNodeListTask.Result
        dgIfcModels.DataSource = modelList
        dgFmsNodes.DataSource = fmsNodeList
    End Sub

    Private Sub bAssignProjects_Click() Handles bAssignProjects.Click
        ' Exactly one row must be selected. Zero rows, or several, only show the hint.
        If dgIfcProjects.SelectedRows().Count <> 1 Then
            LogHandler.ShowInfo(GetType(FIfcModels), "Bitte wählen Sie ein Projekt aus")
        Else
            Dim ifcProjectId As Object = dgIfcProjects.SelectedRows(0).Cells("dgtbcIfcProjectIDProject").Value
            Dim assignedList = New List(Of FMSTreeNodes.cFMSTreeNode)

            ' Handler passed to the FMS tree picker. It expects the cancel event args in its
            ' sender parameter and keeps assignedList equal to the nodes the user checks.
            Dim FmsFormSelectedChanged = Sub(sender As Object, e As TreeViewEventArgs)
                                             If TypeOf (sender) Is System.Windows.Forms.TreeViewCancelEventArgs Then
                                                 Dim cancelArgs As TreeViewCancelEventArgs = DirectCast(sender, System.Windows.Forms.TreeViewCancelEventArgs)
                                                 ' Nodes that are not FMS tree nodes cannot be
                                                 ' checked.
                                                 If Not TypeOf (cancelArgs.Node) Is FMSTreeNodes.cFMSTreeNode Then
                                                     cancelArgs.Cancel = True

                                                 Else
                                                     ' An unchecked node is about to be checked. It is
                                                     ' kept only if its ID is positive. A node with ID 0
                                                     ' or less has its check cancelled.
                                                     If Not cancelArgs.Node.Checked Then
                                                         If (CType(cancelArgs.Node, FMSTreeNodes.cFMSTreeNode).ID > 0) Then
                                                             assignedList.Add(CType(cancelArgs.Node, FMSTreeNodes.cFMSTreeNode))
                                                         Else
                                                             cancelArgs.Cancel = True
                                                         End If
                                                     Else
                                                         ' An already checked node is being unchecked, so it
                                                         ' leaves the list.
                                                         assignedList.Remove(CType(cancelArgs.Node, FMSTreeNodes.cFMSTreeNode))
                                                     End If
                                                 End If

                                             End If
                                         End Sub

            ' Once this call returns, every node still in assignedList is assigned to the selected
            ' IFC project, one call per node.
            PlugInManager.Instance.SelectDrawingFiles(New List(Of String), True, FmsFormSelectedChanged)

            For Each assignedNode In assignedList
                AssignFmsProjToIfcId(_Ds, ifcProjectId, assignedNode.ID)
            Next
        End If

    End Sub

    Private Sub bAddProject_Click(sender As Object, e As EventArgs) Handles bAddProject.Click
        Dim fCreate = New FCreateIfcProject(False)
        fCreate.ShowDialog()
        ' The project is created only on OK, but the list reloads either way.
        If fCreate.DialogResult = DialogResult.OK Then
            CreateIfcProject(_Ds, fCreate.ProjectName, fCreate.ProjectDescription)

        End If
        LoadIfcProjects()


    End Sub

    Private Sub bReloadProjectTable_Click(sender As Object, e As EventArgs) Handles bReloadProjectTable.Click
        LoadIfcProjects()
    End Sub

    Private Sub bDeleteProjects_Click(sender As Object, e As EventArgs) Handles bDeleteProjects.Click
        If dgIfcProjects.SelectedRows().Count > 0 Then
            If System.Windows.MessageBox.Show(Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MessageBox$msgbConfirmationText"), "Sind Sie sicher ?", System.Windows.MessageBoxButton.YesNo) = System.Windows.MessageBoxResult.Yes Then

                ' Deletes one project per selected row, then reloads the grid once after the loop.
                For Each selRow As DataGridViewRow In dgIfcProjects.SelectedRows
                    DeleteIfcProject(_Ds, selRow.Cells("dgtbcIfcProjectIDProject").Value)
                Next
                LoadIfcProjects()
            End If
        End If
    End Sub

    Private Sub bDeleteObject_Click(sender As Object, e As EventArgs) Handles bDeleteObject.Click
        If dgFmsNodes.SelectedRows().Count > 0 Then
            If System.Windows.MessageBox.Show(Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MessageBox$msgbConfirmationText"), "Sind Sie sicher ?", System.Windows.MessageBoxButton.YesNo) = System.Windows.MessageBoxResult.Yes Then

                For Each selRow As DataGridViewRow In dgFmsNodes.SelectedRows
                    ' Each link is removed by its IFC project ID and FMS project ID, both read
                    ' from the row.
                    DeleteAssignFmsProjToIfcId(_Ds, selRow.Cells("dgtbcIfcProjectsObjects").Value, selRow.Cells("dgtbcFmsProjectIdObjects").Value)
                Next
                LoadModelsAndNodesForProjectId(_CurrentIfcProjectID)
            End If
        End If
    End Sub

    Private Sub bReloadObjects_Click(sender As Object, e As EventArgs) Handles bReloadObjects.Click
        LoadModelsAndNodesForProjectId(_CurrentIfcProjectID)
    End Sub


    ''' <summary>
    ''' The project name and ID table feeds the project chooser in the create dialog.
    ''' </summary>
    Private Sub bAddModels_Click(sender As Object, e As EventArgs) Handles bAddModels.Click
        Dim table = GetIfcProjectNameID(_Ds)
        Dim fCreateModel = New FCreateModel(table, False)

        fCreateModel.ShowDialog()


        If fCreateModel.DialogResult = DialogResult.OK Then
            ' Values are read from the dialog's controls after it closes, which works because
            ' ShowDialog keeps the form object alive.
            Dim selectedProjectId As Object = fCreateModel.cbAssignedProject.SelectedValue
            Dim modelName = fCreateModel.tbModelName.Text
            Dim modelDisplayName = fCreateModel.tbDisplayName.Text
            Dim modelDescription = fCreateModel.tbDescription.Text
            Dim isVisible = fCreateModel.cbDefaultVisible.Checked

            ' The returned ID is the model that the optional auto-export targets.
            Dim createdModelID = CreateIfcModel(_Ds, selectedProjectId, modelName, modelDisplayName, modelDescription, isVisible)

            If fCreateModel.cbAutoExport.Checked Then

                ' The path is relative to the process working directory. If the tool is missing,
                ' the model stays created and only the export is skipped.
                If Not System.IO.File.Exists("." + "\IFCExport\IFC_ConvConsole.exe") Then
                    LogHandler.ShowError(GetType(FIfcModels), "IFC Tool not installed, Model created", Nothing)
                    Exit Sub
                Else
                    Dim exportConfig = New IFCExportConfig()
                    exportConfig.Path = fCreateModel.m_SelectedFilePath
                    exportConfig.ModelID = createdModelID
                    Dim tokenSource = New CancellationTokenSource()
                    Dim ucWait = New ucWait(tokenSource, "IFC wird exportiert")

                    ucWait.Topmost = True
                    ' Same export sequence as bExportIFC_Click: a worker task runs the converter
                    ' while the wait dialog blocks the UI.
                    Dim t As Task = Task.Run(Sub() ExportModel(exportConfig.ModelID, exportConfig.Path))
                    ' Captured on the UI thread, so the continuation can close the dialog on the
                    ' thread that owns it.
                    Dim d = Dispatcher.CurrentDispatcher

                    t.ContinueWith(Sub(x) d.Invoke(Sub() ucWait.Close()))

                    ucWait.ShowDialog()
                    ' Task.Exception is an AggregateException, so the inner exception carries the
                    ' converter or token failure.
                    If t.IsFaulted Then LogHandler.ShowError(GetType(FIfcModels), "Fehler beim Exportieren des Modells", t.Exception.InnerException)
                End If

            End If


        End If
    End Sub


    Private Sub bDeleteModel_Click(sender As Object, e As EventArgs) Handles bDeleteModel.Click
        If dgIfcModels.SelectedRows().Count > 0 Then
            If System.Windows.MessageBox.Show(Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.MessageBox$msgbConfirmationText"), "Sind Sie sicher ?", System.Windows.MessageBoxButton.YesNo) = System.Windows.MessageBoxResult.Yes Then

                For Each selRow As DataGridViewRow In dgIfcModels.SelectedRows

                    ' A model is deleted by its project ID and its model ID.
                    DeleteIfcModel(_Ds, selRow.Cells("dgtbcIfcProjectIDModels").Value, selRow.Cells("dgtbcIfcModelIDModels").Value)
                Next
                LoadModelsAndNodesForProjectId(_CurrentIfcProjectID)
            End If
        End If
    End Sub

    Private Sub bReloadModels_Click(sender As Object, e As EventArgs) Handles bReloadModels.Click
        LoadModelsAndNodesForProjectId(_CurrentIfcProjectID)
    End Sub


    Private Sub bExportIFC_Click(sender As Object, e As EventArgs) Handles bExportIFC.Click

        If Not System.IO.File.Exists("." + "\IFCExport\IFC_ConvConsole.exe") Then
            LogHandler.ShowError(GetType(FIfcModels), "Cant Find IFC Tool", Nothing)
            Exit Sub
        End If

        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.ShowDialog()

        ' A cancelled dialog leaves FileName empty and nothing happens. With several models
        ' selected, only the first selected row is exported.
        If Not String.IsNullOrEmpty(ofd.FileName) AndAlso dgIfcModels.SelectedRows.Count > 0 Then


            Dim exportConfig = New IFCExportConfig()
            exportConfig.ModelID = dgIfcModels.SelectedRows(0).Cells("dgtbcIfcModelIDModels").Value
            exportConfig.Path = ofd.FileName
            Dim tokenSource = New CancellationTokenSource()
            Dim ucWait = New ucWait(tokenSource, "IFC wird exportiert")

            ucWait.Topmost = True
            ' ExportModel returns only after the converter exits, so the task completes when the
            ' export has finished.
            Dim t As Task = Task.Run(Sub() ExportModel(exportConfig.ModelID, exportConfig.Path))
            Dim d = Dispatcher.CurrentDispatcher

            ' The continuation runs whether the task succeeds or faults. Either way it closes the
            ' dialog, so ShowDialog returns and the fault check below runs.
            t.ContinueWith(Sub(x) d.Invoke(Sub() ucWait.Close()))
            ucWait.ShowDialog()
            If t.IsFaulted Then LogHandler.ShowError(GetType(FIfcModels), "Fehler beim Exportieren des Modells", t.Exception.InnerException)

        End If
    End Sub

    Private Sub ExportModel(ByVal modelId As Guid, path As String)
        ' The upload endpoint is built from this configured base URL.
        Dim rkvViewUrl As String = GetWebConfigProperty(_Ds, "RKVView_URL", Nothing)
        ' The token is issued for the user currently signed in.
        Dim currentUser As Integer = PlugInManager.Instance.SecurityProvider.CurrentUser.ID

        Dim IFCExport = New Process()
        IFCExport.StartInfo.UseShellExecute = False
        IFCExport.StartInfo.FileName = System.IO.Path.GetFullPath("." + "\IFCExport\IFC_ConvConsole.exe")
        ' Argument order is quoted file path, model GUID, token, then upload URL. For example,
        ' C:\a b.ifc becomes "C:\a b.ifc" followed by the GUID, the token and the base URL ending
        ' in /api/ifc/UploadTile. The quotes keep paths with spaces as one argument.
        IFCExport.StartInfo.Arguments = """" + path + """" + " " + modelId.ToString() + " " + GetBearerToken(_Ds, currentUser).ToString() + " " + rkvViewUrl + "/api/ifc/UploadTile"
        IFCExport.StartInfo.CreateNoWindow = True
        ' Output redirection is needed for the ReadToEnd below. It also keeps the console output
        ' away from the user.
        IFCExport.StartInfo.RedirectStandardOutput = True
        ' The converter starts inside its own folder, so relative paths it uses resolve there.
        IFCExport.StartInfo.WorkingDirectory = "." + "\IFCExport\"
        IFCExport.Start()
        ' Waiting here holds the worker thread until the converter exits, so the export task
        ' completes, and the wait dialog closes, only after the upload run has ended. The output
        ' is read to its end first, so a converter that writes much never blocks on a full pipe.
        IFCExport.StandardOutput.ReadToEnd()
        IFCExport.WaitForExit()
        IFCExport.Dispose()
    End Sub

    ''' <summary>
    ''' Returns an existing reusable token when there is one, otherwise it inserts a new one. With
    ''' no As clause, the function returns Object, holding either the stored value or a Guid.
    ''' </summary>
    Private Function GetBearerToken(ByVal ds As TORTERIODataSource, ByVal userId As Integer)
        ' A row matches only if it belongs to the user, is not one-time, and is still valid at the
        ' current time.
        Dim selectSQL As String = "Select * From Web_LoginToken Where UID = @userId And OneTimeUse = 0 And GUELT_BIS > @now"
        Dim TokenTable = ds.RunQuery(selectSQL, ds.GetNewParameter("@userid", userId), ds.GetNewParameter("@now", System.DateTime.Now))

        ' If the query returns Nothing, the null-conditional comparison is not True, so control
        ' falls through and a new token is created.
        If TokenTable?.Rows?.Count > 0 Then
            ' With several valid rows, the first one returned is used.
            Return TokenTable.Rows(0)("LoginToken")
        End If

        Dim insertSQL As String = "insert into Web_LoginToken (LoginToken, UID, GUELT_BIS, OneTimeUse)
                         values (@guid,@UID,@GueltBis,0);"
        Dim LoginToken As Guid = Guid.NewGuid()

        Dim newParams As List(Of System.Data.Common.DbParameter) = New List(Of System.Data.Common.DbParameter)
        newParams.Add(ds.GetNewParameter("@guid", LoginToken))
        newParams.Add(ds.GetNewParameter("@UID", userId))
        ' The new token is valid for seven days. For example, one created now is found again by
        ' calls made within the next seven days. A call made eight days later finds no valid row
        ' and inserts a fresh GUID.
        newParams.Add(ds.GetNewParameter("@GueltBis", System.DateTime.Now.AddDays(7)))
        ds.RunQuery(insertSQL, newParams.ToArray)

        Return LoginToken

    End Function

End Class
