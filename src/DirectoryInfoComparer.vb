' Orders DirectoryInfo objects by Name for sorting, with a non-generic and a generic comparer that
' return 1, -1 or 0 alike.
Imports System.IO
Imports System.Collections
Imports System.Collections.Generic
Public Class DirectoryInfoComparer
    Implements IComparer
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' The implicit cast needs Option Strict Off, and an argument that is not a DirectoryInfo
        ' throws InvalidCastException.
        Dim dir1 As DirectoryInfo = x
        Dim dir2 As DirectoryInfo = y
        If dir1.Name > dir2.Name Then Compare = 1 Else If dir1.Name < dir2.Name Then Compare = -1 Else If dir1.Name = dir2.Name Then Compare = 0
    End Function
End Class

Public Class DirectoryInfoComparerGeneric
    Implements IComparer(Of DirectoryInfo)
    Function Compare(ByVal dir1 As DirectoryInfo, ByVal dir2 As DirectoryInfo) As Integer _
                                   Implements IComparer(Of DirectoryInfo).Compare
        ' Name comparison follows Option Compare, which is Binary by default, so "B" sorts before
        ' "a".
        If dir1.Name > dir2.Name Then
            Compare = 1
        ElseIf dir1.Name < dir2.Name Then
            Compare = -1
        ElseIf dir1.Name = dir2.Name Then
            Compare = 0
        End If
    End Function

End Class
