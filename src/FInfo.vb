''' <summary>
''' Lists the figures it is given, one row per name and value.
''' </summary>
Public Class FInfo

    Public Sub New(ByVal values As Dictionary(Of String, String))
        InitializeComponent()
        For Each kv As KeyValuePair(Of String, String) In values
            lvInfo.Items.Add(New ListViewItem(New String() {kv.Key, kv.Value}))
        Next
    End Sub

End Class
