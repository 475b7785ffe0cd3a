' Handles clicks on the form's dynamically built submenu items, choosing an action from the prefix
' of each item's Tag string and reading that action's arguments from the remaining "|"-separated
' parts. The actions change shared form state: panel and column visibility, footer mode, filter
' cells in DataGridViewFilter, stored filters in Ini_Filter, a value buffer held in
' Zwischenspeicher, the sorter list, and the rows of dt. Most filter actions write
' DataGridViewFilter while einlesen is True, clear einlesen, then call Filtern with SortRow, which
' is emptied again afterwards. The edit dialogs return their result through TempString, and work
' follows only when that field is no longer empty. Option Compare Text makes every "=" and InStr
' string test in this file case-insensitive, but it does not affect the .NET StartsWith and
' EndsWith methods.
Option Compare Text
Imports System.Runtime.InteropServices
Imports System.Text
Imports syroraXLSX
Imports EvteRio.Windows.iGridLib
Imports System.Security.Cryptography

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Menü"
    ''' <summary>
    ''' One handler serves many submenu items, so the item's Tag alone decides what runs. The ElseIf
    ''' chain tests Tag prefixes in order and only the first match runs. A Tag that matches no
    ''' prefix falls through to the final Else and does nothing.
    ''' </summary>
    Private Sub SubMenu_Click(sender As Object, e As EventArgs)
        ' With On Error Resume Next, any runtime error in the handler, such as a bad index, a
        ' missing column or a failed conversion, skips only the failing statement, and execution
        ' continues with the next one.
        On Error Resume Next

        ' The cast only works when sender is a ToolStripMenuItem. Every test then uses its Tag
        ' string, and both sides are lowercased because StartsWith and EndsWith compare
        ' case-sensitively even under Option Compare Text.
        Dim MySubMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' v1 receives the Tag split on "|", so v1(0) is the action prefix and later elements are
        ' action-specific arguments. v2 is reused for second-level splits, such as cell text on
        ' "/" or the full Tag again in CellCopy.
        Dim v1(), v2() As String
        'panel
        If MySubMenu.Tag.ToString.ToLower.StartsWith("Panel|".ToLower) Then
            ' The panel changes happen between FormRefresh(False, 1) and FormRefresh(True, 0.7),
            ' so both the hide branch and the show branch are wrapped by the same pair of calls.
            FormRefresh(False, 1)
            ' A Tag ending in "|aus" collapses the left panel, and any other "Panel|" Tag expands
            ' it.
            If MySubMenu.Tag.ToString.ToLower.EndsWith("|aus".ToLower) Then
                'zuklappen
                But_PanelOnOff.Tag = "zu"
                ' The button's Tag ("zu" or "auf") and its image are always set together, so the
                ' stored state and the picture match. The image shows the opposite action: "auf"
                ' while the panel is closed.
                But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.auf

                ' PanelLinks and PanelSplit are always shown or hidden together, so the splitter
                ' never stays visible beside a hidden panel.
                PanelLinks.Visible = False
                PanelSplit.Visible = False
            Else
                'aufklappen
                But_PanelOnOff.Tag = "auf"
                But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.zu

                PanelLinks.Visible = True
                PanelSplit.Visible = True
            End If

            FormRefresh(True, 0.7)

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("Sonderspalte|".ToLower) Then
            'SONDERSPALTEN - Bauteil, Typ, Sachmerkmale, Raum, Wand 
            If MySubMenu.Tag.ToString.ToLower.EndsWith("|I".ToLower) Then
                If Visible_I = True Then
                    Visible_I = False
                Else
                    Visible_I = True
                End If
                ' Setting the column in both DatagridViewAuswertung and DatagridViewSUB keeps the
                ' main grid and the sub grid showing the same set of columns.
                DatagridViewAuswertung.Columns("a1").Visible = Visible_I
                DatagridViewSUB.Columns("a1").Visible = Visible_I
                ' SpaltenAktualisieren(False, False) runs after both grids have changed, so the
                ' column refresh sees the new visibility.
                SpaltenAktualisieren(False, False)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("|P".ToLower) Then
                ' P toggles column a2 in both grids, using the same pattern as I.
                If Visible_P = True Then
                    Visible_P = False
                Else
                    Visible_P = True
                End If
                DatagridViewAuswertung.Columns("a2").Visible = Visible_P
                DatagridViewSUB.Columns("a2").Visible = Visible_P
                SpaltenAktualisieren(False, False)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("|S".ToLower) Then
                ' S toggles column a7 in both grids.
                If Visible_S = True Then
                    Visible_S = False
                Else
                    Visible_S = True
                End If
                DatagridViewAuswertung.Columns("a7").Visible = Visible_S
                DatagridViewSUB.Columns("a7").Visible = Visible_S
                SpaltenAktualisieren(False, False)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("|R".ToLower) Then
                ' R toggles column a5 in both grids.
                If Visible_R = True Then
                    Visible_R = False
                Else
                    Visible_R = True
                End If
                DatagridViewAuswertung.Columns("a5").Visible = Visible_R
                DatagridViewSUB.Columns("a5").Visible = Visible_R
                SpaltenAktualisieren(False, False)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("|W".ToLower) Then
                ' W toggles column a6 in both grids.
                If Visible_W = True Then
                    Visible_W = False
                Else
                    Visible_W = True
                End If
                DatagridViewAuswertung.Columns("a6").Visible = Visible_W
                DatagridViewSUB.Columns("a6").Visible = Visible_W
                SpaltenAktualisieren(False, False)
            End If

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("FUSS|".ToLower) Then
            'Fusszeile 
            If MySubMenu.Tag.ToString.ToLower.EndsWith("SUM".ToLower) Then
                ' The footer mode is stored as "SUM", "AVG", "MIN" or "MAX" in FussSym.Tag,
                ' together with a matching image. Both are set before FussRechnen(-1) runs, so the
                ' tag already holds the chosen mode when recalculation starts.
                FussSym.BackgroundImage = My.Resources.Res_Images.FussSUM
                FussSym.Tag = "SUM"
                FussRechnen(-1)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("AVG".ToLower) Then
                FussSym.BackgroundImage = My.Resources.Res_Images.FusssAVG
                FussSym.Tag = "AVG"
                FussRechnen(-1)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("MIN".ToLower) Then
                FussSym.BackgroundImage = My.Resources.Res_Images.FussMIN
                FussSym.Tag = "MIN"
                FussRechnen(-1)
            ElseIf MySubMenu.Tag.ToString.ToLower.EndsWith("MAX".ToLower) Then
                FussSym.BackgroundImage = My.Resources.Res_Images.FussMAX
                FussSym.Tag = "MAX"
                FussRechnen(-1)
            End If

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("FilterMenu".ToLower) Then
            'Filter Kontextmenü
            'Tag: FilterMenu|Action_Filter|RowIndex|ColumnIndex
            v1 = Split(MySubMenu.Tag.ToString, "|")
            ' The Tag has the form FilterMenu|action|row|column. For example,
            ' "FilterMenu|addNormal|5|3" targets row 5, column 3. A Tag with fewer parts makes
            ' CInt fail; the statement is then skipped and the index stays 0.
            Dim tmpColIndex As Integer = CInt(v1(3))
            Dim tmpRowIndex As Integer = CInt(v1(2))

            einlesen = True
            ' The plain "addNormal" and "addSUB" actions first empty every other filter column, so
            ' the clicked value becomes the only filter. The "x" variants skip this step and add
            ' to the filters already set.
            If v1(1) = "addNormal" OrElse v1(1) = "addSUB" Then
                'Autofill löschen
                For i = 0 To DataGridViewFilter.Columns.Count - 1
                    If tmpColIndex <> i Then
                        DataGridViewFilter.Item(i, 0).Value = ""
                    End If
                Next
            End If
            If v1(1) = "" Then
                'nix
            ElseIf v1(1) = "addNormal" OrElse v1(1) = "addNormalx" Then
                ' An empty or blank source cell becomes the filter "=''", which matches empty
                ' values, instead of leaving the filter cell empty, which would mean no filter.
                If IsNothing(DatagridViewAuswertung.Item(tmpColIndex, tmpRowIndex).Value) OrElse DatagridViewAuswertung.Item(tmpColIndex, tmpRowIndex).Value.ToString.Trim = "" Then
                    DataGridViewFilter(tmpColIndex, 0).Value = "=''"
                Else
                    ' Column g1 takes the cell text as it is; every other column gets an "="
                    ' prefix. For example, the text 12 becomes "=12" in an ordinary column but
                    ' stays "12" in g1.
                    If DataGridViewFilter.Columns(tmpColIndex).Name = "g1" Then
                        DataGridViewFilter(tmpColIndex, 0).Value = DatagridViewAuswertung.Item(tmpColIndex, tmpRowIndex).Value.ToString
                    Else
                        DataGridViewFilter(tmpColIndex, 0).Value = "=" & DatagridViewAuswertung.Item(tmpColIndex, tmpRowIndex).Value.ToString
                    End If
                End If
                ' einlesen is cleared before Filtern, so the filter run itself does not happen
                ' under the flag that marks this code's own writes.
                einlesen = False
                SortRow = ""
                ' When a row is selected and current, its a1 value is passed to Filtern as
                ' SortRow. SortRow is emptied after the call, so a later filter run does not reuse
                ' it.
                If DatagridViewAuswertung.SelectedRows.Count > 0 AndAlso Not IsNothing(DatagridViewAuswertung.CurrentCell.RowIndex) AndAlso DatagridViewAuswertung.CurrentCell.RowIndex >= 0 Then
                    SortRow = DatagridViewAuswertung.Rows(DatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
                Else
                    'nix
                End If
                Filtern(SortRow, False, False)
                DatagridViewAuswertung.Focus()
                SortRow = ""
            ElseIf v1(1) = "addSUB" OrElse v1(1) = "addSUBx" Then
                ' The SUB variant reads the clicked value from DatagridViewSUB but still takes
                ' SortRow from the current row of DatagridViewAuswertung, just like the main-grid
                ' branch.
                If IsNothing(DatagridViewSUB.Item(tmpColIndex, tmpRowIndex).Value) OrElse DatagridViewSUB.Item(tmpColIndex, tmpRowIndex).Value.ToString.Trim = "" Then
                    DataGridViewFilter(tmpColIndex, 0).Value = "=''"
                Else
                    If DataGridViewFilter.Columns(tmpColIndex).Name = "g1" Then
                        DataGridViewFilter(tmpColIndex, 0).Value = DatagridViewSUB.Item(tmpColIndex, tmpRowIndex).Value.ToString
                    Else
                        DataGridViewFilter(tmpColIndex, 0).Value = "=" & DatagridViewSUB.Item(tmpColIndex, tmpRowIndex).Value.ToString
                    End If
                End If
                einlesen = False
                SortRow = ""
                If DatagridViewAuswertung.SelectedRows.Count > 0 AndAlso Not IsNothing(DatagridViewAuswertung.CurrentCell.RowIndex) AndAlso DatagridViewAuswertung.CurrentCell.RowIndex >= 0 Then
                    SortRow = DatagridViewAuswertung.Rows(DatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
                Else
                    'nix
                End If
                Filtern(SortRow, False, False)
                DatagridViewAuswertung.Focus()
                SortRow = ""
            End If
            ' einlesen is reset here for every FilterMenu action, including the empty action,
            ' which changes nothing.
            einlesen = False

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("DialogFilter".ToLower) Then
            'Filter Dialog
            'Tag: DialogFilter|Action_Filter|Action_Col
            v1 = Split(MySubMenu.Tag.ToString, "|")
            ' The Tag has the form DialogFilter|action|column. Only the column index is parsed as
            ' a number; the action stays text and is compared case-insensitively because of Option
            ' Compare Text.
            Dim tmpColIndex As Integer = CInt(v1(2))

            einlesen = True
            ' These four literal values are written straight into the filter cell as the filter
            ' text, with no dialog shown.
            If v1(1) = "=0" OrElse v1(1) = ">0" OrElse v1(1) = "-1" OrElse v1(1) = "-2" Then
                'Direkte Filterauswahl
                'z.B. Filter für Textmarken ungleich 0, Attributindex = -2 ohne Attribute
                DataGridViewFilter.Rows(0).Cells(tmpColIndex).Value = v1(1)
                ' SortRow is passed exactly as it is held at this point; it is not recomputed from
                ' the current row in this branch.
                Filtern(SortRow, True, False)
                DatagridViewAuswertung.Focus()
                SortRow = ""
            ElseIf v1(1) = "all" OrElse v1(1) = "filter" OrElse v1(1) = "show" OrElse v1(1) = "Globall" OrElse v1(1) = "Globmapping" Then
                'Dialog Filter ausgeben
                Using m As New Form_Filter
                    ' The dialog only opens when Initialize returns True. The Using block disposes
                    ' it after it closes, or at once if Initialize returns False.
                    If m.Initialize(DatagridViewAuswertung, DataGridViewFilter, tmpColIndex, v1(1), dvGRID.RowFilter, objWhere) = True Then m.ShowDialog(Me)
                End Using
            ElseIf v1(1) = "save" Then
                'abspeichern
                Dim FilterString As String = DataGridViewFilter.Item(tmpColIndex, 0).Value.ToString.Trim
                Dim statFilter As String
                ' Saved filters for a column live in Ini_Filter under a section named after the
                ' column header, in keys "1" to "99". The loop stops at the first key that already
                ' holds this filter or at the first empty key. If all 99 keys hold other filters,
                ' nothing is saved.
                For i = 1 To 99
                    statFilter = Ini_Filter.WertLesen(DataGridViewFilter.Columns(tmpColIndex).HeaderText, i.ToString, "", 1024).Trim
                    ' The duplicate test ignores case, so "=abc" counts as already stored when
                    ' "=ABC" is present.
                    If statFilter.ToLower = FilterString.ToLower Then
                        'gibt es schon
                        Exit For
                    ElseIf statFilter = "" Then
                        ' The key is written only when Ini_edit is set. The "show" dialog opens
                        ' even when nothing was written.
                        If Ini_edit Then Ini_Filter.WertSchreiben(DataGridViewFilter.Columns(tmpColIndex).HeaderText, i.ToString, FilterString)
                        'Filter öffnen
                        Using m As New Form_Filter
                            If m.Initialize(DatagridViewAuswertung, DataGridViewFilter, tmpColIndex, "show", sWhere, objWhere) = True Then m.ShowDialog(Me)
                        End Using
                        Exit For
                    End If
                Next
            ElseIf v1(1) = "Globsave" Then
                'abspeichern
                For i = 1 To 99
                    ' A MultiFilter slot counts as free when either its Name or its Filter entry
                    ' is empty. The first free slot among 1 to 99 is used, and the loop ends
                    ' there.
                    Dim RegistryName As String = Ini_Filter.WertLesen("MultiFilter", i.ToString & ".Name", "", 1024).Trim
                    Dim RegistryFilter As String = Ini_Filter.WertLesen("MultiFilter", i.ToString & ".Filter", "", 1024).Trim
                    If RegistryName = "" OrElse RegistryFilter = "" Then
                        Dim FilterString As String = ""
                        ' Each non-empty filter cell adds "header [|] value". Further columns are
                        ' joined with "   [|||]   ". For example, =x under H1 and >2 under H2 give
                        ' "H1 [|] =x   [|||]   H2 [|] >2".
                        For tmpstat = 0 To DataGridViewFilter.Columns.Count - 1
                            If DataGridViewFilter.Item(tmpstat, 0).Value.ToString.Trim <> "" Then
                                If FilterString = "" Then
                                    FilterString = DataGridViewFilter.Columns(tmpstat).HeaderText & " [|] " & DataGridViewFilter.Item(tmpstat, 0).Value.ToString.Trim
                                Else
                                    'Mehrfachzeilen sind möglich
                                    FilterString &= "   [|||]   " & DataGridViewFilter.Columns(tmpstat).HeaderText & " [|] " & DataGridViewFilter.Item(tmpstat, 0).Value.ToString.Trim
                                End If
                            End If
                        Next
                        If FilterString <> "" Then
                            ' The slot name is a localized label followed by the current date and
                            ' time, formatted with the patterns SprachInfo returns for
                            ' "FormatDate" and "FormatTime".
                            Dim dt_fil As String = SprachInfo(227, "", "", "", "", "", "", "") & "   " & DateTime.Now.ToString(SprachInfo("FormatDate", "", "", "", "", "", "", "")) & "-" & DateTime.Now.ToString(SprachInfo("FormatTime", "", "", "", "", "", "", ""))
                            If Ini_edit Then Ini_Filter.WertSchreiben("MultiFilter", i.ToString & ".Name", dt_fil)
                            If Ini_edit Then Ini_Filter.WertSchreiben("MultiFilter", i.ToString & ".Filter", FilterString)
                            Using m As New Form_Filter
                                If m.Initialize(DatagridViewAuswertung, DataGridViewFilter, tmpColIndex, "Globsave", dt_fil, "") = True Then m.ShowDialog(Me)
                            End Using

                        End If
                        ' The loop ends at the first free slot even when no filter cell was set,
                        ' in which case nothing is written and no dialog opens.
                        Exit For
                    End If
                Next
            ElseIf v1(1) = "delete" Then
                ' The column's filter cell is emptied under einlesen, and the grid is then
                ' filtered again with the current row's a1 as SortRow, the same pattern used by
                ' the FilterMenu actions.
                einlesen = True
                DataGridViewFilter.Rows(0).Cells(tmpColIndex).Value = ""
                einlesen = False
                SortRow = ""
                If DatagridViewAuswertung.SelectedRows.Count > 0 AndAlso Not IsNothing(DatagridViewAuswertung.CurrentCell.RowIndex) AndAlso DatagridViewAuswertung.CurrentCell.RowIndex >= 0 Then
                    SortRow = DatagridViewAuswertung.Rows(DatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
                End If
                Filtern(SortRow, False, False)
                DatagridViewAuswertung.Focus()
                SortRow = ""
            ElseIf v1(1) = "autofill" Then
                'Autofill
                If DatagridViewAuswertung.SelectedRows Is Nothing OrElse DatagridViewAuswertung.SelectedRows.Count = 0 Then
                    ' Autofill needs at least one selected row; without one, a message is shown
                    ' and the handler ends before any dialog opens.
                    MsgBox(SprachInfo(226, "", AutoFillName, "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If

                ' TempString is emptied before the dialog, so a non-empty value afterwards can
                ' only come from Form_FillEdit and signals that the fill should run.
                TempString = ""
                ' The horizontal scroll position is saved before the dialog and restored on all
                ' four grids afterwards, so the main, filter, footer and sub grids stay aligned
                ' column by column.
                Dim hs As Integer = DatagridViewAuswertung.HorizontalScrollingOffset

                Using aa As New Form_FillEdit
                    If aa.Initialize(Me) = True Then aa.ShowDialog(Me)
                End Using

                DatagridViewAuswertung.HorizontalScrollingOffset = hs
                DataGridViewFilter.HorizontalScrollingOffset = hs
                DataGridViewFuss.HorizontalScrollingOffset = hs
                DatagridViewSUB.HorizontalScrollingOffset = hs

                ' When TempString is still empty, the dialog produced nothing and no data changes.
                If TempString <> "" Then
                    sorter.BeginUpdate()
                    sorter.Items.Clear()
                    ' sorter is refilled with the a1 value of each selected row before
                    ' FillEdit_LetsGo runs, so that call receives the selection through this list.
                    For i = 0 To DatagridViewAuswertung.SelectedRows.Count - 1
                        sorter.Items.Add(DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value)
                    Next
                    sorter.EndUpdate()
                    einlesen = False
                    ' The order matters: the fill runs first, then the column refresh, then the
                    ' footer recalculation, so both refreshes see the changed values.
                    FillEdit_LetsGo()
                    SpaltenAktualisieren(False, False)
                    FussRechnen(-1)
                End If

            ElseIf v1(1) = "multiedit" Then
                'Edit mit Sachmerkmale - Typ
                If DatagridViewAuswertung.SelectedRows Is Nothing OrElse DatagridViewAuswertung.SelectedRows.Count = 0 Then
                    ' Multiedit needs a selection and a successful ExcelStart. Both checks exit
                    ' before TempString is touched. ExcelEnde at the end of this branch only runs
                    ' once ExcelStart has succeeded.
                    MsgBox(SprachInfo(226, "", MultieditName, "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If
                If Not ExcelStart() Then
                    MsgBox(SprachInfo(228, "", SprachInfo(157, "", "", "", "", "", "", "") & vbCrLf & MultieditName, "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If
                TempString = ""

                ' The dialog's checkbox states are copied inside the Using block, because the form
                ' and its controls are disposed when the block ends.
                Dim tmp_B_AllplanBauteilID, tmp_B_AllplanParent, tmp_AllplanRoom, tmp_AllplanWalls, tmp_AllplanChild As Boolean

                Using m As New Form_MultiEdit
                    If m.Initialize(Me, tmpColIndex, DatagridViewAuswertung.Columns(tmpColIndex).HeaderText, DataGridViewFilter.Columns(tmpColIndex).Tag.ToString, SortString) = True Then m.ShowDialog(Me)
                    tmp_B_AllplanBauteilID = m.B_AllplanBauteilID.Checked
                    tmp_B_AllplanParent = m.B_AllplanParent.Checked
                    tmp_AllplanRoom = m.B_AllplanRoom.Checked
                    tmp_AllplanWalls = m.B_AllplanWall.Checked
                    tmp_AllplanChild = m.B_AllplanChild.Checked
                End Using

                If TempString <> "" Then
                    ' TempLastString keeps a copy of the dialog result.
                    TempLastString = TempString
                    sorter.BeginUpdate()
                    sorter.Items.Clear()
                    For i = 0 To DatagridViewAuswertung.SelectedRows.Count - 1
                        ' Each selected row can add entries of up to four kinds, one per ticked
                        ' checkbox. The kind digit follows the zero-padded row index.
                        Dim strSorterAdd As String
                        Dim fund As Integer
                        ' The Dim with an initializer runs on each pass of the loop, so myDataTag
                        ' starts as a single blank for every row. The a1 entry therefore always
                        ' ends with blanks, while the later kinds carry the row's a1 value.
                        Dim myDataTag As String = " "

                        'Allplan_BauteilID
                        If tmp_B_AllplanBauteilID = True Then
                            If Not IsNothing(DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index)) AndAlso Not IsDBNull(DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index)) _
                        AndAlso DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim <> "" Then
                                ' Entry format: "r", the 12-digit row index, the kind digit, "|",
                                ' the value, "|", the tag. For row 12 with a1 value AB, the entry
                                ' is "r0000000000121|AB|" followed by the blanks. Zero padding
                                ' makes text order equal numeric row order.
                                strSorterAdd = "r" & Format(DatagridViewAuswertung.SelectedRows(i).Index, "000000000000") & "1|" & DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value & "| " & myDataTag
                                ' FindString returns the first item that starts with the given
                                ' text, ignoring case, so an entry is skipped when an existing
                                ' item already begins with it.
                                fund = sorter.FindString(strSorterAdd)
                                If fund = -1 Then sorter.Items.Add(strSorterAdd)
                            Else
                                Debug.Print("leer")
                            End If
                        End If

                        'Allplan Parent_ID
                        If tmp_B_AllplanParent = True Then
                            ' From this kind on, myDataTag holds the row's own a1 value, so every
                            ' entry records which selected row produced it.
                            myDataTag = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value
                            If Not IsNothing(DatagridViewAuswertung.Item("a2", DatagridViewAuswertung.SelectedRows(i).Index)) AndAlso Not IsDBNull(DatagridViewAuswertung.Item("a2", DatagridViewAuswertung.SelectedRows(i).Index)) _
                        AndAlso DatagridViewAuswertung.Item("a2", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim <> "" Then
                                strSorterAdd = "r" & Format(DatagridViewAuswertung.SelectedRows(i).Index, "000000000000") & "2|" & DatagridViewAuswertung.Item("a2", DatagridViewAuswertung.SelectedRows(i).Index).Value & "|" & myDataTag
                                fund = sorter.FindString(strSorterAdd)
                                If fund = -1 Then sorter.Items.Add(strSorterAdd)
                            Else
                                Debug.Print("leer")
                            End If
                        End If

                        'Allplan Raum
                        If tmp_AllplanRoom = True Then
                            myDataTag = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value
                            If Not IsNothing(DatagridViewAuswertung.Item("a5", DatagridViewAuswertung.SelectedRows(i).Index)) AndAlso Not IsDBNull(DatagridViewAuswertung.Item("a5", DatagridViewAuswertung.SelectedRows(i).Index)) _
                        AndAlso DatagridViewAuswertung.Item("a5", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim <> "" Then
                                ' A "/"-separated a5 value gives one entry per part. For example,
                                ' "R1/R2" gives two kind-3 entries.
                                Dim RaumListe() As String = Split(DatagridViewAuswertung.Item("a5", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim, "/")
                                For j = 0 To UBound(RaumListe)
                                    strSorterAdd = "r" & Format(DatagridViewAuswertung.SelectedRows(i).Index, "000000000000") & "3|" & RaumListe(j) & "|" & myDataTag
                                    fund = sorter.FindString(strSorterAdd)
                                    If fund = -1 Then sorter.Items.Add(strSorterAdd)
                                Next
                            Else
                                Debug.Print("leer")
                            End If
                        End If

                        'Allplan Wandteile
                        If tmp_AllplanWalls = True Then
                            myDataTag = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value
                            If Not IsNothing(DatagridViewAuswertung.Item("a6", DatagridViewAuswertung.SelectedRows(i).Index)) AndAlso Not IsDBNull(DatagridViewAuswertung.Item("a6", DatagridViewAuswertung.SelectedRows(i).Index)) _
                        AndAlso DatagridViewAuswertung.Item("a6", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim <> "" Then
                                ' a6 values are split on "/" the same way and also use kind digit
                                ' 3, so their entries sort together with the a5 entries of the
                                ' same row.
                                Dim RaumListe() As String = Split(DatagridViewAuswertung.Item("a6", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim, "/")
                                For j = 0 To UBound(RaumListe)
                                    strSorterAdd = "r" & Format(DatagridViewAuswertung.SelectedRows(i).Index, "000000000000") & "3|" & RaumListe(j) & "|" & myDataTag
                                    fund = sorter.FindString(strSorterAdd)
                                    If fund = -1 Then sorter.Items.Add(strSorterAdd)
                                Next
                            Else
                                Debug.Print("leer")
                            End If
                        End If

                        'Allplan Child_ID
                        If tmp_AllplanChild = True Then
                            myDataTag = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value
                            If Not IsNothing(DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index)) AndAlso Not IsDBNull(DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index)) _
                        AndAlso DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value.ToString.Trim <> "" Then

                                Dim Temp1 As String = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedRows(i).Index).Value
                                ' This finds rows of dt whose a2 equals the selected row's a1.
                                ' Single quotes are doubled for the filter expression, so ab'c
                                ' becomes 'ab''c'.
                                Dim dr As DataRow() = dt.Select("[a2] = '" & Temp1.Replace("'", "''") & "'")
                                For Each row In dr
                                    If Not IsNothing(row("a1")) AndAlso Not IsDBNull(row("a1")) AndAlso row("a1").ToString.Trim <> "" Then
                                        strSorterAdd = "r" & Format(DatagridViewAuswertung.SelectedRows(i).Index, "000000000000") & "4|" & row("a1").ToString.Trim & "|" & myDataTag
                                        fund = sorter.FindString(strSorterAdd)
                                        If fund = -1 Then sorter.Items.Add(strSorterAdd)

                                    Else
                                        Debug.Print("leer")
                                    End If
                                Next
                            End If
                        End If
                    Next '(for each selektierte zeile)
                    ' Sorting is switched on only after all items are added, which orders the
                    ' entries by row index and then by kind digit.
                    sorter.Sorted = True
                    sorter.EndUpdate()

                    einlesen = False
                    ' MultiEdit_LetsGo receives the edited column index and uses the sorter
                    ' contents built above.
                    MultiEdit_LetsGo(tmpColIndex)

                    ' The grid is filtered again only when the edited column has an active filter,
                    ' since the new values may change which rows match.
                    If Not IsNothing(DataGridViewFilter.Item(tmpColIndex, 0).Value) AndAlso DataGridViewFilter.Item(tmpColIndex, 0).Value <> "" Then Filtern("", False, False)
                    SpaltenAktualisieren(False, False)
                    FussRechnen(-1)
                End If
                ' ExcelEnde runs whether or not the dialog returned a result, so it pairs with the
                ' successful ExcelStart above.
                ExcelEnde()

            ElseIf v1(1) = "tmpsave1" OrElse v1(1) = "tmpsave2" OrElse v1(1) = "tmpload" OrElse v1(1) = "tmpdelete" Then
                'tmp Speicher  ---------------------------------------------------------------------------------
                If v1(1) = "tmpsave1" Then
                    ' tmpsave1 collects the distinct "/"-separated parts of the column over all
                    ' rows as "*part*" items joined by "|". For example, "A/B" and "B/C" give
                    ' "*A*|*B*|*C*".
                    Zwischenspeicher = ""
                    For i = 0 To DatagridViewAuswertung.Rows.Count - 1
                        If Not IsNothing(DatagridViewAuswertung.Item(tmpColIndex, i).Value) AndAlso DatagridViewAuswertung.Item(tmpColIndex, i).Value.trim <> "" Then
                            v2 = Split(DatagridViewAuswertung.Item(tmpColIndex, i).Value.trim, "/")
                            For k = 0 To UBound(v2)
                                If Zwischenspeicher = "" Then
                                    'Neu anlegen
                                    Zwischenspeicher = "*" & v2(k).Trim & "*"
                                Else
                                    ' A part is added only when "*part*" does not already occur in
                                    ' the buffer. Under Option Compare Text this InStr test
                                    ' ignores case, so "b" counts as a duplicate of "B".
                                    If InStr("|||" & Zwischenspeicher & "|||", "*" & v2(k).Trim.Trim & "*") = 0 Then
                                        'nur hinzufügen wenn noch nicht vorhanden
                                        Zwischenspeicher = Zwischenspeicher & "|" & "*" & v2(k).Trim & "*"
                                    End If
                                End If
                            Next
                        End If
                    Next
                    Debug.Print(Zwischenspeicher)

                ElseIf v1(1) = "tmpsave2" Then
                    Zwischenspeicher = ""
                    ' tmpsave2 builds the same buffer but reads only the selected rows.
                    For i = 0 To DatagridViewAuswertung.SelectedRows.Count - 1
                        If Not IsNothing(DatagridViewAuswertung.SelectedRows(i).Cells(tmpColIndex).Value) AndAlso DatagridViewAuswertung.SelectedRows(i).Cells(tmpColIndex).Value.trim <> "" Then
                            v2 = Split(DatagridViewAuswertung.SelectedRows(i).Cells(tmpColIndex).Value.trim, "/")
                            For k = 0 To UBound(v2)
                                If Zwischenspeicher = "" Then
                                    'Neu anlegen
                                    Zwischenspeicher = "*" & v2(k).Trim & "*"
                                Else
                                    If InStr("|||" & Zwischenspeicher & "|||", "*" & v2(k).Trim.Trim & "*") = 0 Then
                                        'nur hinzufügen wenn noch nicht vorhanden
                                        Zwischenspeicher = Zwischenspeicher & "|" & "*" & v2(k).Trim & "*"
                                    End If
                                End If
                            Next
                        End If
                    Next
                    Debug.Print(Zwischenspeicher)

                ElseIf v1(1) = "tmpload" AndAlso Zwischenspeicher <> "" Then
                    'tmp Speicher  ---------------------------------------------------------------------------------
                    DataGridViewFilter(tmpColIndex, 0).Value = "SQL* (" & Zwischenspeicher & ")"
                    ' The filter cell now holds "SQL* (" plus the buffer plus ")". For example,
                    ' "*A*|*B*" gives "SQL* (*A*|*B*)". tmpload does nothing while the buffer is
                    ' empty.
                    einlesen = False
                    SortRow = ""
                    If DatagridViewAuswertung.SelectedRows.Count > 0 AndAlso Not IsNothing(DatagridViewAuswertung.CurrentCell.RowIndex) AndAlso DatagridViewAuswertung.CurrentCell.RowIndex >= 0 Then
                        SortRow = DatagridViewAuswertung.Rows(DatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
                    Else
                        'nix
                    End If
                    Filtern(SortRow, False, False)

                ElseIf v1(1) = "tmpdelete" AndAlso Zwischenspeicher <> "" Then
                    ' tmpdelete only empties the buffer and leaves the filter cells unchanged.
                    Zwischenspeicher = ""
                End If
            End If
            ' einlesen is reset for every DialogFilter action, whichever branch ran.
            einlesen = False

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("Specialmenu".ToLower) Then
            'Specialmenu - Dinge, die erst angeklickt werden
            Special_ColIsAllplanID = False
            ' Special_ColIsAllplanID is reset before each special action. Only number 1 is
            ' handled; any other number does nothing.
            v1 = Split(MySubMenu.Tag.ToString, "|")
            Select Case CInt(v1(1))
                Case 1
                    'ID filtern
                    If My.Computer.Keyboard.ShiftKeyDown = True Then
                        ' Holding Shift at click time passes True to Special1, together with the
                        ' menu item's own text.
                        Special1(True, MySubMenu.Text)
                    Else
                        Special1(False, MySubMenu.Text)
                    End If
            End Select

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("TreeFilter".ToLower) Then
            ' The Tag has the form TreeFilter|node index|text. The text is appended to that
            ' top-level node of Gliederungen with a "\" separator. For example, "A" plus "B" gives
            ' "A\B", and an empty node simply takes "B".
            v1 = Split(MySubMenu.Tag.ToString, "|")
            Dim Temp_Index As Integer = CInt(v1(1))
            If Gliederungen.Nodes(Temp_Index).Text.Trim = "" Then
                Gliederungen.Nodes(Temp_Index).Text = v1(2)
            Else
                Gliederungen.Nodes(Temp_Index).Text = Gliederungen.Nodes(Temp_Index).Text & "\" & v1(2)
            End If
            If Ini_edit Then
                ' The new node text is stored under section "Tree", keyed by the node's Tag, only
                ' when Ini_edit is set. GliederSelectFill runs in both cases.
                Ini_COLUMN.WertSchreiben("Tree", Gliederungen.Nodes(Temp_Index).Tag.ToString, Gliederungen.Nodes(Temp_Index).Text)
            End If
            GliederSelectFill()

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("AllplanFill".ToLower) Then
            'Allplan Auswahl-Button - Selection
            v1 = Split(MySubMenu.Tag.ToString, "|")
            ' The second Tag part is passed to AllplanFill as text, unchanged.
            AllplanFill(v1(1))

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("AllplanSenden".ToLower) Then
            'Allplan Enumerate et Delete
            v1 = Split(MySubMenu.Tag.ToString, "|")
            ' Only a second Tag part equal to "false" (any case) clears Allpl_EnumDelete. Any
            ' other value, including an empty one, sets it.
            If v1(1).Trim.ToLower = "False".ToLower Then
                Allpl_EnumDelete = False
            Else
                Allpl_EnumDelete = True
            End If

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("AllplanClear".ToLower) Then
            'Allplan Selection Clear et Delete
            v1 = Split(MySubMenu.Tag.ToString, "|")
            On Error Resume Next
            Fokus.Focus()
            ' The exchange file lives in Folder_Temp as allpl.xac. It is deleted first, so a file
            ' left from an earlier run is never sent.
            Dim XACFilename As String = Folder_Temp & "\allpl.xac"
            If System.IO.File.Exists(XACFilename) Then System.IO.File.Delete(XACFilename)
            Dim err As Integer = 0

            ' SetAllplanSelect is called with an empty selection. Return codes -2 and 1 both let
            ' the branch continue; any other code shows Allpl_ErrInfo and ends the handler before
            ' the form is locked.
            err = SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197, "", "", "", "", "", "", ""), SprachInfo(198, "", "", "", "", "", "", ""))
            If err = -2 Then
                'kein Model offen
            ElseIf err = 1 Then
                'SetAllplanSelect OK
            Else
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(191, "", "", "", "", "", "", "") & vbCrLf & SprachInfo(192, "", "", "", "", "", "", "") & vbCrLf & Allpl_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' FormSperren locks the form. Once the lock is set, every path through this branch
            ' reaches FormFrei.
            FormSperren(SprachInfo(193, "", "", "", "", "", "", "") & " ...", But_AllplanSenden, True, True)

            ' The Tag has the form AllplanClear|column index|comma-separated ids. The file holds a
            ' header line with the key name, a tab and the column header, then one
            ' "id<tab><delete>" line per id. For example, "10,11" gives two delete lines.
            Dim AllpInhalte As String = AllplKey_Allright_Bauteil_ID & Chr(9) & DatagridViewAuswertung.Columns.Item(CInt(v1(1))).HeaderText & vbCrLf
            Dim Allpl_ID() As String = Split(v1(2).ToString, ",")
            For i = 0 To UBound(Allpl_ID)
                AllpInhalte = AllpInhalte & Allpl_ID(i) & Chr(9) & "<delete>" & vbCrLf
            Next

            ' The file is written in UTF-16 (Encoding.Unicode) when Allpl_ExportFile ends in "x",
            ' as .objx does, and in the default encoding otherwise.
            Dim SendEncoding As System.Text.Encoding = System.Text.Encoding.Default
            If Strings.Right(Allpl_ExportFile, 1).ToLower = "x".ToLower Then
                SendEncoding = System.Text.Encoding.Unicode
            End If

            ' The second existence check means the file is written only after any leftover copy
            ' has been removed.
            If System.IO.File.Exists(XACFilename) Then System.IO.File.Delete(XACFilename)
            If System.IO.File.Exists(XACFilename) Then
                'da fehlt was - kein XML-Header .... anzeige
            Else
                'XAC-Datei schreiben .... 
                Using writer As New System.IO.StreamWriter(XACFilename, False, SendEncoding)
                    writer.Write(AllpInhalte)
                End Using
                If System.IO.File.Exists(XACFilename) Then
                    ' The written file is handed to SetAllplanValueString. Its return code is
                    ' stored, but the branch continues the same way whatever the code.
                    err = SetAllplanValueString(XACFilename, Allpl_ErrInfo)

                    ' With App_Debug set, the exchange file is kept after sending; otherwise it is
                    ' deleted.
                    If App_Debug = True AndAlso System.IO.File.Exists(XACFilename) Then
                        'nicht löschen .... 
                    Else
                        If System.IO.File.Exists(XACFilename) Then System.IO.File.Delete(XACFilename)
                    End If
                    FormFrei()
                    ' A single id selects the singular message text, and more ids select the
                    ' plural one. Both are followed by the same extra line.
                    If Allpl_ID.Count = 1 Then
                        MsgBox(SprachInfo(229, "", "", "", "", "", "", "") & vbCrLf & vbCrLf & SprachInfo(231, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Else
                        MsgBox(SprachInfo(230, "", "", "", "", "", "", "") & vbCrLf & vbCrLf & SprachInfo(231, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    End If
                End If
            End If
            FormFrei()

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("AllplanReload".ToLower) Then
            'Allplan Export-Datei
            v1 = Split(MySubMenu.Tag.ToString, "|")
            If v1(1).Trim.ToLower = "save".ToLower Then
                'schon frühzeitig mal fragen
                If Licence = LicType_Basic.LGserver Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatLG Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatserver Then
                    'nix
                ElseIf Ini_DEFINITION.WertLesen("shi-ol.de", "SaveFile", "", 1024) = "1" Then
                    'nix
                Else
                    ' Saving is refused unless the licence is LGserver, BIMatLG or BIMatserver, or
                    ' Ini_DEFINITION holds "1" for SaveFile.
                    MsgBox(SprachInfo(141, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If

                ' The copy gets the extension "objx" when the current export file ends in "x", and
                ' "obj" otherwise, so it keeps the format of its source.
                Dim tmp_fileExtensionObj As String = "obj"
                Dim tmp_fileExtensionObjMode As String = Ini_USER.WertLesen("Settings", "ObjExportPath", "", 1024)
                If LCase(Strings.Right(Allpl_ExportFile, 1)) = "x" Then tmp_fileExtensionObj = "objx"

                BrowseObj.Title = SprachInfo(180, "", "", "", "", "", "", "")
                BrowseObj.Filter = "syrora Attributeditor-" & SprachInfo(171, "", "", "", "", "", "", "") & " (*." & tmp_fileExtensionObj & ")|*." & tmp_fileExtensionObj
                BrowseObj.InitialDirectory = ""
                ' The last export folder from Ini_USER is used as the start folder only if it
                ' still exists.
                If System.IO.Directory.Exists(tmp_fileExtensionObjMode) Then BrowseObj.InitialDirectory = tmp_fileExtensionObjMode

                If BrowseObj.ShowDialog() = DialogResult.OK Then 'Datei wählen
                    Dim tmp_Rueckgabe As String = BrowseObj.FileName.Trim

                    ' The chosen name is normalised to name.PathID.extension. For example, with
                    ' PathID 42, both "plan.obj" and "plan.42.obj" become "plan.42.obj", because
                    ' first the extension and then ".42" are stripped before both are appended
                    ' again.
                    If LCase(Strings.Right(tmp_Rueckgabe, tmp_fileExtensionObj.Length + 1)) = "." & LCase(tmp_fileExtensionObj) Then
                        tmp_Rueckgabe = Strings.Left(tmp_Rueckgabe, tmp_Rueckgabe.Length - tmp_fileExtensionObj.Length - 1)
                    End If

                    If LCase(Strings.Right(tmp_Rueckgabe, Allpl_PathID.Length + 1)) = "." & LCase(Allpl_PathID) Then
                        tmp_Rueckgabe = Strings.Left(tmp_Rueckgabe, tmp_Rueckgabe.Length - Allpl_PathID.Length - 1)
                    End If
                    tmp_Rueckgabe &= "." & Allpl_PathID & "." & tmp_fileExtensionObj

                    ' Saving onto the current export file itself is skipped. The comparison
                    ' ignores case.
                    If LCase(tmp_Rueckgabe) = LCase(Allpl_ExportFile) Then
                        'mach kein Sinn
                        Exit Sub
                    Else
                        ' File.Copy overwrites an existing target file because its third argument
                        ' is True.
                        System.IO.File.Copy(Allpl_ExportFile, tmp_Rueckgabe, True)

                        If System.IO.File.Exists(tmp_Rueckgabe) Then

                            'Kontrolle ob alles sauber ist
                            Dim h_AllplFehl As String = ""
                            ' Every row of dt with a non-empty a7 adds a line to the copy: Chr(0),
                            ' the row's a1, a tab, the a7 text and CRLF. Nothing is added when no
                            ' row has an a7 value.
                            For i = 0 To dt.Rows.Count - 1
                                If Not IsNothing(dt.Rows(i).Item("a7")) AndAlso dt.Rows(i).Item("a7").ToString <> "" Then
                                    h_AllplFehl &= Chr(0) & dt.Rows(i).Item("a1").ToString & Chr(9) & dt.Rows(i).Item("a7").ToString & vbCrLf
                                End If
                            Next

                            If h_AllplFehl <> "" Then
                                ' The last argument of txt_WriteAll follows the same "x" suffix
                                ' test used for the encoding choice elsewhere in this handler.
                                If LCase(Strings.Right(Allpl_ExportFile, 1)) = "x" Then
                                    txt_WriteAll(tmp_Rueckgabe, h_AllplFehl, True, True)
                                Else
                                    txt_WriteAll(tmp_Rueckgabe, h_AllplFehl, True, False)
                                End If
                            End If

                            'Pfad speichern
                            Ini_USER.WertSchreiben("Settings", "ObjExportPath", System.IO.Path.GetDirectoryName(tmp_Rueckgabe))

                        Else
                            MsgBox(SprachInfo(180, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                        End If

                    End If

                    ' FileName is cleared after each use, so the next save dialog does not suggest
                    ' the previous target.
                    BrowseObj.FileName = ""
                End If

            ElseIf v1(1).Trim.ToLower = "delete".ToLower Then
                'Dateien löschen am Ende
                Dim h_Folder As String = System.IO.Path.GetDirectoryName(Allpl_ExportFile)
                ' The pattern is the export file's name without its last extension plus ".*". For
                ' "plan.42.obj" it is "plan.42.*", which matches the export file itself and every
                ' sibling file that shares that name.
                Dim h_Name As String = System.IO.Path.GetFileNameWithoutExtension(Allpl_ExportFile)
                Dim h_all As String = SprachInfo(613, "", "", "", "", "", "", "") & vbCrLf & h_Folder & "\" & h_Name & ".*"
                If MsgBox(h_all, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                    For Each Datei As String In System.IO.Directory.EnumerateFiles(h_Folder, h_Name & ".*")
                        Debug.Print("Löschen: " & Datei)
                        System.IO.File.Delete(Datei)
                    Next
                End If


            ElseIf v1(1).Trim.ToLower = "open".ToLower Then
                'obj-Datei anderes Projekt
                'schon frühzeitig mal fragen
                If Licence = LicType_Basic.LGserver Then
                    'nix
                ElseIf Licence = LicType_Basic.LGlocal Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatLG Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatserver Then
                    'nix
                Else
                    ' Opening another export file is allowed for LGserver, LGlocal, BIMatLG and
                    ' BIMatserver licences only. The SaveFile setting is not consulted here.
                    MsgBox(SprachInfo(141, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If

                ' The project id of the open model is compared as text with Allpl_PathID, so only
                ' files from the same project can be loaded.
                Dim Project_ID As Long = GetAllplanComPrjID()
                If CStr(Project_ID) <> Allpl_PathID Then
                    ' The Information style shows only an OK button, so the answer is never Yes:
                    ' the Else branch runs, and End stops the whole application.
                    If MsgBox(SprachInfo(182, "", "", "", "", "", "", "") & vbCrLf & SprachInfo(183, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        End
                    End If
                End If

                Dim tmp_Import_Path As String = Ini_USER.WertLesen("Settings", "ObjImportPath", "", 1024)
                If System.IO.Directory.Exists(tmp_Import_Path) Then BrowseExcel.InitialDirectory = tmp_Import_Path

                BrowseExcel.Title = SprachInfo(18, "", "", "", "", "", "", "") & " (" & SprachInfo(19, "", "", "", "", "", "", "") & ": " & Allpl_PathID & ")"
                BrowseExcel.Filter = "syrora Attributeditor-" & SprachInfo(171, "", "", "", "", "", "", "") & " (*." & Allpl_PathID & ".obj,*." & Allpl_PathID & ".objx)|*." & Allpl_PathID & ".obj;*." & Allpl_PathID & ".objx"
                If BrowseExcel.ShowDialog() = DialogResult.OK Then 'Datei wählen

                    Dim dateiname As String = BrowseExcel.FileName.Trim
                    ' GetFileNameWithoutExtension drops only the last extension, so "plan.42.objx"
                    ' yields "plan.42", which must end in "." plus Allpl_PathID.
                    Dim dateiname_new As String = System.IO.Path.GetFileNameWithoutExtension(dateiname)
                    'Prüfung ob Namensendung OK
                    If LCase(Strings.Right(dateiname_new, Allpl_PathID.Length + 1)) <> "." & LCase(Allpl_PathID) Then
                        MsgBox(SprachInfo(99, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                        Exit Sub
                    End If

                    ' The import folder is remembered in Ini_USER as soon as a valid file has been
                    ' picked, even if the user then declines the reload.
                    Ini_USER.WertSchreiben("Settings", "ObjImportPath", System.IO.Path.GetDirectoryName(BrowseExcel.FileName.Trim))

                    Dim Antwort As MsgBoxResult
                    Antwort = MsgBox("Allplan " & App_Version & ": " & SprachInfo(184, "", "", "", "", "", "", "") & vbCrLf & vbCrLf & SprachInfo(171, "", "", "", "", "", "", "") & ":" & vbCrLf & BrowseExcel.FileName.Trim, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    If Antwort = MsgBoxResult.Yes Then
                        ' Allpl_ExportFile is switched and Allpl_ExportFileAdd cleared before
                        ' ButAllplanReload, so the reload reads the new file.
                        Allpl_ExportFile = BrowseExcel.FileName.Trim
                        Allpl_ExportFileAdd = ""
                        ButAllplanReload()
                        ' The follow-up step AVAtoDo(4) is queued and run only when both AVAprj
                        ' and AVAlv are set.
                        If AVAprj <> "" AndAlso AVAlv <> "" Then
                            AVAtoDo(4) = True
                            AVAtoDoAktion()
                        End If
                        Exit Sub
                    End If
                End If

            Else
                'ADD
                'schon frühzeitig mal fragen
                If Licence = LicType_Basic.LGserver Then
                    'nix
                ElseIf Licence = LicType_Basic.LGlocal Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatLG Then
                    'nix
                ElseIf Licence = LicType_Basic.BIMatserver Then
                    'nix
                Else
                    ' Adding files uses the same licence list as opening a file.
                    MsgBox(SprachInfo(141, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If

                Dim tmp_Import_Path As String = Ini_USER.WertLesen("Settings", "ObjImportPath", "", 1024)
                If System.IO.Directory.Exists(tmp_Import_Path) Then BrowseExcel.InitialDirectory = tmp_Import_Path

                BrowseExcel.Title = SprachInfo(199, "", "", "", "", "", "", "") & " (" & SprachInfo(19, "", "", "", "", "", "", "") & ": " & Allpl_PathID & ")"
                BrowseExcel.Filter = "syrora Attributeditor-" & SprachInfo(171, "", "", "", "", "", "", "") & " (*." & Allpl_PathID & ".obj,*." & Allpl_PathID & ".objx)|*." & Allpl_PathID & ".obj;*." & Allpl_PathID & ".objx"
                ' Multi-select is switched on only for this dialog and switched off again at the
                ' end of the branch.
                BrowseExcel.Multiselect = True
                If BrowseExcel.ShowDialog() = DialogResult.OK Then 'Datei wählen
                    'Sicherheitscheck
                    Dim MyText As String = vbCrLf
                    ' Every chosen name is checked before anything is imported, so one file with
                    ' the wrong project suffix cancels the whole batch.
                    For i = 0 To BrowseExcel.FileNames.Count - 1
                        Dim dateiname As String = BrowseExcel.FileNames(i).Trim
                        Dim dateiname_new As String = System.IO.Path.GetFileNameWithoutExtension(dateiname)
                        'Prüfung ob Namensendung OK
                        If LCase(Strings.Right(dateiname_new, Allpl_PathID.Length + 1)) <> "." & LCase(Allpl_PathID) Then
                            MsgBox(SprachInfo(201, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                            Exit Sub
                        Else
                            ' The confirmation list shows each name without the project suffix.
                            ' "plan.42" (length 7) with PathID "42" keeps Left(7 - 2 - 1) =
                            ' "plan".
                            MyText &= Strings.Left(dateiname_new, dateiname_new.Length - Allpl_PathID.Length - 1) & vbCrLf
                        End If
                    Next

                    Ini_USER.WertSchreiben("Settings", "ObjImportPath", System.IO.Path.GetDirectoryName(BrowseExcel.FileName.Trim))
                    If MsgBox("Allplan " & App_Version & vbCrLf & vbCrLf & SprachInfo(200, "", "", "", "", "", "", "") & MyText, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                        For i = 0 To BrowseExcel.FileNames.Count - 1
                            Dim dateiname As String = BrowseExcel.FileNames(i).Trim
                            Dim dateiname_new As String = System.IO.Path.GetFileNameWithoutExtension(dateiname)
                            dateiname_new = Strings.Left(dateiname_new, dateiname_new.Length - Allpl_PathID.Length - 1)

                            ' Allpl_ExportFileAdd holds each file while AllplanExportDateiAdd
                            ' processes it, and is emptied after the last one.
                            Allpl_ExportFileAdd = BrowseExcel.FileNames(i).Trim
                            AllplanExportDateiAdd(Info, Allpl_ExportFileAdd, dateiname_new)
                        Next
                        Allpl_ExportFileAdd = ""

                        If AVAprj <> "" AndAlso AVAlv <> "" Then
                            AVAtoDo(4) = True
                            AVAtoDoAktion()
                        End If
                    End If
                End If
                BrowseExcel.Multiselect = False
            End If


        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("CellCopy".ToLower) Then
            'Aus Allplan eingelese Werte in Zellen eintragen
            On Error Resume Next
            ' The Tag has the form CellCopy|source row|source column|target column|comma-separated
            ' ids. The value in the source cell is copied into the target column of every dt row
            ' whose a1 matches one of the ids.
            v1 = Split(MySubMenu.Tag.ToString, "|")
            v2 = Split(MySubMenu.Tag.ToString, "|")
            Dim Tmp_Senden As String = v2(0)
            Dim Tag_RowIndex As Integer = CInt(v2(1))
            Dim Tag_ColIndex_Copy As Integer = CInt(v2(2))
            Dim Tag_ColIndex As Integer = CInt(v2(3))
            ' The target column's name is what EditStringCheck receives whenever a row of dt
            ' actually changes.
            Dim Tag_ColName As String = DatagridViewAuswertung.Columns(Tag_ColIndex).Name
            Dim Tag_LinienID() As String = Split(v2(4), ",")
            ' Grid layout is suspended and the form locked while rows change, and both are undone
            ' at the end of the branch.
            einlesen = True
            FormSperren(SprachInfo(233, "", "", "", "", "", "", "") & " ...", Nothing, False, False)
            DatagridViewAuswertung.SuspendLayout()

            For i = 0 To UBound(Tag_LinienID)
                ' Single quotes in an id are doubled so the id can sit inside a quoted filter
                ' expression. An id that matches no row adds nothing.
                Dim dr As DataRow() = dt.Select("[a1]='" & Tag_LinienID(i).Replace("'", "''") & "'")
                For Each row In dr

                    ' The target column's Tag names a data type, and that type decides how old and
                    ' new values are compared.
                    Select Case DatagridViewAuswertung.Columns(Tag_ColIndex).Tag.ToString
                        Case "Int32", "Int64", "Integer", "Long"
                            ' Whole numbers are compared after CInt on both sides, so the stored
                            ' value and a0 change only when the rounded numbers differ.
                            If CInt(row.Item(Tag_ColIndex)) <> CInt(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) Then
                                row.Item(Tag_ColIndex) = CInt(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value)
                                ' Each change also updates a0 through EditStringCheck with the
                                ' column name; unchanged values leave a0 alone.
                                row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                            Else
                                'nix geschiet 
                            End If
                        ' Decimal types are compared as Double values, by the same rule as whole
                        ' numbers.
                        Case "Double", "Decimal"
                            If CDbl(row.Item(Tag_ColIndex)) <> CDbl(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) Then
                                row.Item(Tag_ColIndex) = CDbl(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value)
                                row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                            Else
                                'nix geschiet 
                            End If
                        Case "String", "Text", "Memo", "Hyperlink"
                            ' Text rules: old and new both empty changes nothing; only the new
                            ' value set fills the cell; only the old value set empties it; two
                            ' different values take the new one. Each change also updates a0.
                            If IsNothing(row.Item(Tag_ColIndex)) OrElse IsDBNull(row.Item(Tag_ColIndex)) OrElse row.Item(Tag_ColIndex).ToString.Trim = "" Then
                                'kein vorhandener Wert - eingelesenen Wert überprüfen
                                If IsNothing(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse IsDBNull(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString.Trim = "" Then
                                    'völig sinnlos
                                Else
                                    row.Item(Tag_ColIndex) = DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                End If
                            Else
                                'vorhandene Wert überprüfen
                                If IsNothing(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse IsDBNull(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString.Trim = "" Then
                                    'löschen 
                                    row.Item(Tag_ColIndex) = ""
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                ElseIf row.Item(Tag_ColIndex).ToString <> DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString Then
                                    'Wert ändern falls nötig
                                    row.Item(Tag_ColIndex) = DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                End If
                            End If

                        Case Else '(also Datum und so spaß mit arabischen Datum)
                            ' Other types are treated as dates. Both sides are parsed with IsDate
                            ' and CDate and held as strings, so two spellings of the same day
                            ' become the same text and count as equal.
                            Dim tmp_Value_new As String = Nothing
                            Dim tmp_Value_old As String = Nothing

                            If IsNothing(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse _
                                    IsDBNull(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value) OrElse _
                                    DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString.TrimEnd = "" Then
                                'nix
                            ElseIf IsDate(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString.TrimEnd) Then
                                'Eigenes Datumsformat
                                tmp_Value_new = CDate(DatagridViewAuswertung.Item(Tag_ColIndex_Copy, Tag_RowIndex).Value.ToString.TrimEnd)
                            End If

                            ' The old value is read by the column's DataPropertyName, while the
                            ' numeric and text branches address the row by the grid column index.
                            If IsNothing(row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName)) OrElse _
                            IsDBNull(row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName)) Then
                                'nix
                            ElseIf IsDate(row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName)) Then
                                'Eigenes Datumsformat
                                tmp_Value_old = CDate(row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName))
                            End If

                            ' Date rules: no old and no new value changes nothing; a new value
                            ' alone is written; an old value with no usable new value empties the
                            ' cell; two different values take the new one.
                            If IsNothing(tmp_Value_old) Then
                                'keine Daten in der Datenbank
                                If IsNothing(tmp_Value_new) Then
                                    'neue keine Daten>nix
                                Else
                                    'neue kein Daten > neu einsetzen
                                    row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName) = tmp_Value_new
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                End If
                            Else
                                If IsNothing(tmp_Value_new) Then
                                    'nicht vergleichbar (einlesen) 
                                    row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName) = ""
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                ElseIf tmp_Value_new <> tmp_Value_old Then
                                    'Zell Änderung
                                    row.Item(DatagridViewAuswertung.Columns(Tag_ColIndex).DataPropertyName) = tmp_Value_new
                                    row.Item("a0") = EditStringCheck(row.Item("a0").ToString, Tag_ColName)
                                End If
                            End If

                    End Select

                Next
            Next

            ' Layout resumes and the footer is recalculated once, after all rows are processed,
            ' not once per row.
            DatagridViewAuswertung.ResumeLayout()
            FussRechnen(-1)
            einlesen = False

            FormFrei()


        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("CellDelete".ToLower) Then
            Exit Sub


        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("Fav|".ToLower) Then
            On Error Resume Next

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("ClearCells|".ToLower) Then
            On Error Resume Next
            'Allplan ausgewählte Inhalte löschen
            v1 = Split(MySubMenu.Tag.ToString, "|")
            ' The Tag has the form ClearCells|comma-separated column indices. Each listed column
            ' is sent separately, with its own exchange file and its own send call.
            v2 = Split(v1(1), ",")
            Dim err As Integer = 0
            Dim XACFilename As String = Folder_Temp & "\allpl.xac"
            If System.IO.File.Exists(XACFilename) Then System.IO.File.Delete(XACFilename)
            Dim allplXAC_Writen As Integer = 0

            ' The selection is reset once before all columns, with the same return-code handling
            ' as AllplanClear.
            err = SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197, "", "", "", "", "", "", ""), SprachInfo(198, "", "", "", "", "", "", ""))
            If err = -2 Then
                'kein Model offen
            ElseIf err = 1 Then
                'SetAllplanSelect OK
            Else
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(191, "", "", "", "", "", "", "") & vbCrLf & SprachInfo(192, "", "", "", "", "", "", "") & vbCrLf & Allpl_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If


            FormSperren(SprachInfo(193, "", "", "", "", "", "", "") & " ...", But_AllplanSenden, True, True)

            With DatagridViewAuswertung
                ' For each column k, the delete lines come from the selected cells in that column,
                ' using the a1 value of each cell's row. A column with no selected cells still
                ' sends a header line.
                For Each k In v2
                    Dim AllpInhalte As String = AllplKey_Allright_Bauteil_ID & Chr(9) & .Columns(CInt(k)).HeaderText & vbCrLf
                    Dim AllpInhalteName As String = ""
                    For i = 0 To DatagridViewAuswertung.SelectedCells.Count - 1
                        If DatagridViewAuswertung.SelectedCells(i).ColumnIndex = CInt(k) Then
                            Dim allpid As String = .Item("a1", DatagridViewAuswertung.SelectedCells(i).RowIndex).Value.ToString
                            AllpInhalte = AllpInhalte & allpid & Chr(9) & "<delete>" & vbCrLf
                            If AllpInhalteName = "" Then
                                AllpInhalteName = allpid
                            Else
                                AllpInhalteName = AllpInhalteName & "," & allpid
                            End If
                        End If
                    Next

                    ' The encoding is chosen by the same "x" suffix rule as in AllplanClear.
                    Dim SendEncoding As System.Text.Encoding = System.Text.Encoding.Default
                    If Strings.Right(Allpl_ExportFile, 1).ToLower = "x".ToLower Then
                        SendEncoding = System.Text.Encoding.Unicode
                    End If

                    ' Any file from the previous column is deleted before this column's file is
                    ' written.
                    If System.IO.File.Exists(XACFilename) Then System.IO.File.Delete(XACFilename)
                    If System.IO.File.Exists(XACFilename) Then
                        'da fehlt was - kein XML-Header .... anzeige
                    Else
                        'XAC-Datei schreiben .... 
                        Using writer As New System.IO.StreamWriter(XACFilename, False, SendEncoding)
                            writer.Write(AllpInhalte)
                        End Using
                        If System.IO.File.Exists(XACFilename) Then
                            err = SetAllplanValueString(XACFilename, Allpl_ErrInfo)
                            ' Only a return code of 1 marks the rows as changed.
                            If err = 1 Then
                                Dim v4() As String = Split(AllpInhalteName, ",")
                                For i = 0 To UBound(v4)
                                    If v4(i).Trim <> "" Then
                                        Dim dr As DataRow() = dt.Select("a1 = '" & v4(i).Trim.Replace("'", "''") & "'")
                                        ' A row is marked only when exactly one row of dt has that
                                        ' a1 value. No match or several matches leave a0
                                        ' unchanged.
                                        If dr.Length = 1 Then
                                            Dim drNew As DataRow = dr(0)
                                            ' Cleared cells pass the column name wrapped in
                                            ' dashes, "-name-", to EditStringCheck, while restored
                                            ' cells and copied values pass the plain name.
                                            drNew("a0") = EditStringCheck(drNew("a0").ToString, "-" & DatagridViewAuswertung.Columns(CInt(k)).Name & "-")
                                            allplXAC_Writen += 1
                                        End If
                                    End If
                                Next
                            Else
                                Debug.Print("Error AVAImport")
                            End If

                        End If
                    End If

                Next
            End With
            FormFrei()

        ElseIf MySubMenu.Tag.ToString.ToLower.StartsWith("RestoreCells|".ToLower) Then
            On Error Resume Next
            'Allplan ausgewählte Inhalte wiederherstellen
            v1 = Split(MySubMenu.Tag.ToString, "|")

            With DatagridViewAuswertung
                For i = 0 To DatagridViewAuswertung.SelectedCells.Count - 1
                    ' For each selected cell, the row's a1 value locates the matching row in dt.
                    ' Several selected cells in one row each update a0 once, each with their own
                    ' column.
                    Dim Allpl_ID As String = .Item("a1", DatagridViewAuswertung.SelectedCells(i).RowIndex).Value.ToString
                    Dim dr As DataRow() = dt.Select("a1 = '" & Allpl_ID.Replace("'", "''") & "'")
                    If dr.Length = 1 Then
                        Dim drNew As DataRow = dr(0)
                        ' Only a0 changes here, through EditStringCheck with the plain column
                        ' name. The cell values themselves are not touched.
                        drNew("a0") = EditStringCheck(drNew("a0").ToString, DatagridViewAuswertung.Columns.Item(DatagridViewAuswertung.SelectedCells(i).ColumnIndex).Name)
                    End If
                Next
            End With

        Else
            'syroraMain_ContextMenuStrip
        End If
    End Sub

#End Region

End Class
