Imports System.Windows.Forms
Imports RKVView.BLL

Public Class NodeCollectionSorter

    Public Shared Sub SortNodes(ByVal parent As TreeNode)
        ' Copy all the nodes to an array.
        Dim nodes(parent.Nodes.Count - 1) As TreeNode
        parent.Nodes.CopyTo(nodes, 0)

        ' Make a list from the array.
        Dim nodeList As New List(Of TreeNode)
        nodeList.AddRange(nodes)

        ' // Sort the list.
        nodeList.Sort(New TreeNodeComparer)

        ' // Clear the parent's node collection.
        parent.Nodes.Clear()

        ' // Re-add the sorted child nodes.
        parent.Nodes.AddRange(nodeList.ToArray())
    End Sub

    Private Class TreeNodeComparer
        Implements System.Collections.Generic.IComparer(Of TreeNode)

        Public Function Compare(ByVal node1 As TreeNode, ByVal node2 As TreeNode) As Integer Implements System.Collections.Generic.IComparer(Of TreeNode).Compare
            ' Order follows the Option Compare setting in effect; List.Sort is not stable, so
            ' equal texts may swap.
            If node1.Text > node2.Text Then
                Return 1
            End If

            If node1.Text < node2.Text Then
                Return -1
            End If

            If node1.Text = node2.Text Then
                Return 0
            End If
        End Function

    End Class
End Class
