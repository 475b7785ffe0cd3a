' Shows a pop-up tree of filter choices under a results grid and writes the chosen filter into row
' 0 of a separate filter grid. Initialize must run first. It stores both grids, the column index
' and a mode string, fills FilterTree from the filter INI data or from the distinct values in the
' table dt, and then sizes and places the form and its buttons. A double-click on a node, or
' ticking nodes and pressing FilterFiltern, writes into the filter row while Form_Main.einlesen is
' True, then calls Form_Main.Filtern and closes the form. TreeviewSelector and
' TreeviewSelectorColor keep a hand-painted selection across focus changes and search hits.
Imports System.Runtime.InteropServices

Public Class Form_Filter
    ''' <summary>
    ''' Window-style index and scroll-bar bits that isScrollBarVisible tests against the tree's
    ''' Win32 style word.
    ''' </summary>
    Const GWL_STYLE As Integer = -16
    Const WS_HSCROLL As Integer = &H100000
    Const WS_VSCROLL As Integer = &H200000

    ''' <summary>
    ''' Bound to the ANSI entry point; it returns the 32-bit style word of the given window handle.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetWindowLongA", ExactSpelling:=True,
               CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Function GetWindowLong(ByVal hwnd As IntPtr,
                                         ByVal nIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Tells whether the tree now shows its vertical scroll bar (nVertical True) or its horizontal
    ''' one, by testing the matching bit of its window style. Reading Handle creates the window if
    ''' it does not exist yet.
    ''' </summary>
    Private Function isScrollBarVisible(ByVal nTreeView As TreeView,
                                       ByVal nVertical As Boolean) As Boolean
        On Error Resume Next
        Dim vResult As Boolean = True

        Dim vTreeStyle As Long = GetWindowLong(nTreeView.Handle, GWL_STYLE)
        If Not nVertical Then
            If (vTreeStyle And WS_HSCROLL) <> 0 Then
                vResult = True
            Else
                vResult = False
            End If
        Else
            If (vTreeStyle And WS_VSCROLL) <> 0 Then
                vResult = True
            Else
                vResult = False
            End If
        End If

        Return vResult
    End Function
    ''' <summary>
    ''' Index of the root node where the next Enter search starts; it goes back to 0 when the search
    ''' text changes or another key is pressed.
    ''' </summary>
    Dim SuchZeile As Integer = 0
    ''' <summary>
    ''' Set on the first Activated event, so the Globsave edit start runs only once per form.
    ''' </summary>
    Private FormAkt As Boolean = False
    ''' <summary>
    ''' Node currently painted in highlight colours by hand, plus its own fore colour so it can be
    ''' restored; AfterSelect restores both and clears the reference.
    ''' </summary>
    Dim TreeviewSelector As TreeNode = Nothing
    Dim TreeviewSelectorColor As Color = Color.Empty
    ''' <summary>
    ''' In Globsave mode the first activation searches the root nodes from the last one backwards
    ''' for the text xWhere, scrolls it into view and opens its label for editing.
    ''' </summary>
    Private Sub Form_Filter_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If FormAkt = False Then
            FormAkt = True
            If xToDo = "Globsave" Then
                Dim i1 As Integer = FilterTree.Nodes.Count - 1
                For i = i1 To 0 Step -1
                    If FilterTree.Nodes(i).Text = xWhere Then
                        FilterTree.Nodes(i).EnsureVisible()
                        FilterTree.LabelEdit = True
                        FilterTree.Nodes(i).BeginEdit()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' State handed in by Initialize and read by the handlers. xToDo selects the mode (Globmapping,
    ''' Globall, Globsave, all, filter, show). xWhere is a filter text or the node name to edit.
    ''' xobjWhere is a combined filter whose last five characters are cut off before use.
    ''' </summary>
    Dim xDatagridViewAuswertung As DataGridView
    Dim xDatagridViewFilter As DataGridView
    Dim xColumnIndex As Integer
    Dim xToDo As String
    Dim xWhere As String
    Dim xobjWhere As String

    ''' <summary>
    ''' Returns True when the form was filled and placed. Returns False on any exception, or when
    ''' the form ends with Left or Top at 0. Activated relies on xToDo and xWhere being set here.
    ''' </summary>
    Public Function Initialize(ByVal nDatagridViewAuswertung As DataGridView, ByVal nDatagridViewFilter As DataGridView, ByVal nColumnIndex As Integer, ByVal nToDo As String, ByVal nWhere As String, ByVal nobjWhere As String) As Boolean
        Try
            xDatagridViewAuswertung = nDatagridViewAuswertung
            xDatagridViewFilter = nDatagridViewFilter
            xToDo = nToDo
            xColumnIndex = nColumnIndex
            xWhere = nWhere
            xobjWhere = nobjWhere
            ' Button tooltips come from numbered SprachInfo texts; the save and search tips get a
            ' trailing ellipsis.
            ToolTipInfo.SetToolTip(FilterFiltern, SprachInfo(417, "", "", "", "", "", "", ""))
            ToolTipInfo.SetToolTip(FilterCancel, SprachInfo(402, "", "", "", "", "", "", ""))
            ToolTipInfo.SetToolTip(FilterRename, SprachInfo(418, "", "", "", "", "", "", ""))
            ToolTipInfo.SetToolTip(FilterDelete, SprachInfo(397, "", "", "", "", "", "", ""))
            ToolTipInfo.SetToolTip(FilterSave, SprachInfo(419, "", "", "", "", "", "", "") & " ...")
            ToolTipInfo.SetToolTip(Suche, SprachInfo(415, "", "", "", "", "", "", "") & " ...")

            ' First layout pass. The buttons sit in a bottom-right row and each one overlaps its
            ' neighbour by one pixel. FilterSave and FilterFiltern share the slot next to
            ' FilterCancel, and the mode logic below sets only one of them visible.
            FilterHG.Height = FilterCancel.Height - 1
            FilterLinie.Height = 1
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            FilterFiltern.Left = FilterCancel.Left - FilterFiltern.Width + 1
            FilterFiltern.Top = FilterCancel.Top
            FilterFiltern.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            FilterSave.Left = FilterCancel.Left - FilterSave.Width + 1
            FilterSave.Top = FilterCancel.Top
            FilterSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            ' FilterDelete moves left by two button widths, so it lands left of that shared slot.
            ' For example, with 24-pixel buttons and Cancel at 200, Filtern and Save sit at 177,
            ' Delete at 154 and Rename at 131.
            FilterDelete.Left = FilterCancel.Left - FilterDelete.Width - FilterDelete.Width + 2
            FilterDelete.Top = FilterCancel.Top
            FilterDelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            FilterRename.Left = FilterDelete.Left - FilterRename.Width + 1
            FilterRename.Top = FilterCancel.Top
            FilterRename.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            ' Globmapping copies the tree from Form_Main.FilterList and greys every node without a
            ' Tag, through IterateTreeNodes for the deeper levels. It also hides the search box
            ' and returns early, so the button and width logic below does not run.
            If xToDo = "Globmapping" Then
                FilterTree.CheckBoxes = False
                FilterTree.AllowDrop = False
                TreeNodesCopy.ap(Form_Main.FilterList, FilterTree, True)

                Dim location As Point = xDatagridViewAuswertung.PointToScreen(New Point(0, 0))
                Me.Top = location.Y + xDatagridViewAuswertung.ColumnHeadersHeight
                Me.Left = location.X
                Me.Width = 250
                ' The height is two thirds of the results grid; the Double result of the division
                ' is rounded when it is assigned.
                Me.Height = xDatagridViewAuswertung.Height / 3 * 2
                Suche.Visible = False
                SucheHG.Visible = False

                For Each Node As TreeNode In FilterTree.Nodes
                    If IsNothing(Node.Tag) Then Node.ForeColor = Color.Gray
                    IterateTreeNodes(Node)
                Next

                Return True
            End If

            ' Widest node text in pixels, collected while nodes are added and used afterwards to
            ' widen the form.
            Dim iWidth As Integer = 0
            With FilterTree
                ' Layout and painting are held off while the nodes are rebuilt. The tree's Tag
                ' keeps the column index, and FilterFiltern_MouseClick reads it back.
                .SuspendLayout()
                .BeginUpdate() ' Stop repainting  
                .Nodes.Clear() ' Clear the list
                .Tag = xColumnIndex
                .CheckBoxes = True
                Dim xFormat As String = ""
                ' The global modes read up to 100 pairs, with keys n.Name and n.Filter in section
                ' MultiFilter, and stop at the first pair with an empty part. Slot 0 is always
                ' replaced by a built-in entry painted red. Saved entries are blue and keep their
                ' raw filter text in Tag.
                If xToDo = "Globall" OrElse xToDo = "Globsave" Then
                    For i = 0 To 99
                        Dim xName As String = Ini_Filter.WertLesen("MultiFilter", i.ToString & ".Name", "", 1024).Trim
                        Dim xFilter As String = Ini_Filter.WertLesen("MultiFilter", i.ToString & ".Filter", "", 1024).Trim
                        If i = 0 Then
                            xName = SprachInfo(416, "", "", "", "", "", "", "")
                            xFilter = "syroraEdit [|] not like ','"
                        End If

                        If xName = "" OrElse xFilter = "" Then
                            Exit For
                        End If
                        If TextRenderer.MeasureText(xName, .Font).Width > iWidth Then iWidth = TextRenderer.MeasureText(xName, .Font).Width
                        ' Node keys are A plus a ten-digit index, such as A0000000003. A marks
                        ' saved entries and B marks data values, and the loop after EndUpdate
                        ' tests this prefix.
                        Dim myTreeNode As TreeNode = .Nodes.Add("A" & Format(i, "0000000000"), xName)
                        If i = 0 Then
                            myTreeNode.ForeColor = Color.Red
                        Else
                            myTreeNode.ForeColor = Color.Blue
                        End If
                        myTreeNode.Tag = xFilter
                        ' The tooltip puts each condition on its own line. The wide separator
                        ' becomes a line break and the column separator becomes an arrow; these
                        ' are the same separators the double-click handler splits at.
                        If i > 0 Then myTreeNode.ToolTipText = xFilter.Replace("   [|||]   ", vbNewLine).Replace(" [|] ", " => ")

                    Next

                Else
                    ' In the per-column modes the results column's Tag names its data type for
                    ' formatting. Saved values come from the INI section named after the filter
                    ' column's header, with keys 1, 2, 3 and so on, until the first empty value.
                    xFormat = xDatagridViewAuswertung.Columns(xColumnIndex).Tag.ToString
                    For i = 1 To 99
                        Dim xName As String = ""
                        xName = Ini_Filter.WertLesen(xDatagridViewFilter.Columns(xColumnIndex).HeaderText, i.ToString, "", 1024).Trim
                        If xName = "" Then Exit For
                        If TextRenderer.MeasureText(xName, .Font).Width > iWidth Then iWidth = TextRenderer.MeasureText(xName, .Font).Width
                        Dim myTreeNode As TreeNode = .Nodes.Add("A" & Format(i, "0000000000"), xName)
                        myTreeNode.ForeColor = Color.Blue
                        ' Saved column values carry the column index as Tag, and double-click uses
                        ' it to find the target cell.
                        myTreeNode.Tag = xColumnIndex

                    Next
                End If

                ' The all and filter modes also list the distinct values of the column from the
                ' shared table dt, sorted ascending. filter keeps only the rows that match xWhere.
                ' all uses every row, unless xobjWhere is set; then the trimmed xobjWhere becomes
                ' the row filter.
                If xToDo = "all" OrElse xToDo = "filter" Then
                    Dim dt1 As New DataTable
                    ' dv1 starts as an unfiltered view of dt, and the all case uses it as is when
                    ' xobjWhere is empty.
                    Dim dv1 As New DataView(dt)
                    Dim Sort() As DataRow = Nothing
                    If xToDo = "filter" Then
                        dv1 = New DataView(dt, FilterstringReplace(xDatagridViewFilter.Columns(xColumnIndex).Name, xWhere), xDatagridViewFilter.Columns(xColumnIndex).Name & " ASC", DataViewRowState.CurrentRows)
                        ' ToTable with distinct True keeps one row per value of this single
                        ' column, and Select then sorts those rows.
                        dt1 = dv1.ToTable(True, xDatagridViewFilter.Columns(xColumnIndex).Name)
                        Sort = dt1.Select("", xDatagridViewFilter.Columns(xColumnIndex).Name & " ASC")
                    Else
                        If xobjWhere = "" Then
                            dt1 = dv1.ToTable(True, xDatagridViewFilter.Columns(xColumnIndex).Name)
                            Sort = dt1.Select("", xDatagridViewFilter.Columns(xColumnIndex).Name & " ASC")
                        Else
                            dv1 = New DataView(dt, FilterstringReplace(xDatagridViewFilter.Columns(xColumnIndex).Name, Strings.Left(xobjWhere, xobjWhere.Length - 5)), xDatagridViewFilter.Columns(xColumnIndex).Name & " ASC", DataViewRowState.CurrentRows)
                            dt1 = dv1.ToTable(True, xDatagridViewFilter.Columns(xColumnIndex).Name)
                            Sort = dt1.Select("", xDatagridViewFilter.Columns(xColumnIndex).Name & " ASC")
                        End If
                    End If

                    ' Rows arrive sorted, so a value equal to the one before it is a repeat and is
                    ' skipped. The start value only has to differ from the first row's text.
                    Dim last As String = "|||xxx|||xxx|||xxx|||xxx|||xxx|||"
                    Dim i As Integer = 0
                    For Each row In Sort
                        If last <> row(0).ToString Then
                            last = row(0).ToString
                            i = i + 1
                            Dim myTreeNode As TreeNode = Nothing
                            ' Int32 values are shown without decimals and Decimal values with
                            ' three, so 2.5 becomes 2.500. DBNull and other types fall through to
                            ' trimmed ToString text, which is empty for DBNull.
                            If xFormat = "Int32" AndAlso Not IsDBNull(row(0)) Then
                                ' Data-value nodes get a B key numbered by distinct value,
                                ' starting at 1.
                                myTreeNode = .Nodes.Add("B" & Format(i, "0000000000"), Format(CLng(row(0)), "#0"))
                            ElseIf xFormat = "Decimal" AndAlso Not IsDBNull(row(0)) Then
                                myTreeNode = .Nodes.Add("B" & Format(i, "0000000000"), Format(CDbl(row(0)), "#0.000"))
                            ElseIf xFormat = "DateTime" Then
                                myTreeNode = .Nodes.Add("B" & Format(i, "0000000000"), row(0).ToString.Trim)
                            Else
                                myTreeNode = .Nodes.Add("B" & Format(i, "0000000000"), row(0).ToString.Trim)
                            End If
                            ' Data values also carry the column index as Tag, which the
                            ' double-click handler converts with CInt.
                            myTreeNode.Tag = xColumnIndex
                            If TextRenderer.MeasureText(myTreeNode.Text, .Font).Width > iWidth Then iWidth = TextRenderer.MeasureText(myTreeNode.Text, .Font).Width
                        Else

                            Debug.Print("doppelt: " & row(0).ToString)
                        End If



                    Next
                    Sort = Nothing
                    dv1 = Nothing
                    dt1 = Nothing
                End If

                .EndUpdate()
                .ResumeLayout()
                .Refresh()
                ' Only nodes whose key starts with A, the saved entries, go to
                ' RemoveCheckboxesOnRootNodes. B nodes keep their check boxes for the IN list
                ' built by FilterFiltern_MouseClick.
                For i = 0 To .Nodes.Count - 1
                    If Strings.Left(.Nodes(i).Name, 1) = "A" Then RemoveChckBox.RemoveCheckboxesOnRootNodes(FilterTree, .Nodes(i))
                    If Strings.Left(.Nodes(i).Name, 1) = "A" Then RemoveChckBox.RemoveCheckboxesOnRootNodes(FilterTree, .Nodes(i))
                Next
            End With
            ' Horizontal offset of the column inside the filter grid: the grid's X plus the
            ' displayed left edge of the column's row-0 cell, minus one.
            Dim iOffset As Integer = xDatagridViewFilter.Location.X + xDatagridViewFilter.GetCellDisplayRectangle(xColumnIndex, 0, True).Location.X - 1

            ' The form opens just below the header row of the results grid. Globall starts at the
            ' grid's left edge and is 250 pixels wide. The other modes start at the column and
            ' take its width plus one.
            Dim location2 As Point = xDatagridViewAuswertung.PointToScreen(New Point(0, 0))
            Me.Top = location2.Y + xDatagridViewAuswertung.ColumnHeadersHeight
            If xToDo = "Globall" Then
                Me.Left = location2.X
                Me.Width = 250
            Else
                Me.Left = location2.X + iOffset
                Me.Width = xDatagridViewFilter.Columns(xColumnIndex).Width + 1
            End If

            Me.Height = xDatagridViewAuswertung.Height / 3 * 2

            'calc width for item list
            iWidth += FilterTree.ItemHeight
            'add vert scrollbar width
            If isScrollBarVisible(FilterTree, True) Then
                ' The width the list wants is the text width plus one item height, plus the scroll
                ' bar when it shows.
                iWidth += System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
            End If


            ' The width is capped at 300, and the form grows only by the amount that exceeds the
            ' tree's current width. For example, text 180, item height 16 and scroll bar 17 give
            ' 213; with a 150-pixel tree the form gains 63.
            If iWidth > 300 Then iWidth = 300

            If iWidth > FilterTree.Width Then
                Me.Width += iWidth - FilterTree.Width

            End If

            ' 147 pixels is the smallest form width allowed.
            If Me.Width < 147 Then Me.Width = 147

            ' The buttons are lined up again against the new client width, with the same offsets
            ' as in the first pass.
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            FilterFiltern.Left = FilterCancel.Left - FilterFiltern.Width + 1
            FilterSave.Left = FilterCancel.Left - FilterSave.Width + 1
            FilterDelete.Left = FilterCancel.Left - FilterDelete.Width - FilterDelete.Width + 2
            FilterRename.Left = FilterDelete.Left - FilterRename.Width + 1

            ' freiplatz is the room left in the tree width for the search box. It starts at the
            ' tree width and subtracts Cancel, the spare width and each button this mode shows,
            ' each with its one-pixel overlap. MaxButton ends up as the leftmost visible button
            ' and sets the box's right limit. For example, a 150-pixel tree with 24-pixel buttons
            ' leaves 103, and 34 in the global modes.
            Dim MaxButton As Control = FilterCancel
            Dim freiplatz As Integer = FilterTree.Width
            freiplatz -= FilterCancel.Width
            ' One more button width stays free as the least room the search box needs.
            freiplatz = freiplatz - FilterFiltern.Width + 1
            If xToDo = "all" OrElse xToDo = "filter" Then
                FilterFiltern.Visible = True
                freiplatz = freiplatz - FilterFiltern.Width + 1
                MaxButton = FilterFiltern
            ElseIf xToDo = "show" Then
                FilterSave.Visible = True
                freiplatz = freiplatz - FilterSave.Width + 1
                FilterDelete.Visible = True
                freiplatz = freiplatz - FilterDelete.Width + 1
                FilterTree.AllowDrop = True
                FilterTree.CheckBoxes = False
                MaxButton = FilterDelete
            ElseIf xToDo = "Globall" OrElse xToDo = "Globsave" Then
                FilterSave.Visible = True
                freiplatz = freiplatz - FilterSave.Width + 1
                FilterDelete.Visible = True
                freiplatz = freiplatz - FilterDelete.Width + 1
                FilterRename.Visible = True
                freiplatz = freiplatz - FilterRename.Width + 1
                MaxButton = FilterRename
                FilterTree.AllowDrop = True
                FilterTree.CheckBoxes = False
            End If
            ' When the buttons do not fit, the form widens by the shortfall and the search box is
            ' hidden; for example, freiplatz -10 adds 10 pixels.
            If freiplatz < 0 Then
                Me.Width += freiplatz * -1
                Suche.Visible = False
                SucheHG.Visible = False

            Else
                ' xHoehe centres the search box vertically in the button row and also serves as
                ' its left margin. The box's width runs up to MaxButton, less that margin on both
                ' sides and two pixels. SucheHG is a one-pixel frame around the box.
                Dim xHoehe As Integer = (FilterCancel.Height - Suche.Height) / 2
                Suche.Top = FilterCancel.Top + xHoehe
                Suche.Left = xHoehe + 1
                Suche.Width = MaxButton.Left - xHoehe - xHoehe - 2
                Suche.BackColor = Color.White

                SucheHG.Top = Suche.Top - 1
                SucheHG.Left = Suche.Left - 1
                SucheHG.Width = Suche.Width + 2
                SucheHG.Height = Suche.Height + 2

                Suche.Visible = True
                SucheHG.Visible = True
                Suche.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                SucheHG.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            End If

            ' If the form would reach past the right edge of the results grid, it is shifted left.
            ' In the column modes this puts the form's right edge on the grid's right edge.
            If iOffset + Me.Width > xDatagridViewAuswertung.Width Then Me.Left = Me.Left + xDatagridViewAuswertung.Width - Me.Width - iOffset
            ' A Left or Top of exactly 0 counts as a failed placement.
            If Me.Left = 0 OrElse Me.Top = 0 Then Return False
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks the subtree depth first and greys every node without a Tag, the same rule Initialize
    ''' applies to root nodes in Globmapping.
    ''' </summary>
    Private Sub IterateTreeNodes(ByVal originalNode As TreeNode)


        For Each Node As TreeNode In originalNode.Nodes

            If IsNothing(Node.Tag) Then Node.ForeColor = Color.Gray
            IterateTreeNodes(Node)
        Next

    End Sub

    Private Sub FilterCancel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterCancel.MouseClick
        On Error Resume Next
        Close()
    End Sub

    ''' <summary>
    ''' Builds an IN list from the ticked data-value nodes; blue and red nodes are saved entries and
    ''' are skipped. Text values get single quotes and numeric types do not, and values are joined
    ''' with |, so ticked x and y give IN ('x'|'y').
    ''' </summary>
    Private Sub FilterFiltern_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterFiltern.MouseClick
        On Error Resume Next
        Dim xFilter As String = "" 'zeichentrennen für filter
        Dim xFilter2 As String = "" ' zeichen für syrora String(') oder keine(') je nach columns typ
        ' The type name comes from the results grid column's Tag, found through the index stored
        ' in FilterTree.Tag.
        Select Case xDatagridViewAuswertung.Columns(CInt(FilterTree.Tag)).Tag.ToString
            Case "String", "Text", "Memo", "Hyperlink"
                xFilter2 = "'"
            Case "Int32", "Int64", "Integer", "Long", "Double", "Decimal"
                xFilter2 = ""
            Case Else
                xFilter2 = "'"
        End Select

        For i = 0 To FilterTree.Nodes.Count - 1
            If FilterTree.Nodes(i).ForeColor = Color.Blue OrElse FilterTree.Nodes(i).ForeColor = Color.Red Then Continue For
            If FilterTree.Nodes(i).Checked Then
                If xFilter = "" Then
                    xFilter = xFilter2 & FilterTree.Nodes(i).Text & xFilter2
                Else
                    xFilter = xFilter & "|" & xFilter2 & FilterTree.Nodes(i).Text & xFilter2
                End If
            End If

        Next

        If xFilter <> "" Then
            ' einlesen is True only while the cell is written. Form_Main.Filtern then runs with
            ' the a1 value of the current results row, or an empty string when there is no row or
            ' current cell.
            Form_Main.einlesen = True
            xDatagridViewFilter.Item(CInt(FilterTree.Tag), 0).Value = "IN (" & xFilter & ")"
            Form_Main.einlesen = False
            Dim xSpalte0 As String = ""
            If xDatagridViewAuswertung.Rows.Count > 0 AndAlso Not IsNothing(xDatagridViewAuswertung.CurrentCell) Then xSpalte0 = xDatagridViewAuswertung.Rows(xDatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
            Form_Main.Filtern(xSpalte0, False, False)




        End If

        ' The form closes whether or not anything was ticked.
        Me.Close()
    End Sub

    ''' <summary>
    ''' show mode rewrites the column's INI section in the current node order, with keys from 1. The
    ''' global modes rewrite MultiFilter as n.Name and n.Filter pairs numbered from 1. They skip
    ''' blank names and the built-in entry's name, ignoring case, so slot 0 stays the built-in one.
    ''' </summary>
    Private Sub FilterSave_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterSave.MouseClick
        On Error Resume Next
        If xToDo = "show" Then
            ' The section is deleted first, so entries that were removed or moved in the tree do
            ' not remain under old keys.
            Ini_Filter.SektionLöschen(xDatagridViewFilter.Columns(xColumnIndex).HeaderText)
            For i = 0 To FilterTree.Nodes.Count - 1
                Ini_Filter.WertSchreiben(xDatagridViewFilter.Columns(xColumnIndex).HeaderText, (i + 1).ToString, FilterTree.Nodes(i).Text)
            Next
        ElseIf xToDo = "Globall" OrElse xToDo = "Globsave" Then
            Ini_Filter.SektionLöschen("MultiFilter")
            Dim inr As Integer = 1
            For i = 0 To FilterTree.Nodes.Count - 1
                If FilterTree.Nodes(i).Text.Trim = "" OrElse FilterTree.Nodes(i).Text.Trim.ToLower = SprachInfo(416, "", "", "", "", "", "", "").ToLower Then Continue For
                Ini_Filter.WertSchreiben("MultiFilter", inr.ToString & ".Name", FilterTree.Nodes(i).Text)
                Ini_Filter.WertSchreiben("MultiFilter", inr.ToString & ".Filter", FilterTree.Nodes(i).Tag.ToString)
                inr += 1

            Next
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Removes the selected node. The buttons then show whether another node got selected, and Save
    ''' is enabled because the list changed. Nothing reaches the INI data until Save is clicked.
    ''' </summary>
    Private Sub FilterDelete_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterDelete.MouseClick
        On Error Resume Next
        FilterTree.Focus()
        If Not IsNothing(FilterTree.SelectedNode) Then
            FilterTree.Nodes.Remove(FilterTree.SelectedNode)
            If FilterTree.Nodes.Count > 0 And Not IsNothing(FilterTree.SelectedNode) Then
                FilterDelete.Enabled = True
                FilterDelete.BackgroundImage = My.Resources.Res_Images.DeleteAct
                FilterRename.Enabled = True
                FilterRename.BackgroundImage = My.Resources.Res_Images.RenameACT

            Else
                FilterDelete.Enabled = False
                FilterDelete.BackgroundImage = My.Resources.Res_Images.DeletePas
                FilterRename.Enabled = False
                FilterRename.BackgroundImage = My.Resources.Res_Images.RenamePAS

            End If

            FilterSave.Enabled = True
            FilterSave.BackgroundImage = My.Resources.Res_Images.saveACT

        End If

    End Sub

    ''' <summary>
    ''' Opens the selected label for editing; AfterLabelEdit checks the result.
    ''' </summary>
    Private Sub FilterRename_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterRename.MouseClick
        On Error Resume Next
        FilterTree.Focus()
        If Not IsNothing(FilterTree.SelectedNode) Then
            FilterTree.LabelEdit = True
            FilterTree.SelectedNode.BeginEdit()

        End If

    End Sub

    ''' <summary>
    ''' FilterFiltern is enabled only while at least one root node is ticked, and its image is
    ''' switched to match.
    ''' </summary>
    Private Sub FilterTree_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FilterTree.AfterCheck
        On Error Resume Next
        Dim checkitem As Boolean = False
        For i = 0 To FilterTree.Nodes.Count - 1
            If FilterTree.Nodes(i).Checked Then
                checkitem = True
                Exit For
            End If
        Next
        If checkitem Then
            FilterFiltern.Enabled = True
            FilterFiltern.BackgroundImage = My.Resources.Res_Images.FilterSelAct
        Else
            FilterFiltern.Enabled = False
            FilterFiltern.BackgroundImage = My.Resources.Res_Images.FilterSelPas
        End If

    End Sub

    ''' <summary>
    ''' A null Label means the edit ended without new text. A blank label is rejected and the old
    ''' text is kept. A real change turns label editing off again and enables Save.
    ''' </summary>
    Private Sub FilterTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles FilterTree.AfterLabelEdit
        On Error Resume Next
        If IsNothing(e.Label) Then Exit Sub
        If e.Label.Trim = "" Then
            e.CancelEdit = True
        Else
            If e.Node.Text <> e.Label Then
                FilterTree.LabelEdit = False
                FilterSave.Enabled = True
                FilterSave.BackgroundImage = My.Resources.Res_Images.saveACT
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delete and Rename are enabled for any selected node except the red built-in entry. After a
    ''' new selection, a node painted by hand in Validating or by the search gets its back colour
    ''' and saved fore colour back.
    ''' </summary>
    Private Sub FilterTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FilterTree.AfterSelect
        On Error Resume Next
        If FilterTree.Nodes.Count > 0 And Not IsNothing(e.Node) AndAlso e.Node.ForeColor <> Color.Red Then
            FilterDelete.Enabled = True
            FilterDelete.BackgroundImage = My.Resources.Res_Images.DeleteAct
            FilterRename.Enabled = True
            FilterRename.BackgroundImage = My.Resources.Res_Images.RenameACT

        Else
            FilterDelete.Enabled = False
            FilterDelete.BackgroundImage = My.Resources.Res_Images.DeletePas
            FilterRename.Enabled = False
            FilterRename.BackgroundImage = My.Resources.Res_Images.RenamePAS

        End If

        On Error Resume Next
        With FilterTree
            If Not TreeviewSelector Is Nothing Then
                TreeviewSelector.BackColor = .BackColor
                TreeviewSelector.ForeColor = TreeviewSelectorColor
                TreeviewSelector = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' When focus leaves the tree, the selected node is painted in highlight colours by hand and
    ''' remembered. This keeps the selection visible, and AfterSelect gives the remembered node back
    ''' its own colours.
    ''' </summary>
    Private Sub FilterTree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FilterTree.Validating
        On Error Resume Next
        If IsNothing(FilterTree.SelectedNode) Then Exit Sub

        With FilterTree
            ' The fore colour is saved only when this node is not already the painted one, so
            ' repeated validations do not store White as its own colour.
            If Not TreeviewSelector Is .SelectedNode Then TreeviewSelectorColor = .SelectedNode.ForeColor
            .SelectedNode.BackColor = SystemColors.Highlight
            .SelectedNode.ForeColor = Color.White
            TreeviewSelector = .SelectedNode
        End With

    End Sub

    ''' <summary>
    ''' Applies the clicked node at once and then closes. In Globmapping the Tag is read as a string
    ''' array whose first element holds fields split at ' || ', each in the form [Column] value. For
    ''' example, '[City] Rome' gives column City and value Rome, matched against the filter headers
    ''' ignoring case.
    ''' </summary>
    Private Sub FilterTree_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles FilterTree.NodeMouseDoubleClick
        On Error Resume Next
        If xToDo = "Globmapping" Then
            If IsNothing(e.Node.Tag) Then Exit Sub
            Form_Main.einlesen = True
            ' Every cell of the filter row is cleared first, so the chosen entry replaces the
            ' whole filter instead of adding to it.
            For i = 0 To xDatagridViewFilter.Columns.Count - 1
                xDatagridViewFilter.Item(i, 0).Value = ""
            Next

            Dim xString() As String = e.Node.Tag
            Dim xFelder() As String = Split(xString(0).ToString, " || ", -1, CompareMethod.Text)
            For i = 0 To UBound(xFelder)
                xFelder(i) = Trim(xFelder(i).ToString)
                If xFelder(i) <> "" Then
                    Dim xColumn As String = Strings.Left(xFelder(i).ToString, InStr(xFelder(i).ToString, "]", CompareMethod.Text))
                    Dim xWert As String = Trim(Microsoft.VisualBasic.Strings.Right(xFelder(i).ToString, Len(xFelder(i).ToString) - Len(xColumn)))
                    xColumn = Trim(Strings.Left(xColumn, Len(xColumn) - 1))
                    xColumn = Trim(Microsoft.VisualBasic.Strings.Right(xColumn, Len(xColumn) - 1))
                    For k = 0 To xDatagridViewFilter.Columns.Count - 1
                        If LCase(xDatagridViewFilter.Columns(k).HeaderText) = LCase(xColumn) Then
                            xDatagridViewFilter.Item(k, 0).Value = xWert
                            Exit For
                        End If
                    Next
                End If
            Next


            Form_Main.einlesen = False
            Dim xSpalte0 As String = ""
            If xDatagridViewAuswertung.Rows.Count > 0 AndAlso Not IsNothing(xDatagridViewAuswertung.CurrentCell) Then xSpalte0 = xDatagridViewAuswertung.Rows(xDatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
            Form_Main.Filtern(xSpalte0, False, False)
        ElseIf xToDo = "Globall" OrElse xToDo = "Globsave" Then
            Form_Main.einlesen = True
            For i = 0 To xDatagridViewFilter.Columns.Count - 1

                xDatagridViewFilter.Item(i, 0).Value = ""
            Next

            ' The Tag text is split into conditions at the wide separator, and each condition at '
            ' [|] ' into header and value. For example, 'Name [|] =x   [|||]   Age [|] >5' sets
            ' the Name cell to =x and the Age cell to >5.
            Dim xFelder() As String = Split(e.Node.Tag.ToString, "   [|||]   ", -1, CompareMethod.Text)
            For i = 0 To UBound(xFelder)
                Dim xFilter1 As String() = Split(xFelder(i).Trim, " [|] ", -1, CompareMethod.Text)
                For k = 0 To xDatagridViewFilter.Columns.Count - 1

                    If xDatagridViewFilter.Columns(k).HeaderText.Trim.ToLower = xFilter1(0).Trim.ToLower Then
                        xDatagridViewFilter.Item(k, 0).Value = xFilter1(1).Trim
                        Exit For
                    End If
                Next
            Next

            Form_Main.einlesen = False
            Dim xSpalte0 As String = ""
            If xDatagridViewAuswertung.Rows.Count > 0 AndAlso Not IsNothing(xDatagridViewAuswertung.CurrentCell) Then xSpalte0 = xDatagridViewAuswertung.Rows(xDatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
            Form_Main.Filtern(xSpalte0, False, False)
        Else
            ' In the column modes the Tag holds the column index. Saved entries (blue or red) are
            ' written as the typed text, and data values as an equality: 42 becomes =42 and an
            ' empty value becomes =''. While the node is painted white, the colour saved for
            ' TreeviewSelector decides.
            Form_Main.einlesen = True
            Dim k2 As Integer = CInt(e.Node.Tag)

            Dim xColor As Color = e.Node.ForeColor
            If e.Node Is TreeviewSelector Then xColor = TreeviewSelectorColor
            If xColor = Color.Blue OrElse xColor = Color.Red Then
                xDatagridViewFilter.Item(k2, 0).Value = e.Node.Text
            Else


                If e.Node.Text = "" Then
                    xDatagridViewFilter.Item(k2, 0).Value = "=''"
                Else
                    xDatagridViewFilter.Item(k2, 0).Value = "=" & e.Node.Text
                End If
            End If

            Form_Main.einlesen = False
            Dim xSpalte0 As String = ""
            If xDatagridViewAuswertung.Rows.Count > 0 AndAlso Not IsNothing(xDatagridViewAuswertung.CurrentCell) Then xSpalte0 = xDatagridViewAuswertung.Rows(xDatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
            Form_Main.Filtern(xSpalte0, False, False)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' TreeDrag does the node reordering; any drop marks the list as changed by enabling Save.
    ''' </summary>
    Private Sub FilterTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterTree.DragDrop
        On Error Resume Next
        TreeDrag.TreeDragDrop(FilterTree, e)
        FilterSave.Enabled = True
        FilterSave.BackgroundImage = My.Resources.Res_Images.saveACT


    End Sub

    Private Sub FilterTree_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterTree.DragEnter
        On Error Resume Next
        e.Effect = DragDropEffects.Move


    End Sub

    Private Sub FilterTree_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FilterTree.DragOver
        On Error Resume Next
        TreeDrag.TreeDragOver(FilterTree, e)

    End Sub

    ''' <summary>
    ''' Dragging is off in Globmapping; in the other modes the dragged node goes to DoDragDrop as a
    ''' move.
    ''' </summary>
    Private Sub FilterTree_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles FilterTree.ItemDrag
        On Error Resume Next
        If xToDo = "Globmapping" Then Exit Sub
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' New search text restarts the search from the first node.
    ''' </summary>
    Private Sub Suche_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Suche.TextChanged
        On Error Resume Next
        SuchZeile = 0
    End Sub

    ''' <summary>
    ''' Enter searches the root nodes for the next one whose text contains the search text, ignoring
    ''' case, starting after the last hit. With matches at nodes 2 and 7, Enter selects 2, then 7,
    ''' then clears the box, and the next search starts over. Any other key resets the position to
    ''' 0.
    ''' </summary>
    Private Sub Suche_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Suche.KeyPress
        On Error GoTo L0
        If e.KeyChar = Chr(13) Then
            Suche.Text = Trim(Suche.Text)
            If Suche.Text = "" Then
                e.Handled = True
                Return
            End If

            With FilterTree
                For i = SuchZeile To .Nodes.Count - 1

                    ' InStr returns a position, and any position other than 0 counts as True.
                    If InStr(.Nodes(i).Text, Suche.Text, CompareMethod.Text) Then
                        SuchZeile = i + 1
                        Dim myTreeNode As TreeNode = FilterTree.Nodes(i)
                        myTreeNode.EnsureVisible()
                        .SelectedNode = myTreeNode
                        ' The hit is painted the same way Validating paints a selection, so it
                        ' stays visible while focus remains in the search box.
                        If Not TreeviewSelector Is myTreeNode Then TreeviewSelectorColor = myTreeNode.ForeColor
                        .SelectedNode.BackColor = SystemColors.Highlight
                        .SelectedNode.ForeColor = Color.White
                        TreeviewSelector = .SelectedNode
                        e.Handled = True
                        Return
                    End If
                Next
                Suche.Text = ""
                e.Handled = True
                Return
            End With
        End If
        SuchZeile = 0
L0:
    End Sub
End Class
