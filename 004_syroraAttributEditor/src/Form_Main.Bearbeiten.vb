' Editing the cells of the attribute table (DatagridViewAuswertung): the grid is read-only and edits
' only from code. A double click opens a cell as its column allows (text and pulldown through ComboOwn,
' the layer through the layer picker, the checkbox by switching its state); every changed value puts
' its column's mark into the row's edit marks (a0), which AllplanSenden sends. And the Fill and Reset
' buttons of the top bar, which do what the side panel's buttons do.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The cell being edited (from CellBeginEdit) and its value before the edit.
    ''' </summary>
    Private EditSpalte As Integer = -1, EditVorher As String = ""

    ''' <summary>
    ''' Whether the user may change the cells of a column: never the row data (names starting with
    ''' "a": IDs, outlines, marks), the locked, special and reference columns, nor the layer name,
    ''' which follows the layer.
    ''' </summary>
    Public Function SpalteBearbeitbar(nColumnIndex As Integer) As Boolean
        If nColumnIndex < 0 OrElse nColumnIndex >= DatagridViewAuswertung.Columns.Count Then Return False
        Dim Name As String = DatagridViewAuswertung.Columns(nColumnIndex).Name
        If Strings.Left(Name, 1).ToLower = "a" OrElse Name = ColLayerName Then Return False
        Return InStr("|" & LockedSpecial & LockedCol & RefCol & "|", "|" & Name & "|", CompareMethod.Text) = 0
    End Function

    Private Sub DatagridViewAuswertung_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DatagridViewAuswertung.CellDoubleClick
        If e.RowIndex < 0 OrElse Not SpalteBearbeitbar(e.ColumnIndex) Then Exit Sub
        With DatagridViewAuswertung
            Dim Zelle As DataGridViewCell = .Item(e.ColumnIndex, e.RowIndex)
            If .Columns(e.ColumnIndex).Name = ColLayerShort Then
                ' The picker writes the layer and its name into this row itself.
                Using Auswahl As New Form_Layer
                    If Auswahl.Initialize(DatagridViewAuswertung, e.ColumnIndex, e.RowIndex, Me.Left, Me.Top, Me.Height, Me.Width, Zelle.Value.ToString) Then Auswahl.ShowDialog(Me)
                End Using
            ElseIf TypeOf .Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                ' 0 → 1 → undefined (-1, from Allplan 2022 on) → 0.
                Dim Wert As Integer = If(IsNumeric(Zelle.Value), CInt(Zelle.Value), -1)
                If Wert = 0 Then
                    Zelle.Value = 1
                ElseIf Wert = 1 AndAlso CInt(App_Version) >= 2022 Then
                    Zelle.Value = -1
                Else
                    Zelle.Value = 0
                End If
            Else
                .ReadOnly = False
                .CurrentCell = Zelle
                If Not .BeginEdit(True) Then .ReadOnly = True
            End If
        End With
    End Sub

    Private Sub DatagridViewAuswertung_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DatagridViewAuswertung.CellBeginEdit
        If Not SpalteBearbeitbar(e.ColumnIndex) Then
            e.Cancel = True
            Exit Sub
        End If
        EditSpalte = e.ColumnIndex
        Dim Wert As Object = DatagridViewAuswertung.Item(e.ColumnIndex, e.RowIndex).Value
        EditVorher = If(Wert Is Nothing OrElse IsDBNull(Wert), "", Wert.ToString)
    End Sub

    ''' <summary>
    ''' Offers the column's choices (PulldownArray) while a cell is edited: the pulldown (ComboOwn)
    ''' lists the value before the edit first, then the choices; a column with a fixed list allows
    ''' only the listed values and "" (delete). Where the grid edits with a text box instead (Mono's
    ''' grid keeps its own for text cells), the choices are its suggestions.
    ''' </summary>
    Private Sub DatagridViewAuswertung_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DatagridViewAuswertung.EditingControlShowing
        If EditSpalte < 0 Then Exit Sub
        Dim Liste As ArrayList = PulldownArray(EditSpalte, True)
        If TypeOf e.Control Is ComboBox Then
            With CType(e.Control, ComboBox)
                .BeginUpdate()
                .FlatStyle = FlatStyle.Flat
                .Items.Clear()
                .Items.Add(EditVorher)
                If Liste(0).ToString = "DropDownList" Then
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    If EditVorher <> "" Then .Items.Add("")
                Else
                    .DropDownStyle = ComboBoxStyle.DropDown
                End If
                For i As Integer = 1 To Liste.Count - 1
                    If Not .Items.Contains(Liste(i)) Then .Items.Add(Liste(i))
                Next
                .Text = EditVorher
                .EndUpdate()
            End With
        ElseIf TypeOf e.Control Is TextBox Then
            With CType(e.Control, TextBox)
                .AutoCompleteCustomSource.Clear()
                For i As Integer = 1 To Liste.Count - 1
                    .AutoCompleteCustomSource.Add(Liste(i).ToString)
                Next
                .AutoCompleteSource = AutoCompleteSource.CustomSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            End With
        End If
    End Sub

    ''' <summary>
    ''' Refuses a typed value that does not fit the column: a whole number or decimal that is not a
    ''' number, a date that is no date, in a column with a fixed list a value not listed ("" is
    ''' always allowed where it deletes). The cell then shows its old value again and stays open.
    ''' </summary>
    Private Sub DatagridViewAuswertung_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DatagridViewAuswertung.CellValidating
        With DatagridViewAuswertung
            If Not .Item(e.ColumnIndex, e.RowIndex).IsInEditMode OrElse .EditingControl Is Nothing Then Exit Sub
            Dim Text As String = If(e.FormattedValue, "").ToString.Trim
            Dim Passt As Boolean
            Select Case .Columns(e.ColumnIndex).Tag.ToString
                Case "Int32", "Int64", "Integer", "Long", "Double", "Decimal"
                    Passt = IsNumeric(Text)
                Case "DateTime"
                    Passt = Text = "" OrElse IsDate(Text)
                Case Else
                    Dim Liste As ArrayList = PulldownArray(e.ColumnIndex, False)
                    Passt = Text = "" OrElse Liste(0).ToString <> "DropDownList" OrElse Liste.Contains(Text)
            End Select
            If Passt OrElse Text = EditVorher Then Exit Sub
            .EditingControl.Text = EditVorher
            e.Cancel = True
        End With
    End Sub

    Private Sub DatagridViewAuswertung_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DatagridViewAuswertung.CellEndEdit
        DatagridViewAuswertung.ReadOnly = True
        EditSpalte = -1
    End Sub

    ''' <summary>
    ''' A value changed by the user marks its column in the row's edit marks (a0), so the next
    ''' send hands it to Allplan; an edit that leaves the value as it was marks nothing. Typed
    ''' decimals are rounded to DecimalRounding digits and dates take the short format, as when
    ''' the export file is read.
    ''' </summary>
    Private Sub DatagridViewAuswertung_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DatagridViewAuswertung.CellValueChanged
        If einlesen OrElse e.RowIndex < 0 OrElse Not SpalteBearbeitbar(e.ColumnIndex) AndAlso DatagridViewAuswertung.Columns(e.ColumnIndex).Name <> ColLayerName Then Exit Sub
        Dim Zeile As DataRowView = TryCast(DatagridViewAuswertung.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If Zeile Is Nothing Then Exit Sub
        Dim Feld As String = DatagridViewAuswertung.Columns(e.ColumnIndex).DataPropertyName
        Dim Wert As Object = Zeile.Row(Feld)
        If TypeOf Wert Is Decimal Then
            Zeile.Row(Feld) = Math.Round(CDec(Wert), DecimalRounding, MidpointRounding.AwayFromZero)
        ElseIf DatagridViewAuswertung.Columns(e.ColumnIndex).Tag.ToString = "DateTime" AndAlso IsDate(Wert) Then
            Zeile.Row(Feld) = Format(CDate(Wert), "d")
        End If
        If e.ColumnIndex = EditSpalte AndAlso Zeile.Row(Feld).ToString = EditVorher Then Exit Sub
        Zeile.Row("a0") = EditStringCheck(Zeile.Row("a0").ToString, DatagridViewAuswertung.Columns(e.ColumnIndex).Name)
    End Sub

    Private Sub G_AllplanFill_MouseDown(sender As Object, e As MouseEventArgs) Handles G_AllplanFill.MouseDown
        But_AllplanFill_MouseDown(sender, e)
    End Sub

    Private Sub G_AllplanReset_MouseDown(sender As Object, e As MouseEventArgs) Handles G_AllplanReset.MouseDown
        But_AllplanReset_MouseDown(sender, e)
    End Sub

End Class
