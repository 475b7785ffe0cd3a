Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Extensions the forms call on framework controls: DoubleBuffered(True) on a grid switches on its
''' protected double buffering (less flicker while scrolling); AddTreeNodeFullPath adds a node by
''' its full path ("A\B\C"), creating the missing nodes on the way, and returns the last node.
''' </summary>
Public Module Modul_Erweiterungen

    <Extension()>
    Public Sub DoubleBuffered(nControl As Control, nSetting As Boolean)
        Dim Eigenschaft As PropertyInfo = nControl.GetType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        Eigenschaft.SetValue(nControl, nSetting, Nothing)
    End Sub

    <Extension()>
    Public Function AddTreeNodeFullPath(nTree As TreeView, nFullPath As String) As TreeNode
        If nFullPath Is Nothing OrElse nFullPath.Trim = "" Then Return Nothing
        Dim Knoten As TreeNodeCollection = nTree.Nodes
        Dim Node As TreeNode = Nothing
        For Each Teil As String In nFullPath.Split({nTree.PathSeparator}, StringSplitOptions.RemoveEmptyEntries)
            Node = Nothing
            For Each n As TreeNode In Knoten
                If n.Text = Teil Then
                    Node = n
                    Exit For
                End If
            Next
            If Node Is Nothing Then Node = Knoten.Add(Teil, Teil)
            Knoten = Node.Nodes
        Next
        Return Node
    End Function

End Module
