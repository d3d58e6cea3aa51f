''' <summary>
''' The tree's settings dialog: edits My.Settings, saves them on OK and drops the changes on Cancel.
''' </summary>
Public Class FOptions

    ''' <summary>
    ''' The property root folder, read from the host's properties on every access.
    ''' </summary>
    Public Shared ReadOnly Property LiegRootPath As String
        Get
            Return Infrastructure_Settings.Setting_LiegRootPath
        End Get
    End Property

    Private Sub FOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pgSettings.SelectedObject = My.Settings
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        My.Settings.Save()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        My.Settings.Reload()
    End Sub
End Class
