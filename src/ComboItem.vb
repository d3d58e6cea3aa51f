''' <summary>
''' Pairs a text value with an integer key, both public fields set by the constructor.
''' </summary>
Public Class ComboItem
    Public Value As String
    Public Key As Integer

    Public Sub New(value As String, key As Integer)
        Me.Value = value
        Me.Key = key
    End Sub

    ''' <summary>
    ''' String conversion shows only Value, so Key never appears in the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Value
    End Function

End Class
