''' <summary>
''' Shows a dialog whose project combo box is bound to the given table and whose labels are set from
''' localized resources. Picking a file stores its full path and fills the model-name box with the
''' file name minus its last extension. Save and Cancel set the matching dialog result and close, so
''' the caller reads the result and the public fields afterwards.
''' </summary>
Public Class FCreateModel

	''' <summary>
	''' Full path of the last chosen file; stays Nothing until a file is picked.
	''' </summary>
	Public m_SelectedFilePath As String

    Public Sub New(ifcProjectData As DataTable, editMode As Boolean)
		InitializeComponent()
		cbAssignedProject.DataSource = ifcProjectData
		lDisplayName.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDisplayName")
		lModelName.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcModelName")
		lDescription.Text = TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDescription")
	End Sub

    Private Sub bSave_Click(sender As Object, e As EventArgs) Handles bSave.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

	Private Sub bCancel_Click(sender As Object, e As EventArgs) Handles bCancel.Click
		DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub bSelectIfc_Click(sender As Object, e As EventArgs) Handles bSelectIfc.Click
        Dim fileDialog As New OpenFileDialog()
		fileDialog.CheckFileExists = True

		fileDialog.ShowDialog()
		If Not String.IsNullOrEmpty(fileDialog.FileName) Then
			m_SelectedFilePath = fileDialog.FileName

			' For "house.v2.ifc" the last dot is at index 8, giving "house.v2"; a name without a
			' dot is used whole.
			Dim dotIndex As Integer = fileDialog.SafeFileName.LastIndexOf(".")
			If dotIndex < 0 Then dotIndex = fileDialog.SafeFileName.Length
			tbModelName.Text = fileDialog.SafeFileName.Substring(0, dotIndex)
		End If

	End Sub
End Class
