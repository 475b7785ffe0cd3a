Namespace MyAtribEditorControls

    ''' <summary>
    ''' The column trees of the main window. A tree view whose nodes can be selected several at a
    ''' time: a click selects one node, Ctrl+click adds or removes a node, Shift+click selects the
    ''' nodes between the last clicked node and this one. The selected nodes are drawn highlighted.
    ''' </summary>
    Public Class MultiSelectTreeview
        Inherits TreeView

        Private ReadOnly mSelectedNodes As New List(Of TreeNode)
        Private mLastNode As TreeNode

        Public ReadOnly Property SelectedNodes As List(Of TreeNode)
            Get
                Return mSelectedNodes
            End Get
        End Property

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim node As TreeNode = GetNodeAt(e.Location)
            If node IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                If (ModifierKeys And Keys.Control) = Keys.Control Then
                    If mSelectedNodes.Contains(node) Then Unmark(node) Else Mark(node)
                ElseIf (ModifierKeys And Keys.Shift) = Keys.Shift AndAlso mLastNode IsNot Nothing AndAlso mLastNode.Parent Is node.Parent Then
                    Dim von As Integer = Math.Min(mLastNode.Index, node.Index)
                    Dim bis As Integer = Math.Max(mLastNode.Index, node.Index)
                    Dim Geschwister As TreeNodeCollection = If(node.Parent Is Nothing, Nodes, node.Parent.Nodes)
                    For i As Integer = von To bis
                        Mark(Geschwister(i))
                    Next
                Else
                    ClearMarks()
                    Mark(node)
                End If
                mLastNode = node
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub Mark(node As TreeNode)
            If mSelectedNodes.Contains(node) Then Exit Sub
            mSelectedNodes.Add(node)
            node.BackColor = SystemColors.Highlight
            node.ForeColor = SystemColors.HighlightText
        End Sub

        Private Sub Unmark(node As TreeNode)
            mSelectedNodes.Remove(node)
            node.BackColor = BackColor
            node.ForeColor = ForeColor
        End Sub

        Private Sub ClearMarks()
            For Each node As TreeNode In mSelectedNodes.ToArray
                Unmark(node)
            Next
        End Sub

    End Class

End Namespace
