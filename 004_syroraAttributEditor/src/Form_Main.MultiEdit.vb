' Applies one formula template (TempString) to a single column of every row listed in sorter and
' writes each changed result back into Modul_Allgemein.dt. Each list entry gives a row key and an
' optional parent key; the row is found by column a1, and the parent row (or the row itself)
' supplies values for placeholders. A template that starts with COUNT||, SUM||, AVG||, MIN||,
' MAX|| or SQL|| is evaluated across the whole table. Any other template has its placeholders and
' counters replaced and is then evaluated by CalculateFormula. The result is converted according
' to the target column's Tag type and written only when it differs, with a0 updated each time. The
' grid is hidden and the menus are locked for the whole loop, and the sort counters carry state
' from one row to the next.
Imports syroraXLSX

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' nColumnIndex is used with both DataGridViewFilter and DatagridViewAuswertung, so both grids
    ''' must list their columns in the same order; the same holds for the loop index l and ih
    ''' further down.
    ''' </summary>
    Sub MultiEdit_LetsGo(ByVal nColumnIndex As Integer)
        ' With Resume Next, any statement that throws is skipped and the next statement runs, so a
        ' failing row or template part does not end the loop or the method.
        On Error Resume Next

        ' Running state for the counters: each holds the grouping value of the previous row and
        ' how many rows in a row have shared it, and it lives across all loop iterations.
        Dim lastMainSort As String = ""
        Dim lastMainSortValue As String = ""
        Dim lastMainSortCount As Integer = 0
        Dim lastAllSortValue As String = ""
        Dim lastAllSortCount As Integer = 0
        ' When the grid is not sorted, lastMainSort stays empty and every #SortCounter...#
        ' placeholder becomes 1.
        If DatagridViewAuswertung.SortedColumn Is Nothing = False Then lastMainSort = DatagridViewAuswertung.SortedColumn.DataPropertyName

        ' The current cell value is read through this filter-grid property name, while writes use
        ' DatagridViewAuswertung's DataPropertyName for the same index.
        Dim nColStr As String = DataGridViewFilter.Columns(nColumnIndex).DataPropertyName


        ' Locks the menu buttons while the loop runs; the FormFrei call at the end releases them
        ' again.
        FormSperren(SprachInfo(234, "", "", "", "", "", "", "") & " ...", But_AllplanSenden, True, False) 'deaktivierung aller Menübuttons//all menu buttons deactivated
        einlesen = True
        ' If item 0 is "DropDownList", items from 1 onward are the allowed values, and a computed
        ' value that matches none of them is not written.
        Dim Inhalt As ArrayList = PulldownArray(nColumnIndex, True)

        ' Hiding the grid and suspending layout keeps it from redrawing after every cell change;
        ' both are undone after the loop.
        DatagridViewAuswertung.SuspendLayout()
        DatagridViewAuswertung.Visible = False

        ' FooterCalc is false only while the rows are edited and is set back to true after the
        ' loop.
        FooterCalc = False
        For i = 0 To sorter.Items.Count - 1
            ' The bar grows in proportion to the rows done, e.g. with 4 entries and i = 1 it is
            ' half as wide as InfoProgressHG.
            InfoProgress.Width = InfoProgressHG.Width * ((i + 1) / sorter.Items.Count)
            InfoProgress.Refresh()
            ' Each entry is split at "|" and needs at least three fields: field 1 is the row key
            ' and field 2 the parent key, which may be empty.
            Dim sortlvi() As String = Split(sorter.Items.Item(i).ToString, "|", -1, CompareMethod.Text)
            Dim key As String = sortlvi(1).Trim
            Dim keyparent As String = sortlvi(2).Trim
            ' The template is copied again for every row, so replacements made for one row never
            ' carry over to the next.
            Dim DefaultAttrValue As String = TempString


            ' Single quotes are doubled so the key fits inside a quoted Select filter, e.g. a'b
            ' becomes 'a''b'.
            Dim ekey As String = key.Replace("'", "''")
            Dim findkey() As DataRow = Modul_Allgemein.dt.Select("a1='" & ekey & "'")
            ' Only a key that matches exactly one row is edited; no match or several matches skip
            ' the entry.
            If findkey.Length = 1 Then 'multiple Primary Key cant exist
                Dim dr As DataRow = findkey(0)
                Dim drp As DataRow = Nothing

                ' drp is the row that supplies placeholder values: the parent row when a parent
                ' key is given, otherwise the row itself. If the parent key has no single match,
                ' drp stays Nothing.
                If keyparent <> "" Then
                    Dim eparentkey As String = keyparent.Replace("'", "''")
                    Dim findparent() As DataRow = Modul_Allgemein.dt.Select("a1='" & eparentkey & "'")
                    If findparent.Length = 1 Then 'multiple Primary Key cant exist
                        drp = findparent(0)
                    End If
                Else
                    drp = findkey(0)
                End If

                ' The prefix test ignores case, comparing 7 characters for "count||" and 5 for the
                ' others, so "Sum||<Length>||<Type>='Wall'" takes this branch.
                If Strings.Left(DefaultAttrValue.ToLower, 7) = "COUNT||".ToLower OrElse Strings.Left(DefaultAttrValue.ToLower, 5) = "SUM||".ToLower OrElse Strings.Left(DefaultAttrValue.ToLower, 5) = "AVG||".ToLower OrElse Strings.Left(DefaultAttrValue.ToLower, 5) = "MIN||".ToLower OrElse Strings.Left(DefaultAttrValue.ToLower, 5) = "MAX||".ToLower OrElse Strings.Left(DefaultAttrValue.ToLower, 5) = "SQL||".ToLower Then 'count sum avg min max
                    Dim findsdr() As DataRow = Nothing
                    Dim SearchField As String = ""
                    Dim Criteria As String = ""
                    Dim CriteriaResult As Object = ""
                    ' The limit of 3 keeps any further "||" inside the filter part; with fewer
                    ' than three parts the row is left alone.
                    Dim CriteriaSplit() As String = Split(DefaultAttrValue, "||", 3, CompareMethod.Text)
                    If CriteriaSplit.Length = 3 Then
                        SearchField = CriteriaSplit(1)
                        Criteria = CriteriaSplit(2)
                        ' For each column, <Header> becomes the column name in the field and
                        ' [column name] in the filter, #Header# becomes this row's escaped value,
                        ' and @Header@ becomes the value in the row whose a1 equals this row's a2.
                        ' E.g. "[Type]='#Type#'" turns into "[Type]='Wall'" for a row whose Type
                        ' is Wall.
                        For l = 0 To DatagridViewAuswertung.Columns.Count - 1
                            SearchField = Replace(SearchField, "<" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & ">", DatagridViewAuswertung.Columns(l).Name, 1, -1, CompareMethod.Text)
                            Criteria = Replace(Criteria, "<" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & ">", "[" & DatagridViewAuswertung.Columns(l).Name & "]", 1, -1, CompareMethod.Text)
                            ' For a given column #Header# is handled first, and @Header@ is looked
                            ' for only when the filter has no #Header# for that column.
                            If InStr(Criteria, "#" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & "#", CompareMethod.Text) > 0 Then
                                Criteria = Replace(Criteria, "#" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & "#", dr.Item(DataGridViewFilter.Columns(l).DataPropertyName).ToString.Replace("'", "''"), 1, -1, CompareMethod.Text)
                            Else
                                If InStr(Criteria, "@" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & "@", CompareMethod.Text) > 0 Then
                                    Dim nColStr2 As String = DataGridViewFilter.Columns(l).DataPropertyName
                                    Dim nElternWert As String = ""
                                    If dr.Item("a2").ToString <> "" Then
                                        ' The first row whose a1 equals a2 is used. With an empty
                                        ' a2 or no match, @Header@ is replaced by an empty string.
                                        findsdr = Modul_Allgemein.dt.Select("a1='" & dr.Item("a2").ToString.Replace("'", "''") & "'")
                                        If findsdr.Length > 0 Then nElternWert = findsdr(0).Item(nColStr2).ToString.Replace("'", "''")
                                    End If
                                    Criteria = Replace(Criteria, "@" & DatagridViewAuswertung.Columns(l).HeaderText.Trim & "@", nElternWert, 1, -1, CompareMethod.Text)
                                End If
                            End If
                        Next

                        ' SQL form: the rows matching the filter are sorted by the field, and
                        ' their distinct trimmed field values are joined with commas into
                        ' Criteria, which then becomes the cell text.
                        If CriteriaSplit(0).ToLower.Trim = "SQL".ToLower Then
                            'SQL...WHERE-Statement
                            findsdr = Modul_Allgemein.dt.Select(Criteria, SearchField)
                            If IsNothing(findsdr) = False Then
                                Criteria = ""
                                For l = 0 To UBound(findsdr)
                                    If IsNothing(findsdr(l).Item(SearchField)) = False Then
                                        ' Wrapping the list in commas lets a whole value be found
                                        ' at either end. E.g. with Criteria "A,B" the test string
                                        ' ",,,A,B,,," contains ",B,", so B is not added twice; the
                                        ' match ignores case, so "b" also counts as present.
                                        If InStr(",,," & Criteria & ",,,", "," & findsdr(l).Item(SearchField).ToString.Trim & ",", CompareMethod.Text) = 0 Then
                                            If Criteria = "" Then
                                                Criteria = findsdr(l).Item(SearchField).ToString.Trim
                                            Else
                                                Criteria = Criteria & "," & findsdr(l).Item(SearchField).ToString.Trim
                                            End If
                                        End If
                                    End If
                                Next
                                ' The SQL result is written only into text-typed columns (String,
                                ' Text, Memo, Hyperlink); other column types are left unchanged.
                                If InStr(",,,String,Text,Memo,Hyperlink,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                    If dr.Item(nColStr).ToString <> Criteria Then
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = Criteria
                                        ' Each write also passes a0 and the edited column's name
                                        ' through EditStringCheck and stores the result back in
                                        ' a0; every write below does the same.
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                    End If
                                End If
                            Else
                                If InStr(",,,String,Text,Memo,Hyperlink,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                    If dr.Item(nColStr).ToString <> Criteria Then
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = Criteria
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                    End If
                                End If
                            End If
                        Else
                            ' COUNT form: the cell gets the number of rows matching the filter,
                            ' and only when the target column is an integer type.
                            If CriteriaSplit(0).ToLower.Trim = "COUNT".ToLower Then
                                'count
                                findsdr = Modul_Allgemein.dt.Select(Criteria)
                                If IsNothing(findsdr) = False Then
                                    If InStr(",,,Int32,Int64,Integer,Long,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                        If CInt(dr.Item(nColStr)) <> findsdr.Length Then
                                            dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = findsdr.Length
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                        End If
                                    End If
                                Else
                                    If InStr(",,,Int32,Int64,Integer,Long,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = 0
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                    End If
                                End If
                            Else
                                ' Builds an aggregate such as "SUM(col)" and evaluates it over the
                                ' rows matching the filter. A non-numeric result, e.g. when no row
                                ' matches, sets the cell to 0.
                                CriteriaResult = Modul_Allgemein.dt.Compute(UCase(CriteriaSplit(0)) & "(" & SearchField & ")", Criteria)
                                If IsNumeric(CriteriaResult) Then
                                    If InStr(",,,Double,Decimal,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                        ' The aggregate is rounded to 3 places, halves away from
                                        ' zero, before it is compared and stored: 2.34567 gives
                                        ' 2.346 and 2.0005 gives 2.001.
                                        If CDec(dr.Item(nColStr)) <> Decimal.Round(CriteriaResult, 3, MidpointRounding.AwayFromZero) Then
                                            dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = Decimal.Round(CriteriaResult, 3, MidpointRounding.AwayFromZero)
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                        End If
                                    End If
                                Else
                                    If InStr(",,,Double,Decimal,,,", DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString, CompareMethod.Text) > 0 Then
                                        If CDec(dr.Item(nColStr)) <> 0 Then
                                            dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = 0
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Else
                    ' #RowCounter# is the 1-based position in the sorter list, so the third entry
                    ' gets 3.
                    If InStr(DefaultAttrValue, "#RowCounter#", CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, "#RowCounter#", CStr(i + 1), 1, -1, CompareMethod.Text)
                    End If

                    ' #SortCounter# and #SortCounterMain# number consecutive rows that share a
                    ' value in the grid's sorted column (read from drp), starting again at 1 when
                    ' the value changes. Values A, A, B, A give 1, 2, 1, 1, so the sorter order
                    ' must follow the grid sort.
                    If InStr(DefaultAttrValue, "#SortCounter#", CompareMethod.Text) > 0 Or InStr(DefaultAttrValue, "#SortCounterMain#", CompareMethod.Text) > 0 Then
                        If lastMainSort = "" Then
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounter#", "1", 1, -1, CompareMethod.Text)
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounterMain#", "1", 1, -1, CompareMethod.Text)
                        Else
                            Dim CounterValue As String = ""
                            If IsDBNull(drp.Item(lastMainSort)) = False AndAlso IsNothing(drp.Item(lastMainSort)) = False Then CounterValue = drp.Item(lastMainSort).ToString
                            ' The zero-count test makes the first row start at 1 even when its
                            ' value equals the initial empty string.
                            If lastMainSortValue <> CounterValue Or lastMainSortCount = 0 Then
                                lastMainSortValue = CounterValue
                                lastMainSortCount = 1
                            Else
                                lastMainSortCount = lastMainSortCount + 1
                            End If
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounter#", CStr(lastMainSortCount), 1, -1, CompareMethod.Text)
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounterMain#", CStr(lastMainSortCount), 1, -1, CompareMethod.Text)
                        End If
                    End If
                    If InStr(DefaultAttrValue, "#SortCounterAll#", CompareMethod.Text) > 0 Then
                        If lastMainSort = "" Then
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounterAll#", "1", 1, -1, CompareMethod.Text)
                        Else
                            Dim CounterValue As String = ""
                            ' Sort directions are stripped from SortString and the remaining
                            ' column list is split at commas. The values are joined with ChrW(0),
                            ' so ("ab","c") and ("a","bc") give different keys, and a null value
                            ' adds an empty part.
                            Dim ColList() As String = Split(Replace(Replace(SortString, " DESC", "", 1, -1, CompareMethod.Text), " ASC", "", 1, -1, CompareMethod.Text), ",", -1, CompareMethod.Text)
                            For check = 0 To UBound(ColList)
                                If IsDBNull(drp.Item(ColList(check))) = False AndAlso IsNothing(drp.Item(ColList(check))) = False Then
                                    If check = 0 Then
                                        CounterValue = drp.Item(ColList(check)).ToString
                                    Else
                                        CounterValue = CounterValue & ChrW(0) & drp.Item(ColList(check)).ToString
                                    End If
                                Else
                                    If check = 0 Then
                                        CounterValue = ""
                                    Else
                                        CounterValue = CounterValue & ChrW(0)
                                    End If
                                End If
                            Next
                            ' Works like the main counter but groups on all sort columns together,
                            ' so the count restarts whenever any sort column changes between
                            ' consecutive rows.
                            If lastAllSortValue <> CounterValue Or lastAllSortCount = 0 Then
                                lastAllSortValue = CounterValue
                                lastAllSortCount = 1
                            Else
                                lastAllSortCount = lastAllSortCount + 1
                            End If
                            DefaultAttrValue = Replace(DefaultAttrValue, "#SortCounterAll#", CStr(lastAllSortCount), 1, -1, CompareMethod.Text)
                        End If
                    End If
                    ' The marker is wrapped in double quotes so CalculateFormula sees it as a
                    ' string literal; a result equal to the marker skips the row further down.
                    If InStr(DefaultAttrValue, "#DoNotEditCell#", CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, "#DoNotEditCell#", Chr(34) & "#DoNotEditCell#" & Chr(34), 1, -1, CompareMethod.Text)
                    End If

                    ' Replaces #Header# with drp's value for every column. A null number becomes
                    ' "0" and a null text value becomes empty.
                    For ih = 0 To DatagridViewAuswertung.Columns.Count - 1
                        If InStr(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", CompareMethod.Text) > 0 Then
                            Dim nColStr2 As String = DataGridViewFilter.Columns(ih).DataPropertyName
                            If DataGridViewFilter.Columns(ih).Tag.ToString = "Double" Or DataGridViewFilter.Columns(ih).Tag.ToString = "Decimal" Then
                                If IsDBNull(drp.Item(nColStr2)) OrElse IsNothing(drp.Item(nColStr2)) = True Then
                                    DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", "0", 1, -1, CompareMethod.Text)
                                Else
                                    ' The decimal character of the current format is swapped for
                                    ' "." when ExcelFormelSprache is empty, otherwise for Excel's
                                    ' decimal separator, e.g. "3,5" becomes "3.5" in the first
                                    ' case.
                                    If ExcelFormelSprache = "" Then
                                        DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", drp.Item(nColStr2).ToString.Replace(GetDecimalChar(True), "."), 1, -1, CompareMethod.Text)
                                    Else
                                        DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", drp.Item(nColStr2).ToString.Replace(GetDecimalChar(True), ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator)), 1, -1, CompareMethod.Text)
                                    End If
                                End If
                            Else
                                If IsDBNull(drp.Item(nColStr2)) OrElse IsNothing(drp.Item(nColStr2)) = True Then
                                    DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", "", 1, -1, CompareMethod.Text)
                                Else
                                    If InStr(drp.Item(nColStr2).ToString, vbCrLf, CompareMethod.Text) > 0 Then
                                        ' Line breaks in a text value are turned into a closing
                                        ' quote, " & #CrLf# & " and an opening quote, e.g.
                                        ' a<CRLF>b becomes a" & #CrLf# & "b; this yields a valid
                                        ' expression only when the template puts the placeholder
                                        ' inside quotes.
                                        DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", Replace(drp.Item(nColStr2).ToString, vbCrLf, Chr(34) & " & #CrLf# & " & Chr(34), 1, -1, CompareMethod.Text), 1, -1, CompareMethod.Text)
                                    Else
                                        DefaultAttrValue = Replace(DefaultAttrValue, "#" & DatagridViewAuswertung.Columns(ih).HeaderText & "#", drp.Item(nColStr2).ToString, 1, -1, CompareMethod.Text)
                                    End If
                                End If
                            End If
                        End If
                        ' %Header% is renamed to %P_Header%, and any text ending in Header% is
                        ' then resolved by ParentAttribute using drp.
                        If InStr(DefaultAttrValue, "%" & DatagridViewAuswertung.Columns(ih).HeaderText & "%", CompareMethod.Text) > 0 Then
                            DefaultAttrValue = Replace(DefaultAttrValue, "%" & DatagridViewAuswertung.Columns(ih).HeaderText & "%", "%P_" & DatagridViewAuswertung.Columns(ih).HeaderText & "%", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(DefaultAttrValue, DatagridViewAuswertung.Columns(ih).HeaderText & "%", CompareMethod.Text) > 0 Then
                            DefaultAttrValue = ParentAttribute("%", DefaultAttrValue, ih, -1, drp, -1)
                        End If
                    Next

                    ' #CrLf# is replaced only after all placeholders have been substituted, so it
                    ' also covers the markers added for multi-line values above.
                    If InStr(DefaultAttrValue, "#CrLf#", CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, "#CrLf#", ExcelZeichenSprache, 1, -1, CompareMethod.Text)
                    End If
                    ' Any line breaks still left become spaces: CRLF first, then LFCR, then lone
                    ' CR and LF, so a CRLF pair turns into one space rather than two.
                    If InStr(DefaultAttrValue, vbCrLf, CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, vbCrLf, " ", 1, -1, CompareMethod.Text)
                    End If
                    If InStr(DefaultAttrValue, vbLf & vbCr, CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, vbLf & vbCr, " ", 1, -1, CompareMethod.Text)
                    End If
                    If InStr(DefaultAttrValue, vbCr, CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, vbCr, " ", 1, -1, CompareMethod.Text)
                    End If
                    If InStr(DefaultAttrValue, vbLf, CompareMethod.Text) > 0 Then
                        DefaultAttrValue = Replace(DefaultAttrValue, vbLf, " ", 1, -1, CompareMethod.Text)
                    End If

                    ' Evaluates the finished expression; the filter column's Tag is passed along
                    ' with it.
                    Dim vString As Object = CalculateFormula(DefaultAttrValue, DataGridViewFilter.Columns(nColumnIndex).Tag.ToString)

                    ' A result of exactly "#DoNotEditCell#" leaves this row unchanged and moves on
                    ' to the next entry.
                    If vString.GetType = System.Type.GetType("System.String") AndAlso vString.ToString = "#DoNotEditCell#" Then
                        Continue For
                    End If

                    ' The result is converted and written according to the target column's Tag
                    ' type name.
                    Select Case DatagridViewAuswertung.Columns(nColumnIndex).Tag.ToString
                        Case "String", "Text", "Memo", "Hyperlink"
                            ' Trailing spaces of the result are ignored both in the comparison and
                            ' in the value written.
                            If dr.Item(nColStr).ToString <> vString.ToString.TrimEnd() Then
                                ' For the layer abbreviation column, the value must appear in
                                ' Allpl_LayerAbbreviation. The matching index also sets the full
                                ' layer name when ColLayerName is set, and an unknown abbreviation
                                ' leaves the row unchanged.
                                If DatagridViewAuswertung.Columns(nColumnIndex).Name = ColLayerShort Then
                                    Dim vString2 As Integer = Array.IndexOf(Allpl_LayerAbbreviation, vString.ToString.TrimEnd)
                                    If vString2 > -1 Then
                                        dr.Item(DatagridViewAuswertung.Columns(ColLayerShort).DataPropertyName) = Allpl_LayerAbbreviation(vString2)
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(ColLayerShort).Name)
                                        If ColLayerName <> "" Then
                                            dr.Item(DatagridViewAuswertung.Columns(ColLayerName).DataPropertyName) = Allpl_LayerFullName(vString2)
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(ColLayerName).Name)
                                        End If
                                    End If
                                Else
                                    ' In a drop-down column a blank result clears the cell, and
                                    ' any other result is written only if it equals an allowed
                                    ' item, ignoring trailing spaces.
                                    If Inhalt(0) = "DropDownList" Then
                                        If vString.ToString.Trim = "" Then
                                            dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = ""
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                        Else
                                            For h = 1 To Inhalt.Count - 1
                                                If CType(Inhalt.Item(h), String).TrimEnd() = CType(vString, String).TrimEnd() Then
                                                    dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = vString.ToString.TrimEnd
                                                    dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = vString.ToString.TrimEnd
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)

                                    End If
                                End If
                            End If
                        Case "Int32", "Int64", "Integer", "Long"
                            If IsNumeric(vString) Then
                                ' CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
                                ' A non-numeric result, or one past the Integer range, leaves the cell unchanged.
                                If Math.Abs(CDbl(vString)) > Integer.MaxValue Then Exit Select
                                ' The integer is written only when it differs from the current
                                ' value; in a drop-down column it must also equal a numeric item.
                                If CInt(dr.Item(nColStr)) <> CInt(vString) Then

                                    If Inhalt(0) = "DropDownList" Then
                                        For h = 1 To Inhalt.Count - 1
                                            If IsNumeric(Inhalt.Item(h)) Then
                                                If CInt(Inhalt.Item(h)) = CInt(vString) Then
                                                    dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = CInt(vString)
                                                    dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    Else
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = CInt(vString)
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)

                                    End If
                                End If
                            End If
                        Case "Double", "Decimal"
                            If IsNumeric(vString) Then
                                ' Rounding to DecimalRounding comes before the comparison, so
                                ' differences below that precision count as unchanged.
                                ' A value past the Decimal range leaves the cell unchanged.
                                Dim vDec As Decimal
                                If Not Decimal.TryParse(CStr(vString), Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture, vDec) Then Exit Select
                                vDec = Decimal.Round(vDec, DecimalRounding, MidpointRounding.AwayFromZero)
                                If CDec(dr.Item(nColStr)) <> vDec Then
                                    ' Only numeric drop-down items are compared, and only after
                                    ' rounding, so a result of 1.004 with two-place rounding can
                                    ' match an item "1".
                                    If Inhalt(0) = "DropDownList" Then
                                        For h = 1 To Inhalt.Count - 1
                                            If IsNumeric(Inhalt.Item(h)) Then
                                                If CDec(Inhalt.Item(h)) = vDec Then
                                                    dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = vDec
                                                    dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    Else
                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = vDec
                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)

                                    End If
                                End If
                            End If
                        ' Any other column type is treated as a date column: a blank result clears
                        ' a non-empty cell, and a non-date, non-blank result is ignored.
                        Case Else
                            If vString.ToString.Trim = "" Then
                                If dr.Item(nColStr).ToString.Trim <> "" Then
                                    dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = ""
                                    dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                End If
                            Else
                                If IsDate(vString) Then
                                    ' A date is written when the cell is blank, holds no date, or
                                    ' holds a different date. It is stored as short-date text
                                    ' ("d"), and drop-down items are compared as dates.
                                    If dr.Item(nColStr).ToString.Trim = "" OrElse IsDate(dr.Item(nColStr)) = False OrElse CDate(dr.Item(nColStr)) <> CDate(vString) Then
                                        If Inhalt(0) = "DropDownList" Then
                                            For h = 1 To Inhalt.Count - 1
                                                If IsDate(Inhalt(h).ToString.TrimEnd) Then
                                                    If CDate(Inhalt(h).ToString.TrimEnd) = CDate(vString.ToString.TrimEnd) Then
                                                        dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = Format(CDate(vString.ToString.TrimEnd), "d")
                                                        dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        Else
                                            dr.Item(DatagridViewAuswertung.Columns(nColumnIndex).DataPropertyName) = Format(CDate(vString.ToString.TrimEnd), "d")
                                            dr.Item("a0") = EditStringCheck(dr.Item("a0").ToString, DatagridViewAuswertung.Columns(nColumnIndex).Name)
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                End If
            End If
        Next
        ' Both flags are set back only after every entry has been processed.
        einlesen = False
        FooterCalc = True

        ' Undoes the hiding and layout suspension from before the loop, so the grid redraws once
        ' with all changes.
        DatagridViewAuswertung.Visible = True
        DatagridViewAuswertung.ResumeLayout()
        ' objSel runs again only when the edited column is the ColObj or ColIFC column.
        If DatagridViewAuswertung.Columns(nColumnIndex).Name = ColObj OrElse DatagridViewAuswertung.Columns(nColumnIndex).Name = ColIFC Then
            objSel()
        End If

        ' Releases the menu buttons locked by FormSperren at the start.
        FormFrei() 'Aktivierung aller Menübuttons
    End Sub
End Class
