Public Class FCreateModel

	Public m_SelectedFilePath As String

    Public Sub New(ifcProjectData As DataTable, editMode As Boolean)
		InitializeComponent()
		' The table needs NAME and IFC_PROJECT_ID columns, which are bound as the combo box's
		' display and value members.
		cbAssignedProject.DataSource = ifcProjectData
		lDisplayName.Text = CType(TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDisplayName"), String)
		lModelName.Text = CType(TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcModelName"), String)
		lDescription.Text = CType(TORTERIO.Localization.ResourceManager.Instance.GetResource("GarlaRen.fmsTree.DataGridHeaderText$dgtbcDescription"), String)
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
        Dim _ofd As New OpenFileDialog()
		_ofd.CheckFileExists = True

		_ofd.ShowDialog()
		' A cancelled new dialog leaves FileName empty, so the previous selection is kept.
		If Not String.IsNullOrEmpty(_ofd.FileName) Then
			m_SelectedFilePath = _ofd.FileName

			' The last dot strips the extension, so "a.b.ifc" becomes "a.b"; a name without a dot
			' is kept whole.
			Dim dotIndex As Integer = _ofd.SafeFileName.LastIndexOf(".")
			If dotIndex < 0 Then dotIndex = _ofd.SafeFileName.Length
			tbModelName.Text = _ofd.SafeFileName.Substring(0, dotIndex)
		End If

	End Sub
End Class
