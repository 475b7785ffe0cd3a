' Applies the formula rules stored in tree node tags to the rows of the form's dt table and writes
' one result row into dm for each matched row and rule. Per-ID counters, sums and error states are
' gathered in caller-owned arrays. NodeCalcRecursive walks a subtree and calls NodeCalc for every
' descendant. NodeCalc turns a node's filter text into a column-to-criterion dictionary, and
' FilterWhere turns that into a DataTable.Select expression. AVAlongText and AVAme are read at the
' same index that AVAcalcID gives, so all three must stay aligned.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports syroraXLSX
Imports ExtendFileDialog
Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports EvteRio.Windows.iGridLib

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read at the index Array.IndexOf finds in AVAcalcID, giving the b7 and b8 columns of each
    ''' result row.
    ''' </summary>
    Dim AVAlongText() As String
    Dim AVAme() As String

    ''' <summary>
    ''' Evaluates substituted formulas that are not IF/THEN expressions, using DecimalSeparator as
    ''' the decimal mark and ";" as the second argument.
    ''' </summary>
    Dim calc As New syroraCalc

    ' Dictionary with identifiers for attributes

    Private CommentCol As String

    ''' <summary>
    ''' Expects nNode.Tag as a String array: index 0 holds the filter, followed by pairs of formula
    ''' (odd index) and ID (next even index). Each matched row gets its g1 counter raised and its g2
    ''' lowered to -1 (warning) or -2 (error), and each result row is appended to dm.
    ''' </summary>
    Private Sub NodeCalc(nNode As TreeNode, ByRef AVAcalcCOUNT() As Integer, ByRef AVAcalcSUM() As Double, ByRef AVAcalcErr() As String)

        On Error Resume Next

        ' Nodes without a tag are skipped. Under the AVAinstall licence only calls made while
        ' FilterCount is below 5 do any work.
        If ((LicenceAVA = LicType_AVA.GAEBserver AndAlso Not IsNothing(nNode.Tag)) OrElse (LicenceAVA = LicType_AVA.GAEBlocal AndAlso Not IsNothing(nNode.Tag)) OrElse LicenceAVA = LicType_AVA.AVAinstall AndAlso Not IsNothing(nNode.Tag) AndAlso FilterCount < 5) Then

            Dim lTag() As String = DirectCast(nNode.Tag, String())

            ' An empty filter means no rows are selected, so the node produces nothing.
            If Not IsNothing(lTag(0)) AndAlso lTag(0).Trim <> "" Then

                Dim FilterIsComment As String = ""
                Dim ikol As Integer
                ' When several columns share the comment header, the last one wins. An empty
                ' result means b14 is left blank.
                For ikol = 0 To Me.DataGridViewFilter.Columns.Count - 1
                    If Me.DataGridViewFilter.Columns(ikol).HeaderText = Me.CommentCol Then
                        FilterIsComment = Me.DataGridViewFilter.Columns(ikol).Name
                    End If
                Next

                ' Counts nodes with a filter across calls, which is what caps AVAinstall at five.
                FilterCount += 1

                Dim ColExists = False

                Dim FilterSplit As Array
                ' The global filter is appended as extra " || "-separated criteria, so it narrows
                ' every node's selection.
                If Glob_Filter.Text.Trim <> "" Then
                    FilterSplit = Split(lTag(0) & " || " & Glob_Filter.Text.Trim, " || ", -1, CompareMethod.Text)
                Else
                    FilterSplit = Split(lTag(0), " || ", -1, CompareMethod.Text)
                End If

                Dim FilterDictionary = New Dictionary(Of String, String)
                Dim icrit As Integer
                For icrit = 0 To UBound(FilterSplit)

                    FilterSplit(icrit) = Trim(FilterSplit(icrit).ToString)

                    ' FindColNameFromFilter returns the leading column reference. Whatever follows
                    ' it, trimmed, is the criterion.
                    Dim FilterColID = FindColNameFromFilter(FilterSplit(icrit).ToString)
                    Dim FilterColCrit = Trim(Strings.Right(FilterSplit(icrit).ToString, Len(FilterSplit(icrit).ToString) - Len(FilterColID)))
                    ' These two steps strip one delimiter character from each end of the reference
                    ' so it can serve as a ColDictionary key.
                    FilterColID = Trim(Strings.Left(FilterColID, Len(FilterColID) - 1))
                    FilterColID = Trim(Strings.Right(FilterColID, Len(FilterColID) - 1))

                    Dim ColName As String = ""
                    ' A duplicate column makes Add throw, and On Error Resume Next moves past it,
                    ' so only the first criterion for that column is kept.
                    If ColDictionary.TryGetValue(FilterColID, ColName) Then
                        FilterDictionary.Add(ColName, FilterColCrit)
                    Else
                        ' The flag is set when the filter names an unknown column. The node's rows
                        ' are then marked as errors and no value is computed for them.
                        ColExists = True
                    End If
                Next

                If FilterDictionary.Count > 0 Then
                    ' With no known column there is no Select, so an unknown-only filter matches
                    ' nothing.
                    Dim dre() As DataRow = dt.Select(FilterWhere(FilterDictionary))

                    If Not IsNothing(dre) Then
                        Dim il As Integer
                        ' Walks the formula/ID pairs. Pairs with an empty formula or an empty ID
                        ' are skipped.
                        For il = 1 To UBound(lTag) Step 2

                            Dim IsEqual As Boolean = False
                            Dim ikor As Boolean = False
                            If Not IsNothing(lTag(il)) AndAlso lTag(il).Trim <> "" AndAlso Not IsNothing(lTag(il + 1)) AndAlso lTag(il + 1).Trim <> "" Then
                                ' Index 0 is the working formula and index 1 keeps the original
                                ' text. From index 2 on, RegelARR holds real column names and
                                ' ColumnARR the matching #key# placeholders.
                                Dim RegelARR As String() = New String(1) {}
                                RegelARR(0) = lTag(il).Trim
                                RegelARR(1) = RegelARR(0)
                                Dim ColumnARR As String() = New String(1) {}
                                ColumnARR(0) = lTag(il).Trim
                                ColumnARR(1) = ColumnARR(0)
                                For Each ColCRIT As KeyValuePair(Of String, String) In ColDictionary
                                    If InStr(",,," & RegelARR(0) & ",,,", "#" & ColCRIT.Key & "#", CompareMethod.Text) > 0 Then
                                        ' ColDictionary values have the form "column|…". Only the
                                        ' part before "|" is substituted here, which serves just
                                        ' to detect unresolved placeholders; real values are
                                        ' filled in per row below.
                                        RegelARR(0) = Replace(RegelARR(0), "#" & ColCRIT.Key & "#", Strings.Left(ColCRIT.Value, InStr(ColCRIT.Value, "|", CompareMethod.Text) - 1), , , CompareMethod.Text)
                                        ReDim Preserve RegelARR(UBound(RegelARR) + 1)
                                        RegelARR(UBound(RegelARR)) = Strings.Left(ColCRIT.Value, InStr(ColCRIT.Value, "|", CompareMethod.Text) - 1)
                                        ReDim Preserve ColumnARR(UBound(ColumnARR) + 1)
                                        ColumnARR(UBound(ColumnARR)) = "#" & ColCRIT.Key & "#"
                                    End If
                                Next
                                ' A "#" left after all known keys are replaced means the formula
                                ' uses an unknown placeholder, so it is treated as an error and
                                ' not evaluated.
                                If InStr(",,," & RegelARR(0) & ",,,", "#", CompareMethod.Text) > 0 Then
                                    IsEqual = True
                                End If
                                For Each dr1 As DataRow In dre

                                    ' An index of -1 means the ID is not in AVAcalcID. The row is
                                    ' then marked as an error, but there are no per-ID totals to
                                    ' update.
                                    Dim this_record = Array.IndexOf(AVAcalcID, lTag(il + 1).Trim)
                                    If this_record >= 0 Then
                                        ikor = False
                                    Else
                                        ikor = True
                                    End If

                                    dr1.BeginEdit()

                                    ' Reached when the ID is unknown, the filter has an unknown
                                    ' column, or the formula has an unknown placeholder. g2 only
                                    ' ever decreases, so an earlier -2 is never softened.
                                    If Not (ColExists = False AndAlso IsEqual = False) OrElse ikor Then
                                        If dr1("g2") > -2 Then
                                            dr1("g2") = -2
                                        End If
                                        If ColExists OrElse IsEqual Then
                                            If this_record >= 0 Then
                                                AVAcalcErr(this_record) = "error"
                                            End If
                                        End If
                                    End If

                                    ' g1 counts how many rule applications touched this source
                                    ' row.
                                    dr1("g1") = dr1("g1") + 1

                                    ' Resetting from the saved original makes each row start from
                                    ' the placeholder formula, not from the previous row's values.
                                    RegelARR(0) = RegelARR(1)
                                    ColumnARR(0) = ColumnARR(1)

                                    Dim ib As Integer
                                    For ib = 2 To UBound(RegelARR)
                                        ' Integer columns are substituted as whole numbers, and
                                        ' null or non-numeric values become 0.
                                        If dt.Columns(RegelARR(ib).ToString).DataType Is Type.GetType("System.Int32") OrElse dt.Columns(RegelARR(ib).ToString).DataType Is Type.GetType("System.Int64") Then
                                            If IsDBNull(dr1(RegelARR(ib))) Then
                                                RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), CStr(0), , , CompareMethod.Text)
                                            ElseIf Not IsNumeric(dr1(RegelARR(ib))) Then
                                                RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), CStr(0), , , CompareMethod.Text)
                                            Else
                                                RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), CInt(dr1(RegelARR(ib).ToString)).ToString, , , CompareMethod.Text)
                                            End If
                                        Else
                                            ' String values are inserted verbatim, and null
                                            ' becomes an empty string.
                                            If dt.Columns(RegelARR(ib).ToString).DataType Is Type.GetType("System.String") Then
                                                If IsDBNull(dr1(RegelARR(ib))) Then
                                                    RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), "", , , CompareMethod.Text)
                                                Else
                                                    RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), dr1(RegelARR(ib).ToString).ToString, , , CompareMethod.Text)
                                                End If
                                            Else
                                                If IsDBNull(dr1(RegelARR(ib))) Then
                                                    ' Other types are formatted with CalcDigits
                                                    ' decimals. For example, with CalcDigits = 2 the
                                                    ' value 3.14159 becomes "3.14" and null becomes
                                                    ' "0.00".
                                                    RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), Format(0.0, "#0." & New String("0"c, CalcDigits)).ToString, , , CompareMethod.Text)
                                                ElseIf Not IsNumeric(dr1(RegelARR(ib))) Then
                                                    RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), Format(0.0, "#0." & New String("0"c, CalcDigits)).ToString, , , CompareMethod.Text)
                                                Else
                                                    RegelARR(0) = Replace(RegelARR(0), ColumnARR(ib), Format(CDbl(dr1(RegelARR(ib).ToString)), "#0." & New String("0"c, CalcDigits)).ToString, , , CompareMethod.Text)
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' dr and dm are form-level, so this row object is the one
                                    ' committed or cancelled further down.
                                    dr = dm.NewRow
                                    dr.BeginEdit()

                                    ' A running number: the first result row gets 1.
                                    dr.Item("b0") = dm.Rows.Count + 1

                                    dr.Item("b1") = ColExists

                                    dr.Item("b2") = IsEqual

                                    dr.Item("b3") = ikor

                                    dr.Item("b4") = dr1("a1")
                                    dr.Item("b5") = dr1("a1")
                                    dr.Item("b6") = lTag(il + 1).Trim
                                    ' For an unknown ID, b7 and b8 stay unset.
                                    If this_record > -1 Then
                                        dr.Item("b7") = AVAlongText(this_record)
                                        dr.Item("b8") = AVAme(this_record)
                                    End If
                                    dr.Item("b9") = nNode.FullPath
                                    dr.Item("b10") = lTag(0)
                                    dr.Item("b11") = lTag(il).Trim
                                    dr.Item("b12") = RegelARR(0)


                                    Dim ifilter = ""


                                    ' Only formulas whose columns and placeholders all resolved
                                    ' get a value in b13.
                                    If ColExists = False AndAlso IsEqual = False Then
                                        Dim isIf As Boolean = False
                                        Dim returnIf As Double = 0

                                        ' A formula is sent to Formula_IfElse when it starts with
                                        ' "IF " and contains " THEN ", ignoring case. That call
                                        ' can also set ifilter.
                                        If Strings.Left(RegelARR(0), 3).ToLower = "IF ".ToLower AndAlso InStr(RegelARR(0), " THEN ", CompareMethod.Text) > 0 Then
                                            isIf = Formula_IfElse(returnIf, RegelARR(0), ifilter)
                                        End If

                                        If isIf Then
                                            ' Rounding is to three decimals with halves away from
                                            ' zero, so 2.0005 becomes 2.001.
                                            dr.Item("b13") = Math.Round(returnIf, 3, MidpointRounding.AwayFromZero)
                                        Else
                                            dr.Item("b13") = Math.Round(calc.evaluate(RegelARR(0), DecimalSeparator, ";"), 3, MidpointRounding.AwayFromZero)
                                        End If

                                        ' A zero result counts as a warning unless the IF branch
                                        ' set ifilter to NULL.
                                        If dr.Item("b13") = 0 AndAlso ifilter.ToLower <> "NULL".ToLower Then
                                            If dr1("g2") > -1 Then
                                                dr1("g2") = -1
                                            End If
                                            ' In VB, an unset (Nothing) entry compares equal to
                                            ' "", so a warning is recorded only where no error was
                                            ' recorded before.
                                            If this_record >= 0 AndAlso AVAcalcErr(this_record) = "" Then
                                                AVAcalcErr(this_record) = "warning"
                                            End If
                                        End If

                                    End If

                                    ' Copies the row's comment-column text when a comment column
                                    ' was found.
                                    If FilterIsComment <> "" Then
                                        If dr1(FilterIsComment).ToString.Trim <> "" Then
                                            dr("b14") = dr1(FilterIsComment)
                                        Else
                                            dr("b14") = ""
                                        End If
                                    Else
                                        dr("b14") = ""
                                    End If

                                    ' An ifilter of NULL drops the result row and rolls back this
                                    ' row's g1/g2 edits. Only kept results count toward
                                    ' AVAcalcCOUNT and AVAcalcSUM.
                                    If ifilter.ToLower <> "NULL".ToLower Then
                                        dr.EndEdit()

                                        dm.Rows.Add(dr)

                                        dr1.EndEdit()

                                        If this_record >= 0 Then
                                            AVAcalcCOUNT(this_record) += 1
                                            AVAcalcSUM(this_record) += CDbl(dr("b13"))
                                        End If

                                    Else

                                        dr.CancelEdit()

                                        dr1.CancelEdit()

                                    End If

                                Next
                            End If
                        Next
                    End If

                End If
            End If



        End If

    End Sub

    ''' <summary>
    ''' Visits the children of tNode depth-first, each node before its own children. tNode itself is
    ''' not processed. The arrays are shared ByRef, so totals build up across the whole subtree.
    ''' </summary>
    Private Sub NodeCalcRecursive(tNode As TreeNode, ByRef AVAcalcCOUNT() As Integer, ByRef AVAcalcSUM() As Double, ByRef AVAcalcErr() As String)

        On Error Resume Next

        For Each tcal As TreeNode In tNode.Nodes

            NodeCalc(tcal, AVAcalcCOUNT, AVAcalcSUM, AVAcalcErr)

            NodeCalcRecursive(tcal, AVAcalcCOUNT, AVAcalcSUM, AVAcalcErr)

        Next

    End Sub

    ''' <summary>
    ''' Keys have the form "column|x". lc(0) is the column name and lc(1) is passed on to FilterSub.
    ''' Each value may hold several ";"-separated criteria, and every criterion of every key is
    ''' joined with AND. An empty dictionary yields "".
    ''' </summary>
    Public Function FilterWhere(ByVal nDict As Dictionary(Of String, String)) As String

        On Error Resume Next

        FilterWhere = ""
        For Each kvp As KeyValuePair(Of String, String) In nDict
            Dim lc = Split(kvp.Key, "|", -1, CompareMethod.Text)
            Dim SplitValue As String = kvp.Value.ToString

            ' "a;b" becomes two conditions on the same column that must both hold.
            Dim critArr = Split(SplitValue, ";", -1, CompareMethod.Text)

            Dim wi As Integer
            For wi = 0 To UBound(critArr)

                Dim SplitWorkStr As String

                ' The sql( form is a raw expression. Only the "sql" prefix is removed, so the
                ' surrounding parentheses stay part of the condition.
                If UCase(Strings.Left(critArr(wi).ToString.Trim, 4)) = UCase("sql(") AndAlso Strings.Right(critArr(wi).ToString.Trim, 1) = ")" OrElse UCase(Strings.Left(critArr(wi).ToString.Trim, 5)) = UCase("sql (") AndAlso Strings.Right(critArr(wi).ToString.Trim, 1) = ")" Then

                    SplitWorkStr = critArr(wi).ToString.Trim
                    SplitWorkStr = Strings.Right(SplitWorkStr, SplitWorkStr.Length - 3).Trim
                    ' Double quotes become single quotes, which DataTable expressions use for
                    ' string literals.
                    SplitWorkStr = Replace(SplitWorkStr, """", "'", , , CompareMethod.Text)
                    ' The bracketed form is replaced first, so "[#Field#]" does not become
                    ' "[[col]]". For example, "sql(#Field# > 5)" on column Menge gives "(([Menge]
                    ' > 5)" minus nothing extra, that is "([Menge] > 5)".
                    SplitWorkStr = Replace(SplitWorkStr, "[#Field#]", "[" & lc(0) & "]", , , CompareMethod.Text)
                    SplitWorkStr = Replace(SplitWorkStr, "#Field#", "[" & lc(0) & "]", , , CompareMethod.Text)
                    ' #Header# placeholders are mapped to the filter grid column's Name, which the
                    ' row data uses.
                    For icol As Integer = 0 To Me.DataGridViewFilter.Columns.Count - 1
                        SplitWorkStr = Replace(SplitWorkStr, "[#" & Me.DataGridViewFilter.Columns(icol).HeaderText & "#]", "[" & Me.DataGridViewFilter.Columns(icol).Name & "]", , , CompareMethod.Text)
                        SplitWorkStr = Replace(SplitWorkStr, "#" & Me.DataGridViewFilter.Columns(icol).HeaderText & "#", "[" & Me.DataGridViewFilter.Columns(icol).Name & "]", , , CompareMethod.Text)
                    Next

                    FilterWhere = FilterWhere & SplitWorkStr & " AND "

                ElseIf UCase(Strings.Left(critArr(wi).ToString.Trim, 5)) = UCase("sql*(") AndAlso Strings.Right(critArr(wi).ToString.Trim, 1) = ")" OrElse UCase(Strings.Left(critArr(wi).ToString.Trim, 6)) = UCase("sql* (") AndAlso Strings.Right(critArr(wi).ToString.Trim, 1) = ")" Then

                    ' The sql*( form is reduced to the text inside the parentheses. The extra Trim
                    ' absorbs the space in "sql* (".
                    SplitWorkStr = critArr(wi).ToString.Trim
                    SplitWorkStr = Strings.Right(SplitWorkStr, SplitWorkStr.Length - 4).Trim
                    SplitWorkStr = Strings.Left(SplitWorkStr, SplitWorkStr.Length - 1)
                    SplitWorkStr = Strings.Right(SplitWorkStr, SplitWorkStr.Length - 1)
                    SplitWorkStr = Replace(SplitWorkStr, """", "'", , , CompareMethod.Text)

                    FilterWhere = FilterWhere & "("

                    ' Each "|" alternative becomes a LIKE test joined with OR. For example,
                    ' "sql*(A*|B%)" gives "([col] like 'A*' OR [col] like 'B%')".
                    Dim mArr = Split(SplitWorkStr.Trim, "|", -1, CompareMethod.Text)

                    Dim ist As Integer
                    For ist = 0 To UBound(mArr)
                        If ist > 0 Then
                            FilterWhere = FilterWhere & " OR "
                        End If
                        FilterWhere = FilterWhere & "[" & lc(0) & "] like '" & mArr(ist).Trim & "'"
                    Next

                    FilterWhere = FilterWhere & ") AND "

                Else

                    ' FilterSub returns an array whose element 1 is the operator and element 2 the
                    ' operand. A lone criterion is passed untrimmed, and multiple ones are
                    ' trimmed.
                    Dim returnSplit = FilterSub(IIf(UBound(critArr) = 0, critArr(wi).ToString, Trim(critArr(wi).ToString)).ToString, lc(1))

                    Dim SplitReturn() As String = returnSplit

                    ' "is null" also matches empty strings, so blank text cells count as null.
                    If SplitReturn(1).ToString.Trim.ToLower = "is null".Trim.ToLower Then
                        FilterWhere = FilterWhere & "([" & lc(0) & "] is null OR [" & lc(0) & "] ='') AND "
                    Else
                        FilterWhere = FilterWhere & "([" & lc(0) & "] " & SplitReturn(1).ToString & " " & SplitReturn(2).ToString & ") AND "
                    End If

                End If

            Next

        Next

        ' Removes the separator left after the last condition.
        If Strings.Right(FilterWhere, 5).ToLower = " AND ".ToLower Then FilterWhere = Strings.Left(FilterWhere, Len(FilterWhere) - 5)

    End Function

End Class
