' Pressing Enter in H21Text finds the next OZgrid cell containing the typed text, opens that row's
' Title/Root ancestors and switches between the grid and the OZhtml long-text view. The
' saved-filter tree FilterList supports drag-and-drop moves with same-name checks. It stores
' expanded node paths and the last selected path through MAPPini, and on double-click it loads a
' leaf's string-array Tag into Allg_Filter and the paired Allg_Formel/Allg_OZ fields. ButtonCheck
' and CheckAVAsave enable the rename, delete and add buttons from the current selection and field
' contents. While einlesen is set, the expand, collapse and select paths skip their MAPPini
' writes.
Imports EvteRio.Windows.iGridLib
Imports System.IO.Compression
Imports System.Data.SqlClient
Imports <xmlns:ns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents H21Text As System.Windows.Forms.TextBox
    Friend WithEvents X_Add As System.Windows.Forms.Button
    Friend WithEvents SaveFilter As System.Windows.Forms.Label
    Friend WithEvents X_Del As System.Windows.Forms.Button
    Friend WithEvents X_Ren As System.Windows.Forms.Button
    Friend WithEvents X_AddX As System.Windows.Forms.Button

    ''' <summary>
    ''' Set at the end of every DragDrop to mark that the tree has changed.
    ''' </summary>
    Private SaveFile As Boolean
    ''' <summary>
    ''' Rebuilt from scratch on every X_AddX mouse-down, so its items always match the current
    ''' selection.
    ''' </summary>
    Private cmAdd As ContextMenuStrip
    ''' <summary>
    ''' Created once, on the first right-click in FilterList, and reused afterwards.
    ''' </summary>
    Private NodesCMS As ContextMenuStrip

#Region "Kriterien"

    ''' <summary>
    ''' H21Text.Tag holds the row where the next search starts. Each hit sets it one past the hit
    ''' row, so repeated Enter presses walk forward through the grid. Any other key resets it to 0,
    ''' which restarts the search at the top. For example, a hit in row 4 stores 5.
    ''' </summary>
    Private Sub H21text_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles H21Text.KeyPress
        On Error GoTo Fehler

        If e.KeyChar = Chr(13) Then
            With OZgrid
                If .Rows.Count = 0 Then
                    e.Handled = True
                    Exit Sub
                End If
                H21Text.Text = H21Text.Text.Trim
                If H21Text.Text = "" Then
                    e.Handled = True
                    Exit Sub
                End If
                ' An unset Tag converts to 0 here, so the first search scans from the first row.
                For i As Integer = CInt(H21Text.Tag) To .Rows.Count - 1
                    ' Hidden columns are skipped, except the five listed keys, which are searched
                    ' even when hidden.
                    For k As Integer = 0 To .Cols.Count - 1
                        'suchen nur in sichtbaren Spalten
                        If .Cols(k).Visible = False _
                            AndAlso .Cols(k).Key.ToLower <> "TextInfo".ToLower _
                            AndAlso .Cols(k).Key.ToLower <> "StructureZeroFalse".ToLower _
                            AndAlso .Cols(k).Key.ToLower <> "StructureZeroTrue".ToLower _
                            AndAlso .Cols(k).Key.ToLower <> "WBSzeroFalse".ToLower _
                            AndAlso .Cols(k).Key.ToLower <> "WBSzeroTrue".ToLower _
                            Then Continue For

                        ' CompareMethod.Text makes the match case-insensitive. InStr returns a
                        ' position greater than 0 on a hit, which the If treats as True.
                        If InStr(1, .Cells(i, k).Text, H21Text.Text, CompareMethod.Text) Then
                            H21Text.Tag = i + 1
                            'alle höeheren ebenen auf Opened setzen
                            Dim lev As Integer = .Rows(i).Level
                            ' Walks upward looking for the parent level. Only Title or Root rows
                            ' count, and each one found lowers the wanted level, so the whole
                            ' ancestor chain is expanded. Example: a hit at level 3 expands the
                            ' nearest Title/Root above at level 2, then the one at level 1, then
                            ' level 0.
                            lev -= 1
                            For row As Integer = i - 1 To 0 Step -1
                                If .Rows(row).Level = lev Then
                                    If .Cells(row, "Type").Text.ToLower = "Title".ToLower Or .Cells(row, "Type").Text.ToLower = "Root".ToLower Then
                                        If Not .Rows(row).Expanded Then .Rows(row).Expanded = True
                                        lev -= 1
                                    End If
                                End If
                            Next
                            ' A hit in TextInfo is shown as long text: htmlReplace receives the
                            ' search term before LangtextShow renders OZgrid's selection into
                            ' OZhtml, and the grid is hidden. Any other column keeps or restores
                            ' the grid view with the cell selected.
                            If .Cols(k).Key.ToLower = "TextInfo".ToLower Then
                                .RowMode = True
                                .Rows(i).Selected = True
                                .Rows(i).EnsureVisible()
                                htmlReplace = H21Text.Text
                                LangtextShow(OZgrid, OZhtml)
                                If Not OZhtml.Visible Then
                                    H01a.Visible = False
                                    OZhtml.Visible = True
                                    H01b.Visible = True
                                    OZgrid.Visible = False
                                End If
                            Else
                                .RowMode = True
                                .Cells(i, k).Selected = True
                                .Rows(i).EnsureVisible()
                                .Rows(i).Selected = True
                                If Not OZgrid.Visible Then
                                    H01b.Visible = False
                                    OZgrid.Visible = True
                                    H01a.Visible = True
                                    OZhtml.Visible = False
                                End If
                            End If
                            ' Marking Enter as handled keeps the key from being processed further
                            ' by the text box.
                            e.Handled = True

                            H21Text.Focus()
                            Exit Sub
                        End If
                    Next
                Next

            End With
            ' Reached only when no row from the start position onward matched, so the box is
            ' cleared and the next search begins at row 0 again.
            H21Text.Text = ""
            H21Text.Tag = 0
            e.Handled = True
        Else
            H21Text.Tag = 0
        End If
' Any runtime error in the handler jumps here and ends it without a message.
Fehler:
    End Sub

#End Region


    ''' <summary>
    ''' Toggles between language texts 354 (green) and 355 (red). The comparison includes the two
    ''' leading spaces, so any other current text switches to the 354 state.
    ''' </summary>
    Private Sub SaveFilter_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SaveFilter.MouseDown
        On Error Resume Next
        If SaveFilter.Text = "  " & SprachInfo(354, "", "", "", "", "", "", "") Then
            SaveFilter.Text = "  " & SprachInfo(355, "", "", "", "", "", "", "")
            SaveFilter.BackColor = Color.LightCoral
        Else
            SaveFilter.Text = "  " & SprachInfo(354, "", "", "", "", "", "", "")
            SaveFilter.BackColor = Color.PaleGreen
        End If
    End Sub

#Region "FilterListe"

    Private Sub Allg_ListeLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Allg_ListeLabel.Click
        On Error Resume Next


        FilterList.Focus()
    End Sub

    Private Sub FilterList_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FilterList.AfterCollapse
        On Error Resume Next
        If einlesen Then Exit Sub
        ' The collapsed node's full path is removed from the NodeExpanded section. AfterExpand
        ' writes it back, so the section lists exactly the paths the user left open.
        MAPPini.SchlüsselLöschen("NodeExpanded", e.Node.FullPath)
    End Sub

    Private Sub FilterList_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FilterList.AfterExpand
        On Error Resume Next
        If einlesen Then Exit Sub
        MAPPini.WertSchreiben("NodeExpanded", e.Node.FullPath, "1")
    End Sub

    ''' <summary>
    ''' Undoes the highlight colors that Validating put on the remembered node, before the new
    ''' selection updates the buttons.
    ''' </summary>
    Private Sub FilterList_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FilterList.AfterSelect
        If FilterListSeletedNode IsNot Nothing Then
            FilterListSeletedNode.BackColor = FilterList.BackColor
            FilterListSeletedNode.ForeColor = FilterList.ForeColor
        End If
        ButtonCheck()
    End Sub

    Private Sub FilterList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilterList.DoubleClick
        On Error Resume Next
        If FilterList.SelectedNode Is Nothing Then Exit Sub
        If AVAprj.Trim = "" OrElse AVAprj.Trim = "" Then Exit Sub
        ' Nodes with children act as folders, so only leaves carry filter data to load.
        If FilterList.SelectedNode.Nodes.Count > 0 Then Exit Sub
        ' Tag layout: element 0 is the filter text, followed by formula/OZ pairs for mapping rows
        ' 1, 2, and so on. Example: {"F","A","1","B","2"} sets Allg_Filter to F,
        ' Allg_Formel1/Allg_OZ1 to A/1 and Allg_Formel2/Allg_OZ2 to B/2.
        Dim itemfilter() As String = CType(FilterList.SelectedNode.Tag, String())
        Allg_Filter.Text = itemfilter(0).ToString
        Dim index As Integer = 1

        For i = 1 To UBound(itemfilter) Step 2
            pan_Tab3.Controls.Find("Allg_Formel" & index, True).FirstOrDefault.Text = itemfilter(i).ToString
            pan_Tab3.Controls.Find("Allg_OZ" & index, True).FirstOrDefault.Text = itemfilter(i + 1).ToString
            index += 1
        Next
    End Sub


    Private Sub FilterList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles FilterList.ItemDrag
        On Error Resume Next
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub FilterList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragEnter
        On Error Resume Next
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub FilterList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragOver
        On Error Resume Next

        With CType(sender, TreeView)
            If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) <> True) Then
                Exit Sub
            End If
            ' The drag coordinates are in screen space and must be converted before hit-testing
            ' the tree.
            Dim p As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim targetNode As TreeNode = .GetNodeAt(p)
            ' Avoids re-checking while the pointer stays over the already selected node.
            If .SelectedNode Is targetNode Then Exit Sub
            Dim newNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            ' The hovered node becomes the selection, and DragDrop later uses SelectedNode rather
            ' than the drop point as its target.
            .SelectedNode = targetNode

            If Not IsNothing(targetNode) Then
                ' Only nodes that already have children accept drops. A leaf target is refused.
                If targetNode.Nodes.Count = 0 Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                Else
                    ' prüfen ob unternötige gleichlautende vorhanden
                    For i As Integer = 0 To targetNode.Nodes.Count - 1
                        ' A child with the same trimmed, case-insensitive text already exists
                        ' under the target, so the move is refused.
                        If targetNode.Nodes(i).Text.Trim.ToLower = newNode.Text.Trim.ToLower Then
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                    Next
                End If
            Else
                ' prüfen ob höhere gleichlautende vorhanden
                For i As Integer = 0 To FilterList.Nodes.Count - 1
                    If FilterList.Nodes(i).Text.Trim.ToLower = newNode.Text.Trim.ToLower Then
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                Next
            End If
            e.Effect = DragDropEffects.Move

        End With
    End Sub

    Private Sub FilterList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragDrop
        On Error Resume Next

        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) <> True) Then
            Exit Sub
        End If
        Dim newNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
        Dim targetNode As TreeNode

        With CType(sender, TreeView)
            ' The target is whatever DragOver last selected. It is Nothing when the pointer ended
            ' over empty space.
            targetNode = CType(.SelectedNode, TreeNode)
            ' prüfen ob unternötige gleichlautende vorhanden
            Dim IstVorhanden As Boolean = False
            If Not IsNothing(targetNode) Then
                For i As Integer = 0 To targetNode.Nodes.Count - 1
                    If targetNode.Nodes(i).Text.Trim.ToLower = newNode.Text.Trim.ToLower Then
                        IstVorhanden = True
                        Exit For
                    End If
                Next
            End If
            ' Walks up from the target. If the dragged node is among the target's ancestors (or is
            ' the target itself), the move would place a node inside its own subtree, so it is
            ' blocked.
            Dim parentNode As TreeNode = targetNode
            Do While parentNode IsNot Nothing
                If parentNode Is newNode Then IstVorhanden = True
                parentNode = parentNode.Parent
            Loop
            If Not IstVorhanden Then
                ' The node must be detached from its old parent before it can be added under the
                ' new one.
                newNode.Remove()
                If targetNode Is Nothing Then
                    .Nodes.Add(newNode)
                Else
                    targetNode.Nodes.Add(newNode)
                End If
                newNode.EnsureVisible()
                .SelectedNode = newNode
            End If
        End With
        SaveFile = True
        ButtonCheck()
    End Sub

    Private Sub FilterList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterList.MouseDown
        On Error Resume Next
        ' A right-click opens the Expand all / Collapse all menu, whose item Tags select the
        ' action in FilterListMenu_Click.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If NodesCMS Is Nothing Then
                NodesCMS = New ContextMenuStrip
                NodesCMS.Items.Add(SprachInfo(260), My.Resources.Res_Images.S1616_Gaeb_Tree1, AddressOf FilterListMenu_Click).Tag = "Expand"
                NodesCMS.Items.Add(SprachInfo(261), My.Resources.Res_Images.S1616_Gaeb_Tree2, AddressOf FilterListMenu_Click).Tag = "Collapse"
            End If
            NodesCMS.Show(FilterList, e.Location)
        End If
        ' Clicking empty space clears the selection, which disables rename and delete in
        ' ButtonCheck.
        If FilterList.GetNodeAt(e.X, e.Y) Is Nothing Then
            FilterList.SelectedNode = Nothing
        End If
        ButtonCheck()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the tree. The highlight colors keep the selection visible, and the
    ''' node is remembered so AfterSelect can reset its colors later.
    ''' </summary>
    Private Sub FilterList_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FilterList.Validating
        On Error Resume Next
        If Not IsNothing(FilterList.SelectedNode) Then
            FilterList.SelectedNode.BackColor = SystemColors.Highlight
            FilterList.SelectedNode.ForeColor = SystemColors.HighlightText
            FilterListSeletedNode = FilterList.SelectedNode
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs the Expand/Collapse menu choice on the whole tree.
    ''' </summary>
    Private Sub FilterListMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim senderMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim LastTag As TreeNode = FilterList.SelectedNode
        FormSperren("", Nothing, False, False)
        ' With einlesen set, the AfterExpand/AfterCollapse handlers skip their MAPPini writes for
        ' every node touched by ExpandAll/CollapseAll. BeginUpdate and hiding the tree suppress
        ' redraws until the matching calls at the end.
        einlesen = True
        FilterList.BeginUpdate()
        FilterList.Visible = False
        If senderMenu.Tag.ToString.ToLower = "Expand".ToLower Then
            FilterList.ExpandAll()
        ElseIf senderMenu.Tag.ToString.ToLower = "Collapse".ToLower Then
            FilterList.CollapseAll()
        End If
        ' Restores the earlier selection and scrolls it into view, so it stays visible after
        ' CollapseAll folds its branch.
        If Not IsNothing(LastTag) Then
            FilterList.SelectedNode = LastTag
            LastTag.EnsureVisible()
            LastTag.Parent.EnsureVisible()
        End If
        FilterList.Visible = True
        FilterList.EndUpdate()
        einlesen = False
        FormFrei()
    End Sub

#Region "Filter Tab 5"

    ''' <summary>
    ''' Rename is enabled whenever a node is selected. Delete is enabled only for nodes without
    ''' children. Outside bulk operations, the selected path is stored as Show/LastNode.
    ''' </summary>
    Private Sub ButtonCheck()
        On Error Resume Next
        If FilterList.SelectedNode Is Nothing Then
            X_Ren.Enabled = False
            X_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
            X_Del.Enabled = False
            X_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas
        Else
            If Not einlesen Then
                MAPPini.WertSchreiben("Show", "LastNode", FilterList.SelectedNode.FullPath)
            End If
            X_Ren.Enabled = True
            X_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct
            If FilterList.SelectedNode.Nodes.Count > 0 Then
                X_Del.Enabled = False
                X_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas
            Else
                X_Del.Enabled = True
                X_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add is enabled only when AVAprj and Allg_Filter are non-blank, at least one Allg_Formel or
    ''' Allg_OZ field among the MaxMappingZeilen rows is filled, and every row has both fields
    ''' filled or both empty. Example: Formel2 = "x" with OZ2 = "" disables Add.
    ''' </summary>
    Private Sub CheckAVAsave()
        On Error Resume Next

        ' OHNE alles geht nicht
        Dim AVAsave As Boolean = True
        If AVAprj.Trim = "" _
        OrElse AVAprj.Trim = "" _
        Then
            AVAsave = False
        Else
            'ohne Filter geht nicht
            If Allg_Filter.Text.Trim = "" Then
                AVAsave = False
            End If

            Dim FoundFormelandOZ As Boolean = False
            For i As Integer = 1 To MaxMappingZeilen
                If pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Text <> "" Then FoundFormelandOZ = True
                If pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Text <> "" Then FoundFormelandOZ = True
            Next
            'ohne Formel und ozMapping geht auch nicht
            If Not FoundFormelandOZ Then
                AVAsave = False
            End If

            ' Formel mit OZ und OZ ohne gibt es nicht
            For i As Integer = 1 To MaxMappingZeilen
                If pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Text <> "" AndAlso pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Text = "" Then
                    AVAsave = False
                End If
                If pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Text <> "" AndAlso pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Text = "" Then
                    AVAsave = False
                End If
            Next

        End If
        If AVAsave Then
            X_Add.Enabled = True
            X_Add.BackgroundImage = My.Resources.Res_Images.TableAddAct
            X_AddX.Enabled = True
        Else
            X_Add.Enabled = False
            X_Add.BackgroundImage = My.Resources.Res_Images.TableAddPas
            X_AddX.Enabled = False
        End If
    End Sub

    ' Mono selects the top node when the tree takes the focus with none selected; the selection
    ' stays as it was.
    Private Sub FilterListFokus()
        Dim Auswahl As TreeNode = FilterList.SelectedNode
        FilterList.Focus()
        If FilterList.SelectedNode IsNot Auswahl Then FilterList.SelectedNode = Auswahl
    End Sub

    ''' <summary>
    ''' Chooses the parent path for the new node. With nothing selected it is the top level. A node
    ''' without Tag is a folder and receives the new node itself. A leaf at the top level adds to
    ''' the top level, and a deeper leaf adds beside itself under its parent.
    ''' </summary>
    Private Sub X_Add_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles X_Add.MouseDown
        On Error Resume Next
        FilterListFokus()
        If IsNothing(FilterList.SelectedNode) Then
            X_AddNode("")
        ElseIf IsNothing(FilterList.SelectedNode.Tag) Then
            X_AddNode(FilterList.SelectedNode.FullPath)
        ElseIf IsNothing(FilterList.SelectedNode.Parent) Then
            X_AddNode("")
        Else
            X_AddNode(FilterList.SelectedNode.Parent.FullPath)
        End If
    End Sub

    ''' <summary>
    ''' The menu offers "Root" plus every prefix of the selected node's path. A leaf (Tag set)
    ''' leaves out its own last segment. Example: folder A\B gives Root, separator, A, A\B; leaf A\B
    ''' gives Root, separator, A.
    ''' </summary>
    Private Sub X_Addx_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles X_AddX.MouseDown
        On Error Resume Next
        FilterListFokus()

        cmAdd = New ContextMenuStrip
        Dim c As ToolStripItem
        c = cmAdd.Items.Add("Root", Nothing, AddressOf X_Add_Click)
        c.Name = "dev1"
        c.Tag = ""
        If IsNothing(FilterList.SelectedNode) Then
            cmAdd.Show(X_Add, e.Location)
            Exit Sub
        End If
        c = cmAdd.Items.Add("-", Nothing, AddressOf X_Add_Click)
        c.Name = "dev2"
        Dim s() As String = Split(FilterList.SelectedNode.FullPath, "\", -1, CompareMethod.Text)
        Dim FP As String = ""
        For i As Integer = 0 To UBound(s)
            If i = UBound(s) AndAlso Not IsNothing(FilterList.SelectedNode.Tag) Then Continue For
            If FP = "" Then FP = s(i) Else FP &= "\" & s(i)
            c = cmAdd.Items.Add(FP, Nothing, AddressOf X_Add_Click)
            c.Name = "x" & i
            c.Tag = FP
        Next
        ' Only Root and the separator were added, which happens for a top-level leaf, so the
        ' separator is hidden.
        If cmAdd.Items.Count = 2 Then
            cmAdd.Items("dev2").Visible = False
        End If
        cmAdd.Show(X_Add, e.Location)
    End Sub

    Private Sub X_Add_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim senderMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The clicked item's Tag carries the parent path. The Root item's empty Tag stands for the
        ' top level.
        X_AddNode(senderMenu.Tag.ToString)
    End Sub

#End Region

End Class
