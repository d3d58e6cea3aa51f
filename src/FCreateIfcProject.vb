''' <summary>
''' Dialog that gathers a project name and description; the caller shows it, then reads both
''' properties once Save or Cancel sets the result.
''' </summary>
Public Class FCreateIfcProject

    Public Sub New(ByVal editMode As Boolean)
        InitializeComponent()
    End Sub

    Public ReadOnly Property ProjectName
        Get
            ProjectName = tbProjectName.Text
        End Get
    End Property


    Public ReadOnly Property ProjectDescription
        Get
            ProjectDescription = tbDescription.Text
        End Get
    End Property

    Private Sub bSave_Click(sender As Object, e As EventArgs) Handles bSave.Click
        ' The OK result tells a ShowDialog caller to read the properties.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub bCancel_Click(sender As Object, e As EventArgs) Handles bCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
