''' <summary>
''' Moving nodes by drag and drop within a tree: TreeDragOver marks the node under the mouse as the
''' drop target, TreeDragDrop moves the dragged node in front of it (or to the end of the top
''' level when dropped below the last node). A node is never dropped onto itself or into its own
''' branch.
''' </summary>
Public Module TreeDrag

    Public Sub TreeDragOver(nTree As TreeView, e As DragEventArgs)
        If Not e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        e.Effect = DragDropEffects.Move
        Dim Ziel As TreeNode = nTree.GetNodeAt(nTree.PointToClient(New Point(e.X, e.Y)))
        If Ziel IsNot Nothing Then nTree.SelectedNode = Ziel
    End Sub

    Public Sub TreeDragDrop(nTree As TreeView, e As DragEventArgs)
        If Not e.Data.GetDataPresent(GetType(TreeNode)) Then Exit Sub
        Dim Knoten As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        If Knoten Is Nothing OrElse Knoten.TreeView IsNot nTree Then Exit Sub
        Dim Ziel As TreeNode = nTree.GetNodeAt(nTree.PointToClient(New Point(e.X, e.Y)))
        If Ziel Is Knoten Then Exit Sub
        Dim Pruefen As TreeNode = Ziel
        Do While Pruefen IsNot Nothing
            If Pruefen Is Knoten Then Exit Sub
            Pruefen = Pruefen.Parent
        Loop
        Knoten.Remove()
        If Ziel Is Nothing Then
            nTree.Nodes.Add(Knoten)
        Else
            Dim Liste As TreeNodeCollection = If(Ziel.Parent Is Nothing, nTree.Nodes, Ziel.Parent.Nodes)
            Liste.Insert(Ziel.Index, Knoten)
        End If
        nTree.SelectedNode = Knoten
    End Sub

End Module

''' <summary>
''' Finding and adding tree nodes by their full path (the node texts joined by the tree's path
''' separator, e.g. "Walls\Outer").
''' </summary>
Public Module TreeFunctions

    ''' <summary>
    ''' The node with this full path (compared without regard to case), or Nothing.
    ''' </summary>
    Public Function FindPathInTreeView(nTree As TreeView, nPath As String) As TreeNode
        If nPath Is Nothing OrElse nPath = "" Then Return Nothing
        Dim Liste As TreeNodeCollection = nTree.Nodes
        Dim Knoten As TreeNode = Nothing
        For Each Teil As String In nPath.Split({nTree.PathSeparator}, StringSplitOptions.None)
            Knoten = Nothing
            For Each n As TreeNode In Liste
                If String.Equals(n.Text, Teil, StringComparison.CurrentCultureIgnoreCase) Then
                    Knoten = n
                    Exit For
                End If
            Next
            If Knoten Is Nothing Then Return Nothing
            Liste = Knoten.Nodes
        Next
        Return Knoten
    End Function

    ''' <summary>
    ''' Creates the nodes of nPath that do not exist yet, each with nTag, nColor and the image
    ''' indexes (-1 leaves the tree's default image), and returns the last node of the path.
    ''' </summary>
    Public Function AddFullPathToTreeview(nTree As TreeView, nPath As String, nTag As Object, nColor As Color, nImageIndex As Integer, nSelectedImageIndex As Integer) As TreeNode
        Dim Liste As TreeNodeCollection = nTree.Nodes
        Dim Knoten As TreeNode = Nothing
        For Each Teil As String In nPath.Split({nTree.PathSeparator}, StringSplitOptions.RemoveEmptyEntries)
            Dim Gefunden As TreeNode = Nothing
            For Each n As TreeNode In Liste
                If String.Equals(n.Text, Teil, StringComparison.CurrentCultureIgnoreCase) Then
                    Gefunden = n
                    Exit For
                End If
            Next
            If Gefunden Is Nothing Then
                Gefunden = Liste.Add(Teil)
                Gefunden.Tag = nTag
                Gefunden.ForeColor = nColor
                If nImageIndex > -1 Then Gefunden.ImageIndex = nImageIndex
                If nSelectedImageIndex > -1 Then Gefunden.SelectedImageIndex = nSelectedImageIndex
            End If
            Knoten = Gefunden
            Liste = Gefunden.Nodes
        Next
        Return Knoten
    End Function

End Module

Namespace Global.syrora.User32API

    ''' <summary>
    ''' Copies the whole node tree of one tree view into another (the undo and redo steps of the
    ''' mapping list keep their copies in hidden trees). nClear empties the target first.
    ''' </summary>
    Public Class TreeNodesCopy

        Public Shared Sub ap(nSource As Windows.Forms.TreeView, nTarget As Windows.Forms.TreeView, nClear As Boolean)
            If nSource Is Nothing OrElse nTarget Is Nothing Then Exit Sub
            nTarget.BeginUpdate()
            If nClear Then nTarget.Nodes.Clear()
            For Each Knoten As Windows.Forms.TreeNode In nSource.Nodes
                nTarget.Nodes.Add(CType(Knoten.Clone, Windows.Forms.TreeNode))
            Next
            nTarget.EndUpdate()
        End Sub

    End Class

End Namespace
