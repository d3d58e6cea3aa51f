''' <summary>
''' Shows a caption, a text box and a delete label, leaving actions to the host: clicking delete
''' raises RemoveControl, and Enter in the text box raises StartSearch.
''' </summary>
Public Class ucLabelTextbox
    Public Event RemoveControl As EventHandler
    Public Event StartSearch As EventHandler
    Public Sub New(ByVal eintrag As String, ByVal tbSize As Integer, ByVal txtSize As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        lblEintrag.Text = eintrag
        txtvalue.Width = tbSize

        txtvalue.Left = txtSize
        ' The delete label sits 5 pixels past the text box's right edge, so txtSize 100 and tbSize
        ' 150 put it at 255.
        lbdel.Left = txtSize + tbSize + 5

    End Sub

    Private Sub lbdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbdel.Click
        RaiseEvent RemoveControl(Me, EventArgs.Empty)
    End Sub
    Private Sub txtvalue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtvalue.KeyPress
        If e.KeyChar = vbCr Then
            RaiseEvent StartSearch(Me, EventArgs.Empty)
        End If
    End Sub
End Class
