Imports System.IO
Imports System.Collections
Imports System.Collections.Generic
Public Class DirectoryInfoComparer
    Implements IComparer
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim fi1 As DirectoryInfo = x
        Dim fi2 As DirectoryInfo = y
        ' String operators follow Option Compare, which is Binary unless set, so names sort
        ' case-sensitively: "Zeta" comes before "alpha".
        If fi1.Name > fi2.Name Then Compare = 1 Else If fi1.Name < fi2.Name Then Compare = -1 Else If fi1.Name = fi2.Name Then Compare = 0
    End Function
End Class

Public Class DirectoryInfoComparerGeneric
    Implements IComparer(Of DirectoryInfo)
    Function Compare(ByVal fi1 As DirectoryInfo, ByVal fi2 As DirectoryInfo) As Integer _
                                   Implements IComparer(Of DirectoryInfo).Compare
        ' Same ordering as the non-generic comparer. A Nothing argument throws when Name is read.
        If fi1.Name > fi2.Name Then
            Compare = 1
        ElseIf fi1.Name < fi2.Name Then
            Compare = -1
        ElseIf fi1.Name = fi2.Name Then
            Compare = 0
        End If
    End Function

End Class
