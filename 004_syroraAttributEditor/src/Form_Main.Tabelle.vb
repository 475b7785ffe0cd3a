Imports System.IO

' The attribute table's own controls: the menus of the table, the filter row and
' the footer (filter by a cell's value, the filter dialog, saved and multi filters, the special
' columns, the footer mode), the filter row and footer kept in step with the table, the search
' boxes, the header buttons of the column lists, the column lists, the object selector, the
' outlines (Gliederungen, GliederSelect, GliederTree) and the favourites menu.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private SuchStart As Integer = 0
    Private xSuchStart As Integer = 0
    Private TreeSuchStart As Integer = 0
    Private SelNode_Gliederungen As TreeNode
    Private SortID As String = ""

#Region "Tabelle: Menüs"

    ' A right click on a cell of the table offers to filter by its value (alone, or added to the
    ' filters set) and to clear the column's filter; on a column header it offers the filter
    ' dialog, the saved filters and the special columns. A left press on a row header makes its
    ' row the current one, as on .NET (Mono's grid only selects it; a drag goes on from it).
    Private Sub DatagridViewAuswertung_MouseDown(sender As Object, e As MouseEventArgs) Handles DatagridViewAuswertung.MouseDown
        If e.Button = MouseButtons.Left Then SortID = aktRowID
        Dim Treffer As DataGridView.HitTestInfo = DatagridViewAuswertung.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Left AndAlso Treffer.Type = DataGridViewHitTestType.RowHeader AndAlso Control.ModifierKeys = Keys.None AndAlso Treffer.RowIndex <> DatagridViewAuswertung.CurrentCellAddress.Y Then
            ' The current column stays unless Mono's grid would scroll sideways to it: it lies before
            ' the first column shown, or more columns on (by position) than are wholly shown. Then
            ' the first column shown takes its place, so the table keeps its sideways position.
            Dim Erste As Integer = DatagridViewAuswertung.HitTest(DatagridViewAuswertung.RowHeadersWidth + 1, e.Y).ColumnIndex
            Dim Spalte As Integer = DatagridViewAuswertung.CurrentCellAddress.X
            Dim Abstand As Integer = If(Spalte < 0 OrElse Erste < 0, -1, DatagridViewAuswertung.Columns(Spalte).DisplayIndex - DatagridViewAuswertung.Columns(Erste).DisplayIndex)
            If Abstand < 0 OrElse Abstand >= DatagridViewAuswertung.DisplayedColumnCount(False) Then Spalte = Erste
            If Spalte >= 0 Then DatagridViewAuswertung.CurrentCell = DatagridViewAuswertung(Spalte, Treffer.RowIndex)
        End If
        If e.Button <> MouseButtons.Right Then Exit Sub
        If Treffer.ColumnIndex < 0 Then Exit Sub
        If Treffer.Type = DataGridViewHitTestType.Cell Then
            ' A click into the selected cells keeps them selected for the cell entries below.
            If Not DatagridViewAuswertung.Rows(Treffer.RowIndex).Selected AndAlso Not DatagridViewAuswertung(Treffer.ColumnIndex, Treffer.RowIndex).Selected Then
                DatagridViewAuswertung.ClearSelection()
                DatagridViewAuswertung.CurrentCell = DatagridViewAuswertung(Treffer.ColumnIndex, Treffer.RowIndex)
                DatagridViewAuswertung.Rows(Treffer.RowIndex).Selected = True
            End If
            ZellMenue(Treffer.RowIndex, Treffer.ColumnIndex)
            ' Mono's grid selects the clicked cell alone after this event, whatever the button: the
            ' selection the menu was built for is given back after it, as Windows keeps it.
            Dim Zellen As DataGridViewCell() = DatagridViewAuswertung.SelectedCells.Cast(Of DataGridViewCell).ToArray
            Dim Zeilen As DataGridViewRow() = DatagridViewAuswertung.SelectedRows.Cast(Of DataGridViewRow).ToArray
            BeginInvoke(Sub()
                            For Each Zelle In Zellen : Zelle.Selected = True : Next
                            For Each Zeile In Zeilen : Zeile.Selected = True : Next
                        End Sub)
        ElseIf Treffer.Type = DataGridViewHitTestType.ColumnHeader Then
            KopfMenue(Treffer.ColumnIndex)
            ' Mono's grid sorts the column on the click of any button, which loses the selected rows
            ' the menu is for: the column is not sorted by this click (MouseUp gives its sorting back).
            DatagridViewAuswertung.Columns(Treffer.ColumnIndex).SortMode = DataGridViewColumnSortMode.Programmatic
        Else
            Exit Sub
        End If
        SubMenu.Show(DatagridViewAuswertung, e.Location)
    End Sub

    Private Sub ZellMenue(nRow As Integer, nCol As Integer)
        SubMenu.Items.Clear()
        MenueEintrag(SprachInfo("FilterValue"), "FilterMenu|addNormal|" & nRow & "|" & nCol)
        MenueEintrag(SprachInfo("FilterValueAdd"), "FilterMenu|addNormalx|" & nRow & "|" & nCol)
        SubMenu.Items.Add("-")
        MenueEintrag(SprachInfo("FilterDelete"), "DialogFilter|delete|" & nCol).Enabled = FilterEintrag(nCol) <> ""
        ZellMenueAllplan(nRow, nCol)
    End Sub

    ' Cells selected (not whole rows) in columns whose values Allplan takes: delete their values in
    ' Allplan (ClearCells) or mark them to be sent again (RestoreCells, which marks every selected
    ' cell, so only when no other column's cell is selected). A cell of a parent's value
    ' column (RefCol, ParentCode & attribute, read from the parent element): take its value into the
    ' attribute's own column of the selected rows (CellCopy).
    Private Sub ZellMenueAllplan(nRow As Integer, nCol As Integer)
        Dim Spalten As New List(Of Integer), IDs As New List(Of String), Andere As Boolean = False
        For Each Zelle As DataGridViewCell In DatagridViewAuswertung.SelectedCells
            Dim ID As String = If(DatagridViewAuswertung.Item("a1", Zelle.RowIndex).Value, "").ToString
            If ID <> "" AndAlso Not IDs.Contains(ID) Then IDs.Add(ID)
            If DatagridViewAuswertung.SelectedRows.Count > 0 OrElse Spalten.Contains(Zelle.ColumnIndex) OrElse Not Zelle.OwningColumn.Visible Then Continue For
            If SpalteBearbeitbar(Zelle.ColumnIndex) AndAlso Zelle.OwningColumn.Name <> ColLayerShort Then Spalten.Add(Zelle.ColumnIndex) Else Andere = True
        Next
        If Spalten.Count > 0 Then
            SubMenu.Items.Add("-")
            MenueEintrag(SprachInfo("ClearCells"), "ClearCells|" & String.Join(",", Spalten)).Image = My.Resources.Res_Images.AllplanDelete
            MenueEintrag(SprachInfo("RestoreCells"), "RestoreCells|" & String.Join(",", Spalten)).Enabled = Not Andere
        End If

        Dim Kopf As String = DatagridViewAuswertung.Columns(nCol).HeaderText
        If InStr("|" & RefCol & "|", "|" & DatagridViewAuswertung.Columns(nCol).Name & "|") = 0 OrElse Not Kopf.StartsWith(ParentCode) Then Exit Sub
        For Each Ziel As DataGridViewColumn In DatagridViewAuswertung.Columns
            If Ziel.HeaderText <> Kopf.Substring(ParentCode.Length) OrElse Not SpalteBearbeitbar(Ziel.Index) Then Continue For
            SubMenu.Items.Add("-")
            MenueEintrag(SprachInfo("CellCopy", "", Ziel.HeaderText), "CellCopy|" & nRow & "|" & nCol & "|" & Ziel.Index & "|" & String.Join(",", IDs))
            Exit For
        Next
    End Sub

    Private Sub KopfMenue(nCol As Integer)
        SubMenu.Items.Clear()
        MenueEintrag(SprachInfo("FilterAll"), "DialogFilter|all|" & nCol)
        MenueEintrag(SprachInfo("FilterShown"), "DialogFilter|filter|" & nCol)
        MenueEintrag(SprachInfo("FilterSaved"), "DialogFilter|show|" & nCol)
        Dim Typ As String = If(DataGridViewFilter.Columns(nCol).Tag, "").ToString
        If Typ = "Int32" OrElse Typ = "Decimal" Then
            MenueEintrag("= 0", "DialogFilter|=0|" & nCol)
            MenueEintrag("> 0", "DialogFilter|>0|" & nCol)
        End If
        SubMenu.Items.Add("-")
        MenueEintrag(SprachInfo("FilterSave"), "DialogFilter|save|" & nCol).Enabled = FilterEintrag(nCol) <> ""
        MenueEintrag(SprachInfo("FilterDelete"), "DialogFilter|delete|" & nCol).Enabled = FilterEintrag(nCol) <> ""
        SubMenu.Items.Add("-")
        MenueEintrag(AutoFillName, "DialogFilter|autofill|" & nCol)
        MenueEintrag(MultieditName, "DialogFilter|multiedit|" & nCol)
        SubMenu.Items.Add("-")
        For Each Sonder As String() In {({"I", "a1"}), ({"P", "a2"}), ({"S", "a7"}), ({"R", "a5"}), ({"W", "a6"})}
            If Not DatagridViewAuswertung.Columns.Contains(Sonder(1)) Then Continue For
            Dim Eintrag As ToolStripMenuItem = MenueEintrag(Sonder(0) & ": " & DatagridViewAuswertung.Columns(Sonder(1)).HeaderText, "Sonderspalte|" & Sonder(0))
            Eintrag.Checked = DatagridViewAuswertung.Columns(Sonder(1)).Visible
        Next
    End Sub

    Private Function MenueEintrag(nText As String, nTag As String) As ToolStripMenuItem
        Dim Eintrag As New ToolStripMenuItem(nText, Nothing, AddressOf SubMenu_Click)
        Eintrag.Tag = nTag
        SubMenu.Items.Add(Eintrag)
        Return Eintrag
    End Function

    Private Function FilterEintrag(nCol As Integer) As String
        If DataGridViewFilter.Rows.Count = 0 OrElse nCol >= DataGridViewFilter.Columns.Count Then Return ""
        Return If(DataGridViewFilter(nCol, 0).Value, "").ToString.Trim
    End Function

    ' The global filter button: the saved multi filters, saving the filters set as a new one, and
    ' the filters of the mapping list.
    Private Sub FilterGlob_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterGlob.MouseDown
        Fokus.Focus()
        SubMenu.Items.Clear()
        Dim Spalte As Integer = Math.Max(0, If(DatagridViewAuswertung.CurrentCell Is Nothing, 0, DatagridViewAuswertung.CurrentCell.ColumnIndex))
        MenueEintrag(SprachInfo("FilterMulti"), "DialogFilter|Globall|" & Spalte)
        MenueEintrag(SprachInfo("FilterMultiSave"), "DialogFilter|Globsave|" & Spalte).Enabled = FilterSym.Tag.ToString = "true"
        If FilterList.Nodes.Count > 0 Then MenueEintrag(SprachInfo("FilterMapping"), "DialogFilter|Globmapping|" & Spalte)
        SubMenu.Show(FilterGlob, e.Location)
    End Sub

    ' The filter symbol shows whether a filter is set; a click clears the filter row and the
    ' global filter (the object selector's choice stays).
    Private Sub FilterSym_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterSym.MouseDown
        Fokus.Focus()
        If FilterSym.Tag.ToString <> "true" Then Exit Sub
        einlesen = True
        For i As Integer = 0 To DataGridViewFilter.Columns.Count - 1
            DataGridViewFilter(i, 0).Value = ""
        Next
        einlesen = False
        sWhere = ""
        Filtern(aktRowID, False, False)
    End Sub

    ' The footer symbol chooses the footer's mode: sum, average, minimum or maximum.
    Private Sub FussSym_MouseDown(sender As Object, e As MouseEventArgs) Handles FussSym.MouseDown
        Fokus.Focus()
        SubMenu.Items.Clear()
        For Each Art As String In {"SUM", "AVG", "MIN", "MAX"}
            MenueEintrag(SprachInfo("Footer" & Art), "FUSS|" & Art).Checked = (FussSym.Tag.ToString = Art)
        Next
        SubMenu.Show(FussSym, e.Location)
    End Sub

#End Region

#Region "Tabelle: Filterzeile, Fuss, Blättern"

    ' An entry in the filter row filters the table at once.
    Private Sub DataGridViewFilter_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewFilter.CellValueChanged
        If einlesen OrElse e.RowIndex < 0 Then Exit Sub
        Filtern(aktRowID, False, False)
    End Sub

    ' A column with a filter entry is shown in yellow in the filter row.
    Private Sub DataGridViewFilter_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridViewFilter.CellPainting
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If If(e.Value, "").ToString.Trim <> "" Then e.CellStyle.BackColor = Color.LightYellow
    End Sub

    ' The footer is shown bold, in the colour of the table's headers.
    Private Sub DataGridViewFuss_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridViewFuss.CellPainting
        If e.RowIndex < 0 Then Exit Sub
        e.CellStyle.BackColor = DatagridViewAuswertung.ColumnHeadersDefaultCellStyle.BackColor
        e.CellStyle.Font = New Font(DataGridViewFuss.Font, FontStyle.Bold)
    End Sub

    ' A cell whose value was changed in the editor (its column is marked in the row's edit marks,
    ' a0) is shown in yellow, in the table and in the SUB grid.
    Private Sub DatagridViewAuswertung_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DatagridViewAuswertung.CellPainting, DatagridViewSUB.CellPainting
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim Raster As DataGridView = CType(sender, DataGridView)
        Dim Zeile As DataRowView = TryCast(Raster.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If Zeile Is Nothing OrElse Not Zeile.Row.Table.Columns.Contains("a0") Then Exit Sub
        Dim Marken As String = Zeile("a0").ToString
        If Marken.Length > 1 AndAlso InStr(Marken, "," & Raster.Columns(e.ColumnIndex).Name & ",", CompareMethod.Text) > 0 Then
            e.CellStyle.BackColor = Color.LightYellow
        End If
    End Sub

    ' The filter row, the footer and the SUB grid scroll sideways with the table.
    Private Sub DatagridViewAuswertung_Scroll(sender As Object, e As ScrollEventArgs) Handles DatagridViewAuswertung.Scroll, DataGridViewFilter.Scroll
        If e.ScrollOrientation <> ScrollOrientation.HorizontalScroll Then Exit Sub
        For Each Raster As DataGridView In {DatagridViewAuswertung, DataGridViewFilter, DataGridViewFuss, DatagridViewSUB}
            If Raster IsNot sender Then SeitlichAusrichten(CType(sender, DataGridView), Raster)
        Next
    End Sub

    ' Raster takes Quelle's sideways position.
    Private Sub SeitlichAusrichten(Quelle As DataGridView, Raster As DataGridView)
        If Raster.HorizontalScrollingOffset <> Quelle.HorizontalScrollingOffset Then Raster.HorizontalScrollingOffset = Quelle.HorizontalScrollingOffset
        If ErsteSpalteMono IsNot Nothing Then ErsteSpalteMono.SetValue(Raster, ErsteSpalteMono.GetValue(Quelle)) : Raster.Invalidate()
    End Sub

    ' Mono's grid draws and hit-tests from a first column of its own (first_col_index), which
    ' neither HorizontalScrollingOffset nor FirstDisplayedScrollingColumnIndex moves; .NET has none.
    Private Shared ReadOnly ErsteSpalteMono As Reflection.FieldInfo = GetType(DataGridView).GetField("first_col_index", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ' The row entered becomes the current one: the SUB grid shows its sub elements.
    Private Sub DatagridViewAuswertung_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DatagridViewAuswertung.RowEnter
        If einlesen OrElse e.RowIndex < 0 OrElse e.RowIndex >= DatagridViewAuswertung.Rows.Count Then Exit Sub
        aktRowID = If(DatagridViewAuswertung.Rows(e.RowIndex).Cells("a1").Value, "").ToString
        If dvSUB IsNot Nothing Then dvSUB.RowFilter = "a2 = '" & aktRowID.Replace("'", "''") & "'"
        ' A new RowFilter puts Mono's SUB grid back to its first column.
        SeitlichAusrichten(DatagridViewAuswertung, DatagridViewSUB)
        If MengeRevit.Visible Then A_TAB_ToDo("A_TAB2")
    End Sub

    ' The count of the rows shown names the rows selected when there are several.
    Private Sub DatagridViewAuswertung_SelectionChanged(sender As Object, e As EventArgs) Handles DatagridViewAuswertung.SelectionChanged
        If einlesen OrElse dt Is Nothing Then Exit Sub
        Dim Markiert As Integer = DatagridViewAuswertung.SelectedRows.Count
        GesamtAnz.Text = If(Markiert > 1, Markiert & " | ", "") & DatagridViewAuswertung.Rows.Count & " / " & dt.Rows.Count
    End Sub

    ' A click on a column header sorts the table (the grid sorts its view); the sort is kept as
    ' the table's sort and the element current at the mouse press (SortID; the sort has moved
    ' the current row onto another one) is shown again. After a right click the column held by
    ' the header's menu (MouseDown) sorts again. A click into the current row or on its header shows
    ' its sub elements when another row's, or none (after the start or a reload), are shown: Mono's
    ' grid makes no RowEnter for the row that is current already.
    Private Sub DatagridViewAuswertung_MouseUp(sender As Object, e As MouseEventArgs) Handles DatagridViewAuswertung.MouseUp
        If e.Button = MouseButtons.Right Then
            For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
                If Spalte.SortMode = DataGridViewColumnSortMode.Programmatic Then Spalte.SortMode = DataGridViewColumnSortMode.Automatic
            Next
        End If
        If e.Button <> MouseButtons.Left OrElse dvGRID Is Nothing Then Exit Sub
        Dim Treffer As DataGridView.HitTestInfo = DatagridViewAuswertung.HitTest(e.X, e.Y)
        Dim Aktuell As DataGridViewRow = DatagridViewAuswertung.CurrentRow
        If (Treffer.Type = DataGridViewHitTestType.Cell OrElse Treffer.Type = DataGridViewHitTestType.RowHeader) AndAlso Aktuell IsNot Nothing AndAlso If(Aktuell.Cells("a1").Value, "").ToString <> aktRowID Then DatagridViewAuswertung_RowEnter(sender, New DataGridViewCellEventArgs(-1, Aktuell.Index))
        If Treffer.Type <> DataGridViewHitTestType.ColumnHeader Then Exit Sub
        Dim Sortierung As String = SortSpalten(dvGRID.Sort)
        If Sortierung = If(SortString, "") Then Exit Sub
        SortString = Sortierung
        aktRowID = SortID
        GridRowChange(-1)
    End Sub

    ' The view's sort in the form SortString's readers (#SortCounterAll#, MultiEdit's sort row,
    ' Sort_Auswahl) take: column names with their direction, no brackets; "[b21]" gives "b21 ASC".
    Private Shared Function SortSpalten(ByVal nSort As String) As String
        Dim Teile() As String = Split(Replace(Replace(nSort, "[", ""), "]", ""), ",")
        For i As Integer = 0 To UBound(Teile)
            Teile(i) = Teile(i).Trim
            If Teile(i) <> "" AndAlso Not Teile(i).ToUpper.EndsWith(" DESC") AndAlso Not Teile(i).ToUpper.EndsWith(" ASC") Then Teile(i) &= " ASC"
        Next
        Return Join(Teile, ",")
    End Function

    ' Ctrl+F goes to the table's search box, F3 finds its text again.
    Private Sub DatagridViewAuswertung_KeyDown(sender As Object, e As KeyEventArgs) Handles DatagridViewAuswertung.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.F Then
            Suche.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.F3 Then
            TabelleSuchen(Suche.Text)
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Suche"

    ' Suche: Enter shows the next row (after the last one found) with a cell containing the text.
    Private Sub Suche_TextChanged(sender As Object, e As EventArgs) Handles Suche.TextChanged
        SuchStart = 0
    End Sub

    Private Sub Suche_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Suche.KeyPress
        If e.KeyChar <> Chr(13) Then Exit Sub
        e.Handled = True
        TabelleSuchen(Suche.Text)
    End Sub

    ''' <summary>
    ''' Finds the next row, from SuchStart on, with a visible cell whose text contains nText
    ''' (ignoring case), and makes it the current row; at the end the search starts again from
    ''' the top. False when no row holds the text.
    ''' </summary>
    Private Function TabelleSuchen(nText As String) As Boolean
        nText = nText.Trim
        If nText = "" Then Return False
        Dim Anzahl As Integer = DatagridViewAuswertung.Rows.Count
        For k As Integer = 0 To Anzahl - 1
            Dim i As Integer = (SuchStart + k) Mod Anzahl
            For Each Zelle As DataGridViewCell In DatagridViewAuswertung.Rows(i).Cells
                If Not Zelle.Visible Then Continue For
                If InStr(Zelle.FormattedValue.ToString, nText, CompareMethod.Text) > 0 Then
                    SuchStart = i + 1
                    DatagridViewAuswertung.ClearSelection()
                    DatagridViewAuswertung.CurrentCell = Zelle
                    DatagridViewAuswertung.Rows(i).Selected = True
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ' xSuche: Enter selects the next node of the column list shown whose text contains the text.
    Private Sub xSuche_TextChanged(sender As Object, e As EventArgs) Handles xSuche.TextChanged
        xSuchStart = 0
    End Sub

    Private Sub xSuche_KeyPress(sender As Object, e As KeyPressEventArgs) Handles xSuche.KeyPress
        If e.KeyChar <> Chr(13) Then Exit Sub
        e.Handled = True
        Dim Liste As TreeView = SpaltenAkt
        Select Case If(HeaderCol.Tag, "").ToString
            Case SpaltenPasH.Name : Liste = SpaltenPas
            Case SpaltenAllH.Name : Liste = SpaltenAll
            Case SpaltenMatH.Name : Liste = SpaltenMat
            Case GliederungenH.Name : Liste = Gliederungen
            Case TreeH.Name : Liste = GliederTree
        End Select
        Dim Knoten As TreeNode = KnotenSuchen(Liste, xSuche.Text, xSuchStart)
        If Knoten IsNot Nothing Then
            Liste.SelectedNode = Knoten
            Knoten.EnsureVisible()
        End If
    End Sub

    ' Search: Enter selects (and so filters by) the next node of the outline tree containing the text.
    Private Sub Search_TextChanged(sender As Object, e As EventArgs) Handles Search.TextChanged
        TreeSuchStart = 0
    End Sub

    Private Sub Search_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Search.KeyPress
        If e.KeyChar <> Chr(13) Then Exit Sub
        e.Handled = True
        Dim Knoten As TreeNode = KnotenSuchen(GliederTree, Search.Text, TreeSuchStart)
        If Knoten IsNot Nothing Then
            If Not GliederTree.Visible Then HeaderDef(TreeH)
            GliederTree.SelectedNode = Knoten
            Knoten.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' The next node of nTree (all levels, in order, from position nStart on and then from the
    ''' top) whose text contains nText, ignoring case; nStart moves behind it.
    ''' </summary>
    Private Function KnotenSuchen(nTree As TreeView, nText As String, ByRef nStart As Integer) As TreeNode
        nText = nText.Trim
        If nText = "" OrElse nTree Is Nothing Then Return Nothing
        Dim Alle As New List(Of TreeNode)
        KnotenSammeln(nTree.Nodes, Alle)
        For k As Integer = 0 To Alle.Count - 1
            Dim i As Integer = (nStart + k) Mod Alle.Count
            If InStr(Alle(i).Text, nText, CompareMethod.Text) > 0 Then
                nStart = i + 1
                Return Alle(i)
            End If
        Next
        Return Nothing
    End Function

    Private Sub KnotenSammeln(nNodes As TreeNodeCollection, nListe As List(Of TreeNode))
        For Each Knoten As TreeNode In nNodes
            nListe.Add(Knoten)
            KnotenSammeln(Knoten.Nodes, nListe)
        Next
    End Sub

#End Region

#Region "Spaltenlisten und Objektauswahl"

    ' The header buttons of the column lists, the outlines and the outline tree.
    Private Sub ListenKopf_MouseDown(sender As Object, e As MouseEventArgs) Handles SpaltenAktH.MouseDown, SpaltenPasH.MouseDown, SpaltenAllH.MouseDown, SpaltenMatH.MouseDown, GliederungenH.MouseDown, TreeH.MouseDown
        HeaderDef(CType(sender, Button))
    End Sub

    ' The list of all Allplan attributes: a double click (or a right click) adds the attribute
    ' as a new active column, and the attribute leaves the list.
    Private Sub SpaltenAll_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles SpaltenAll.NodeMouseClick, SpaltenAll.NodeMouseDoubleClick
        SpaltenAll.SelectedNode = e.Node
        If e.Button = If(e.Clicks = 2, MouseButtons.Left, MouseButtons.Right) Then SpaltenPasAkt(e.Node, "-1")
    End Sub

    Private Sub SpaltenAll_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles SpaltenAll.AfterSelect
        If e.Node IsNot Nothing Then ToolTipInfo.SetToolTip(SpaltenAll, e.Node.ToolTipText)
    End Sub

    Private Sub SpaltenAll_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SpaltenAll.Validating
        SpaltenAll.SelectedNode = Nothing
    End Sub

    ' The material columns: a click shows the column in the table.
    Private Sub SpaltenMat_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles SpaltenMat.AfterSelect
        SpalteZeigen(e.Node)
    End Sub

    Private Sub SpaltenMat_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SpaltenMat.Validating
        SpaltenMat.SelectedNode = Nothing
    End Sub

    ' The object selector: a node chosen loads its configuration and filters the table by it.
    Private Sub OBJselector_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles OBJselector.AfterSelect
        If einlesen OrElse e.Node Is Nothing Then Exit Sub
        OBJselectorToDo(e.Node)
    End Sub

    ' The chosen node keeps its highlight when the selector loses the focus.
    Private Sub OBJselector_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OBJselector.Validating
        If SelNode_OBJselector Is Nothing Then Exit Sub
        SelNode_OBJselector.BackColor = SystemColors.Highlight
        SelNode_OBJselector.ForeColor = Color.White
    End Sub

#End Region

#Region "Gliederungen"

    ' The outline definitions: a right click offers the table's columns as the next level of the
    ' outline (TreeFilter in SubMenu_Click); a double click edits the definition's text.
    Private Sub Gliederungen_MouseDown(sender As Object, e As MouseEventArgs) Handles Gliederungen.MouseDown
        Dim Knoten As TreeNode = Gliederungen.GetNodeAt(e.Location)
        If Knoten Is Nothing Then Exit Sub
        Gliederungen.SelectedNode = Knoten
        If e.Button = MouseButtons.Right AndAlso Ini_edit Then
            SubMenu.Items.Clear()
            For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
                If Not Spalte.Visible OrElse Spalte.Name = "g1" Then Continue For
                MenueEintrag(Spalte.HeaderText, "TreeFilter|" & Knoten.Index & "|" & Spalte.HeaderText)
            Next
            SubMenu.Show(Gliederungen, e.Location)
        ElseIf e.Clicks = 2 AndAlso Ini_edit Then
            Gliederungen.LabelEdit = True
            Knoten.BeginEdit()
        End If
    End Sub

    Private Sub Gliederungen_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles Gliederungen.NodeMouseClick
        Gliederungen.SelectedNode = e.Node
    End Sub

    Private Sub Gliederungen_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Gliederungen.AfterSelect
        If SelNode_Gliederungen IsNot Nothing AndAlso SelNode_Gliederungen IsNot e.Node Then
            SelNode_Gliederungen.BackColor = Gliederungen.BackColor
            SelNode_Gliederungen.ForeColor = Gliederungen.ForeColor
        End If
        SelNode_Gliederungen = e.Node
    End Sub

    ' An edited definition is kept in the configuration's Tree section.
    Private Sub Gliederungen_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles Gliederungen.AfterLabelEdit
        Gliederungen.LabelEdit = False
        If e.Label Is Nothing Then Exit Sub
        e.Node.Text = If(e.Label.Trim = "", Space(20), e.Label.Trim)
        e.CancelEdit = True
        If Ini_edit Then Ini_COLUMN.WertSchreiben("Tree", e.Node.Tag.ToString, e.Node.Text.Trim)
        GliederSelectFill()
    End Sub

    Private Sub Gliederungen_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Gliederungen.Validating
        If Gliederungen.SelectedNode Is Nothing Then Exit Sub
        Gliederungen.SelectedNode.BackColor = SystemColors.Highlight
        Gliederungen.SelectedNode.ForeColor = Color.White
        SelNode_Gliederungen = Gliederungen.SelectedNode
    End Sub

    ' An outline chosen builds the outline tree from the table and shows it.
    Private Sub GliederSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GliederSelect.SelectedIndexChanged
        If einlesen Then Exit Sub
        GliederTreeFuellen(GliederSelect.Text.Trim)
        If GliederTree.Nodes.Count > 0 Then HeaderDef(TreeH)
    End Sub

    ''' <summary>
    ''' Builds the outline tree for nDefinition, column headers separated by "\": the rows of the
    ''' table (under the object selector's choice) grouped by the values of these columns, level
    ''' by level ("-" for an empty value). Each node's Tag is the filter that selects its rows.
    ''' </summary>
    Private Sub GliederTreeFuellen(nDefinition As String)
        GliederTree.BeginUpdate()
        GliederTree.Nodes.Clear()
        Dim Spalten As New List(Of DataGridViewColumn)
        For Each Kopf As String In nDefinition.Split("\"c)
            For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
                If String.Equals(Spalte.HeaderText, Kopf.Trim, StringComparison.CurrentCultureIgnoreCase) Then
                    Spalten.Add(Spalte)
                    Exit For
                End If
            Next
        Next
        If Spalten.Count > 0 AndAlso dt IsNot Nothing Then
            Dim Bedingung As String = If(objWhere, "")
            If Bedingung.EndsWith(" AND ") Then Bedingung = Strings.Left(Bedingung, Bedingung.Length - 5)
            For Each Zeile As DataRow In dt.Select(Bedingung, String.Join(", ", Spalten.Select(Function(s) "[" & s.DataPropertyName & "]")))
                Dim Knoten As TreeNodeCollection = GliederTree.Nodes
                Dim Filter As String = ""
                For Each Spalte As DataGridViewColumn In Spalten
                    Dim Wert As Object = Zeile(Spalte.DataPropertyName)
                    Dim Text As String = If(IsDBNull(Wert), "", Wert.ToString.Trim)
                    Filter &= If(Filter = "", "", " AND ") & If(Text = "",
                        "([" & Spalte.DataPropertyName & "] IS NULL OR Convert([" & Spalte.DataPropertyName & "], 'System.String') = '')",
                        "Convert([" & Spalte.DataPropertyName & "], 'System.String') = '" & Wert.ToString.Replace("'", "''") & "'")
                    If Text = "" Then Text = "-"
                    Dim Knoten1 As TreeNode = Nothing
                    For Each n As TreeNode In Knoten
                        If n.Text = Text Then Knoten1 = n : Exit For
                    Next
                    If Knoten1 Is Nothing Then
                        Knoten1 = Knoten.Add(Text)
                        Knoten1.Tag = Filter
                    End If
                    Knoten = Knoten1.Nodes
                Next
            Next
            For Each Knoten As TreeNode In GliederTree.Nodes
                Knoten.ToolTipText = Knoten.FullPath
                TreeToolTipText(Knoten)
            Next
        End If
        GliederTree.EndUpdate()
    End Sub

    ' A node of the outline tree filters the table to its rows (the global filter).
    Private Sub GliederTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles GliederTree.AfterSelect
        If einlesen OrElse e.Node Is Nothing Then Exit Sub
        sWhere = If(e.Node.Tag, "").ToString
        Filtern(aktRowID, False, False)
    End Sub

    Private Sub GliederTree_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GliederTree.Validating
        If GliederTree.SelectedNode Is Nothing Then Exit Sub
        GliederTree.SelectedNode.BackColor = SystemColors.Highlight
        GliederTree.SelectedNode.ForeColor = Color.White
    End Sub

#End Region

#Region "Favoriten"

    ''' <summary>
    ''' The favourites menu (FavCMS): one entry for each folder that may hold Allplan's favourite
    ''' files (*.atfanfx): the project's folder, the office standard (std) and the user's folder;
    ''' Fav_MouseDown enables those holding any, FavMenu_Click opens the file dialog there.
    ''' </summary>
    Private Sub FavMenueAnlegen()
        FavCMS = New ContextMenuStrip
        For Each Ordner As String() In {({"FavProject", Allpl_PathPrj}), ({"FavOffice", If(Allpl_PathNet = "", "", Allpl_PathNet & "\std")}), ({"FavPrivate", Allpl_PathUser})}
            If If(Ordner(1), "").Trim = "" Then Continue For
            Dim Eintrag As New ToolStripMenuItem(SprachInfo(Ordner(0)), Nothing, AddressOf FavMenu_Click)
            Eintrag.Tag = Ordner(1)
            FavCMS.Items.Add(Eintrag)
        Next
    End Sub

#End Region

End Class
