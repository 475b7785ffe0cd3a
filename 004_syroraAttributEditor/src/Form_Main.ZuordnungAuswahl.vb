' Handles a tab panel with nine numbered control rows (digits 1 to 9), each with Allg_OZ,
' Allg_UnitType and Allg_Formel text boxes and their picker buttons. A picker button places a
' shared popup panel (OZgridP, OZspaltenP or OZfunctionsP) just below its own parent panel and
' stores its last name character in that panel's Tag. A later double-click in the popup reads the
' Tag back, finds the matching text box in pan_Tab3 by name, and writes the chosen value into it.
' The OZgrid tree is opened and closed in two ways: by walking rows upward and comparing Level,
' and by comparing prefixes of the Structure column. All methods except the Paint handler start
' with On Error Resume Next, so a failing statement is skipped and the method continues.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True when the user confirms the global filter reset; none of the methods below read
    ''' it.
    ''' </summary>
    Private CalcFilter As Boolean

    ''' <summary>
    ''' Tree grid shown inside OZgridP. Its rows use the columns WBSzeroFalse, Type, UnitType,
    ''' Structure, StructureZeroFalse, OutlineText, TextInfo and KEY, and each row's Level gives its
    ''' depth in the hierarchy.
    ''' </summary>
    Private WithEvents OZgrid As EvteRio.Windows.iGridLib.iGrid
    ''' <summary>
    ''' Popup for the column picker; its Tag holds the digit of the row whose xSpalten button opened
    ''' it.
    ''' </summary>
    Friend WithEvents OZspaltenP As Panel
    Friend WithEvents OZspalten As TreeView
    ''' <summary>
    ''' Popup for the function picker; its Tag holds the digit of the row whose xFunction button
    ''' opened it.
    ''' </summary>
    Friend WithEvents OZfunctionsP As Panel
    Friend WithEvents OZfunctions As TreeView
    ''' <summary>
    ''' Shares one spot with OZgrid: H01a shows this browser and hides the grid, and H01b switches
    ''' back.
    ''' </summary>
    Friend WithEvents OZhtml As WebBrowser
    Friend WithEvents H01b As Button
    Friend WithEvents H01a As Button
    Friend WithEvents xGlob_Filter As Button
    Friend WithEvents H00a As Button
    Friend WithEvents H00b As Button


    ''' <summary>
    ''' Asks for confirmation and shows the default text kept in Glob_Filter.Tag. The filter only
    ''' changes if the user answers Yes; answering No leaves everything as it was.
    ''' </summary>
    Private Sub xGlob_Filter_Click(sender As Object, e As EventArgs) Handles xGlob_Filter.Click
        On Error Resume Next

        Ausblenden()
        Fokus.Focus()
        '---------------------------
        If MsgBox(SprachInfo(368) & vbNewLine + vbNewLine + Glob_Filter.Tag.ToString, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = vbYes Then
            ' Restores the default from Glob_Filter.Tag. The reset button then stays on only while
            ' Glob_Filter.Tag holds a non-empty value that differs from the restored text.
            Glob_Filter.Text = Glob_Filter.Tag.ToString
            If Not IsNothing(Glob_Filter.Tag) AndAlso Glob_Filter.Tag.ToString <> "" AndAlso Glob_Filter.Tag.ToString <> Glob_Filter.Text Then
                xGlob_Filter.Enabled = True
            Else
                xGlob_Filter.Enabled = False
            End If
            ' Replace starts at position 1 with count -1, so every " || " becomes a line break and
            ' case is ignored; for example "a || b" shows as two tooltip lines.
            ToolTipInfo.SetToolTip(Glob_Filter, Replace(Glob_Filter.Text, " || ", vbNewLine, 1, -1, CompareMethod.Text))
            ' Passes the trimmed text to MAPPini.WertSchreiben under section "Show" and key
            ' "FilterGlobal"; the text box itself keeps its untrimmed value.
            MAPPini.WertSchreiben("Show", "FilterGlobal", Glob_Filter.Text.Trim)
            CalcFilter = True
        End If
        '------
    End Sub

    Private Sub Glob_Filter_GotFocus(sender As Object, e As EventArgs) Handles Glob_Filter.GotFocus
        On Error Resume Next
        Ausblenden()

    End Sub

    ''' <summary>
    ''' One handler serves all nine xOZ buttons and makes the same Ausblenden call as every other
    ''' GotFocus handler on this panel.
    ''' </summary>
    Private Sub xOZ_GotFocus(sender As Object, e As EventArgs) Handles xOZ9.GotFocus, xOZ8.GotFocus, xOZ7.GotFocus, xOZ6.GotFocus, xOZ5.GotFocus, xOZ4.GotFocus, xOZ3.GotFocus, xOZ2.GotFocus, xOZ1.GotFocus
        On Error Resume Next

        Ausblenden()
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub xOZ_Click(sender As Object, e As EventArgs) Handles xOZ9.Click, xOZ8.Click, xOZ7.Click, xOZ6.Click, xOZ5.Click, xOZ4.Click, xOZ3.Click, xOZ2.Click, xOZ1.Click
        On Error Resume Next

        Ausblenden()

        '-------------------------
        ' var
        '-------------------------
        Dim PaP As Panel
        ' sender is typed Object, so Parent is resolved at run time; the button's parent panel is
        ' the anchor for placing the popup.
        PaP = sender.Parent
        Dim ID As String
        '-------------------------
        ' Pan Pos
        '-------------------------
        OZgridP.Top = PaP.Top + PaP.Height - 1
        OZgridP.Left = PaP.Left
        OZgridP.Height = pan_Tab3.Height - OZgridP.Top - 10
        OZgridP.Width = pan_Tab3.Width - OZgridP.Left - 10
        ' H00b is shown only when AVAgrid has no current row; otherwise it is hidden and the
        ' tooltip of H00a is rebuilt for that row.
        If Not (IsNothing(AVAgrid.CurRow)) Then
            '-------------------------
            ' AVA Text
            '-------------------------
            H00b.Visible = False
            ' The text comes from AVAGrid_TooltipText for the current AVAgrid row, called with an
            ' empty key argument. If the result is blank the tooltip is just H00a.Tag; otherwise
            ' an 85-character line of "¯" separates the Tag from that text.
            ID = AVAGrid_TooltipText(AVAgrid, AVAgrid.CurRow.Index, "")
            If Trim(ID) = "" Then
                ToolTipInfo.SetToolTip(H00a, H00a.Tag.ToString)
            Else
                ToolTipInfo.SetToolTip(H00a, H00a.Tag.ToString + vbNewLine + New String("¯"c, 85) + vbNewLine + ID)
            End If

        Else
            H00b.Visible = True
        End If
        '-------------------------
        ' Grid focus
        '-------------------------
        With OZgrid
            .SuspendLayout()
            ' Only the last character of the button name is used, so xOZ3 resolves to Allg_OZ3;
            ' Find searches nested controls, and FirstOrDefault gives Nothing if no control has
            ' that name.
            Dim xAllg_OZ As TextBox = pan_Tab3.Controls.Find("Allg_OZ" & Strings.Right(sender.Name, 1), True).FirstOrDefault

            .Cols("UnitType").MinWidth = 35
            ' If the row's text box has a value, the grid jumps to the first row whose
            ' WBSzeroFalse equals it, ignoring case and without trimming. Otherwise the whole tree
            ' is collapsed back to its top level.
            If .Rows.Count > 0 AndAlso xAllg_OZ.Text.Trim <> "" Then
                For zaehler As Integer = 0 To .Rows.Count - 1

                    If .Cells(zaehler, "WBSzeroFalse").Text.ToLower = xAllg_OZ.Text.ToLower Then
                        ' Ancestor walk: L starts one level above the match, and the first Title
                        ' or Root row found above at level L is expanded before L drops by one.
                        ' For a match at level 3, this opens the nearest such rows at levels 2, 1
                        ' and 0 in turn. Rows at level L of any other type are passed over without
                        ' lowering L.
                        Dim L = .Rows(zaehler).Level
                        L -= 1
                        For zähler2 = zaehler - 1 To 0 Step -1
                            If .Rows(zähler2).Level = L Then
                                If .Cells(zähler2, "Type").Text.ToLower = "Title".ToLower Or
                                    .Cells(zähler2, "Type").Text.ToLower = "Root".ToLower Then
                                    If .Rows(zähler2).Expanded = False Then
                                        .Rows(zähler2).Expanded = True
                                    End If
                                    L -= 1
                                End If
                            End If
                        Next

                        ' Exit For stops at the first matching row, so a duplicate WBSzeroFalse
                        ' further down is never selected.
                        .Rows(zaehler).Selected = True
                        .Rows(zaehler).EnsureVisible()
                        Exit For
                    End If
                Next
            Else
                ' Every row is collapsed first, and then only row 0 is opened. On an empty grid
                ' the access to Rows(0) fails, and On Error Resume Next skips it.
                For zaehler As Integer = 0 To .Rows.Count - 1
                    .Rows(zaehler).Expanded = False
                Next
                .Rows(0).Expanded = True
            End If
            .ResumeLayout()
            .Refresh()
        End With

        '-------------------------
        ' Pan Typ und Grid
        '-------------------------
        OZgridP.Tag = Strings.Right(sender.Name, 1)
        ' The digit stored in OZgridP.Tag just above is what the double-click handlers read to
        ' find the Allg_OZ box to fill.
        OZgridP.Visible = True
        OZgridP.BringToFront()
        OZgrid.Focus()

        '--------
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub OZgrid_AfterRowStateChanged(sender As Object, e As EvteRio.Windows.iGridLib.iGAfterRowStateChangedEventArgs) Handles OZgrid.AfterRowStateChanged
        On Error Resume Next
        ' Runs after any expand or collapse of a row, including the ones done by the button
        ' handlers below.
        UpdateRowID(OZgrid)
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub OZgrid_CurRowChanged(sender As Object, e As EventArgs) Handles OZgrid.CurRowChanged
        On Error Resume Next
        With OZgrid
            '------------
            ' OZgrid Type
            '------------
            If .Rows.Count = 0 Then
                H01a.Enabled = False
            Else
                If IsNothing(.CurRow) Then
                    H01a.Enabled = False
                Else
                    If .Cells(.CurRow.Index, "Type").Text = "Title" Then
                        H01a.Enabled = False
                    Else
                        If .CurRow.Visible = False Then
                            H01a.Enabled = False
                        Else
                            ' HTML Button an aus
                            If .Cells(.CurRow.Index, "Type").Text = "Root" OrElse .Cells(.CurRow.Index, "TextInfo").Text <> "" Then
                                H01a.Enabled = True
                            Else
                                H01a.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub OZgrid_CellDoubleClick(sender As Object, e As EvteRio.Windows.iGridLib.iGCellDoubleClickEventArgs) Handles OZgrid.CellDoubleClick
        On Error Resume Next

        ' Wrapping the Type in pipes makes InStr match whole entries only, so "element" is not
        ' found inside "elementgroup", and Title or Root rows are rejected. An empty Type gives
        ' "||", which the "|||" padding contains, so rows without a Type also pass.
        If InStr("|||item|maingroup|elementgroup|element|subelement|component|||", "|" & OZgrid.Cells(e.RowIndex, "Type").Text.ToLower & "|", CompareMethod.Text) > 0 Then
            Dim xAllg_OZ1 As TextBox
            ' The digit saved in OZgridP.Tag picks the target box. Setting its Text raises
            ' Allg_OZ_TextChanged, which fills in the unit type and the tooltip for that row.
            xAllg_OZ1 = pan_Tab3.Controls.Find("Allg_OZ" & OZgridP.Tag.ToString, True).FirstOrDefault

            xAllg_OZ1.Text = OZgrid.Cells(e.RowIndex, "WBSzeroFalse").Text
            OZgridP.Visible = False
            xAllg_OZ1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the row header accepts a row under the same Type rule and fills the same
    ''' text box as double-clicking a cell.
    ''' </summary>
    Private Sub OZgrid_RowHdrDoubleClick(sender As Object, e As EvteRio.Windows.iGridLib.iGRowHdrDoubleClickEventArgs) Handles OZgrid.RowHdrDoubleClick
        On Error Resume Next

        If InStr("|||item|maingroup|elementgroup|element|subelement|component|||", "|" & OZgrid.Cells(e.RowIndex, "Type").Text.ToLower & "|", CompareMethod.Text) > 0 Then
            Dim xAllg_OZ1 As TextBox
            xAllg_OZ1 = pan_Tab3.Controls.Find("Allg_OZ" & OZgridP.Tag.ToString, True).FirstOrDefault

            xAllg_OZ1.Text = OZgrid.Cells(e.RowIndex, "WBSzeroFalse").Text
            OZgridP.Visible = False
            xAllg_OZ1.Focus()
        End If
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub OZgrid_RequestCellToolTipText(sender As Object, e As EvteRio.Windows.iGridLib.iGRequestCellToolTipTextEventArgs) Handles OZgrid.RequestCellToolTipText
        On Error Resume Next
        With OZgrid
            ' Only the two Structure columns get a custom tooltip; for any other column e.Text is
            ' left as the grid supplied it.
            Dim ID = .Cols(e.ColIndex).Key
            If ID.ToLower = "StructureZeroFalse".ToLower Or
                ID.ToLower = "StructureZeroTrue".ToLower Then
                e.Text = AVAGrid_TooltipText(OZgrid, e.RowIndex, ID)
            End If

        End With
    End Sub

    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub Allg_OZ_GotFocus(sender As Object, e As EventArgs) Handles Allg_OZ9.GotFocus, Allg_OZ8.GotFocus, Allg_OZ7.GotFocus, Allg_OZ6.GotFocus, Allg_OZ5.GotFocus, Allg_OZ4.GotFocus, Allg_OZ3.GotFocus, Allg_OZ2.GotFocus, Allg_OZ1.GotFocus
        On Error Resume Next
        Ausblenden()

    End Sub

    Private Sub Allg_OZ_TextChanged(sender As Object, e As EventArgs) Handles Allg_OZ9.TextChanged, Allg_OZ8.TextChanged, Allg_OZ7.TextChanged, Allg_OZ6.TextChanged, Allg_OZ5.TextChanged, Allg_OZ4.TextChanged, Allg_OZ3.TextChanged, Allg_OZ2.TextChanged, Allg_OZ1.TextChanged
        On Error Resume Next
        '-------------------------
        ' var
        '-------------------------
        Dim xAllg_UnitType As TextBox = pan_Tab3.Controls.Find("Allg_UnitType" & Strings.Right(sender.Name, 1), True).FirstOrDefault
        Dim tipText As String = ""

        xAllg_UnitType.Text = ""
        '------------------------------
        '------------------------------
        '------------------------------
        Dim xAllg_OZ As TextBox
        xAllg_OZ = sender

        If xAllg_OZ.Text.Trim <> "" Then
            With OZgrid

                For zaehler As Integer = 0 To OZgrid.Rows.Count - 1

                    ' Here the entered text is trimmed before the case-insensitive comparison, and
                    ' only the first matching row is used.
                    If .Cells(zaehler, "WBSzeroFalse").Text.ToLower = xAllg_OZ.Text.Trim.ToLower Then
                        ' The tooltip starts with the matched row, indented by Level×3 spaces.
                        ' Each ancestor found above it is then put in front, so the text reads
                        ' from the top down. For a match at level 2: the level 0 line has no
                        ' indent, level 1 has 3 spaces, and the match has 6.
                        Dim L = .Rows(zaehler).Level
                        xAllg_UnitType.Text = .Cells(zaehler, "UnitType").Text
                        '--------------------
                        tipText = StrDup(L * 3, " ") +
                            .Cells(zaehler, "StructureZeroFalse").Text + " " +
                            .Cells(zaehler, "OutlineText").Text

                        '--------------------
                        L -= 1
                        '--------------------
                        For zähler2 = zaehler - 1 To 0 Step -1
                            ' Same ancestor rule as the grid positioning: only a Title or Root row
                            ' at the expected level counts, and each hit moves the search one
                            ' level up.
                            If .Rows(zähler2).Level = L Then
                                If .Cells(zähler2, "Type").Text.ToLower = "Title".ToLower Or
                                    .Cells(zähler2, "Type").Text.ToLower = "Root".ToLower Or
                                     .Cells(zähler2, "Type").Text.ToLower = "Root".ToLower Then
                                    tipText = StrDup(L * 3, " ") +
                            .Cells(zähler2, "StructureZeroFalse").Text + " " +
                            .Cells(zähler2, "OutlineText").Text +
                            vbNewLine + tipText
                                    L -= 1
                                End If
                            End If
                        Next
                        '--------------------
                        Exit For
                    End If

                Next

            End With
        End If
        ' The tooltip is set even when tipText is empty, which removes an outdated one.
        ' CheckAVAsave runs after every edit.
        ToolTipInfo.SetToolTip(xAllg_OZ, tipText)
        CheckAVAsave()
    End Sub
    Private Sub Allg_UnitType_GotFocus(sender As Object, e As EventArgs) Handles Allg_UnitType9.GotFocus, Allg_UnitType8.GotFocus, Allg_UnitType7.GotFocus, Allg_UnitType6.GotFocus, Allg_UnitType5.GotFocus, Allg_UnitType4.GotFocus, Allg_UnitType3.GotFocus, Allg_UnitType2.GotFocus, Allg_UnitType1.GotFocus
        On Error Resume Next
        Ausblenden()

    End Sub


    Private Sub xSpalten_GotFocus(sender As Object, e As EventArgs) Handles xSpalten9.GotFocus, xSpalten8.GotFocus, xSpalten7.GotFocus, xSpalten6.GotFocus, xSpalten5.GotFocus, xSpalten4.GotFocus, xSpalten3.GotFocus, xSpalten2.GotFocus, xSpalten1.GotFocus
        On Error Resume Next

        Ausblenden()

    End Sub

    ''' <summary>
    ''' Places OZspaltenP exactly as xOZ_Click places OZgridP, but does no work on the grid.
    ''' </summary>
    Private Sub xSpalten_Click(sender As Object, e As EventArgs) Handles xSpalten9.Click, xSpalten8.Click, xSpalten7.Click, xSpalten6.Click, xSpalten5.Click, xSpalten4.Click, xSpalten3.Click, xSpalten2.Click, xSpalten1.Click
        On Error Resume Next

        Ausblenden()

        '-------------------------
        ' var
        '-------------------------
        Dim PaP As Panel
        PaP = sender.Parent
        '-------------------------
        ' Pan Pos
        '-------------------------
        OZspaltenP.Top = PaP.Top + PaP.Height - 1
        OZspaltenP.Left = PaP.Left
        OZspaltenP.Height = pan_Tab3.Height - OZspaltenP.Top - 10
        OZspaltenP.Width = pan_Tab3.Width - OZspaltenP.Left - 10

        OZspaltenP.Visible = True
        ' OZspalten_DoubleClick reads this digit to find the Allg_Formel box that should receive
        ' the column name.
        OZspaltenP.Tag = Strings.Right(sender.Name, 1)
        OZspaltenP.BringToFront()
        OZspalten.Focus()

        '--------
    End Sub
    '=========================================================================================
    '=========================================================================================

    Private Sub OZspalten_DoubleClick(sender As Object, e As EventArgs) Handles OZspalten.DoubleClick
        On Error Resume Next

        '-------------------------
        ' var
        '-------------------------
        If IsNothing(OZspalten.SelectedNode) Then Exit Sub
        ' If no node is selected or its text is blank, the method returns early: the formula is
        ' not changed and the popup stays open.
        If OZspalten.SelectedNode.Text.Trim = "" Then Exit Sub
        Dim TB As TextBox
        TB = pan_Tab3.Controls.Find("Allg_Formel" & OZspaltenP.Tag.ToString, True).FirstOrDefault
        '------------------------------
        If TB.SelectionLength > 0 Then
            ' A selection is replaced by the node text wrapped in "#". For example, with Text
            ' "a+b", SelectionStart 2 and SelectionLength 1, the result is "a+" + "#X#" + Right(…,
            ' 0), which gives "a+#X#".
            TB.Text = Strings.Left(TB.Text, TB.SelectionStart) + "#" + OZspalten.SelectedNode.Text + "#" + Strings.Right(TB.Text, TB.TextLength - TB.SelectionStart - TB.SelectionLength)
        Else
            ' The branches for the start and the end are special cases of the general insert at
            ' the caret. For example, with Text "ab" and the caret at 1, the result is "a#X#b".
            If TB.SelectionStart = 0 Then
                TB.Text = "#" + OZspalten.SelectedNode.Text + "#" + TB.Text
            Else
                If TB.SelectionStart = Len(TB.Text) Then
                    TB.Text &= "#" + OZspalten.SelectedNode.Text + "#"
                Else
                    TB.Text = Strings.Left(TB.Text, TB.SelectionStart) + "#" + OZspalten.SelectedNode.Text + "#" + Strings.Right(TB.Text, TB.TextLength - TB.SelectionStart)
                End If
            End If
        End If
        ' The caret moves to the end of the text, not to just after the inserted name.
        TB.SelectionStart = TB.Text.Length
        ' The popup closes only after a successful insert, and focus goes back to the formula box.
        OZspaltenP.Visible = False
        TB.Focus()
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub xFunction_GotFocus(sender As Object, e As EventArgs) Handles xFunction9.GotFocus, xFunction8.GotFocus, xFunction7.GotFocus, xFunction6.GotFocus, xFunction5.GotFocus, xFunction4.GotFocus, xFunction3.GotFocus, xFunction2.GotFocus, xFunction1.GotFocus
        On Error Resume Next

        Ausblenden()
    End Sub

    Private Sub xFunction_Click(sender As Object, e As EventArgs) Handles xFunction9.Click, xFunction8.Click, xFunction7.Click, xFunction6.Click, xFunction5.Click, xFunction4.Click, xFunction3.Click, xFunction2.Click, xFunction1.Click
        On Error Resume Next

        Ausblenden()

        '-------------------------
        ' var
        '-------------------------
        Dim PaP As Panel
        PaP = sender.Parent
        '-------------------------
        ' Pan Pos
        '-------------------------
        OZfunctionsP.Top = PaP.Top + PaP.Height - 1
        OZfunctionsP.Left = PaP.Left
        OZfunctionsP.Height = pan_Tab3.Height - OZfunctionsP.Top - 10
        OZfunctionsP.Width = pan_Tab3.Width - OZfunctionsP.Left - 10

        OZfunctionsP.Visible = True
        OZfunctionsP.Tag = Strings.Right(sender.Name, 1)
        OZfunctionsP.BringToFront()
        OZfunctions.Focus()

        '--------
    End Sub
    '=========================================================================================
    '=========================================================================================

    Private Sub OZfunctions_DoubleClick(sender As Object, e As EventArgs) Handles OZfunctions.DoubleClick
        On Error Resume Next

        '-------------------------
        ' var
        '-------------------------
        If IsNothing(OZfunctions.SelectedNode) Then Exit Sub
        If OZfunctions.SelectedNode.Text.Trim = "" Then Exit Sub
        Dim TB As TextBox
        TB = pan_Tab3.Controls.Find("Allg_Formel" & OZfunctionsP.Tag.ToString, True).FirstOrDefault
        '------------------------------
        If TB.SelectionLength > 0 Then
            ' Works like the column insert, except that function names are padded with single
            ' spaces instead of being wrapped in "#".
            TB.Text = Strings.Left(TB.Text, TB.SelectionStart) + " " + OZfunctions.SelectedNode.Text + " " + Strings.Right(TB.Text, TB.TextLength - TB.SelectionStart - TB.SelectionLength)
        Else
            If TB.SelectionStart = 0 Then
                TB.Text = " " + OZfunctions.SelectedNode.Text + " " + TB.Text
            Else
                If TB.SelectionStart = Len(TB.Text) Then
                    TB.Text &= " " + OZfunctions.SelectedNode.Text + " "
                Else
                    TB.Text = Strings.Left(TB.Text, TB.SelectionStart) + " " + OZfunctions.SelectedNode.Text + " " + Strings.Right(TB.Text, TB.TextLength - TB.SelectionStart)
                End If
            End If
        End If
        TB.SelectionStart = TB.Text.Length
        OZfunctionsP.Visible = False
        TB.Focus()
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub Allg_Formel_GotFocus(sender As Object, e As EventArgs) Handles Allg_Formel9.GotFocus, Allg_Formel8.GotFocus, Allg_Formel7.GotFocus, Allg_Formel6.GotFocus, Allg_Formel5.GotFocus, Allg_Formel4.GotFocus, Allg_Formel3.GotFocus, Allg_Formel2.GotFocus, Allg_Formel1.GotFocus
        On Error Resume Next
        Ausblenden()

    End Sub

    Private Sub Allg_Formel_TextChanged(sender As Object, e As EventArgs) Handles Allg_Formel9.TextChanged, Allg_Formel8.TextChanged, Allg_Formel7.TextChanged, Allg_Formel6.TextChanged, Allg_Formel5.TextChanged, Allg_Formel4.TextChanged, Allg_Formel3.TextChanged, Allg_Formel2.TextChanged, Allg_Formel1.TextChanged
        On Error Resume Next

        Dim tb As TextBox
        tb = sender
        ' The tooltip shows the whole formula, so a long formula can be read in full; CheckAVAsave
        ' runs after each change.
        ToolTipInfo.SetToolTip(tb, tb.Text)
        CheckAVAsave()
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Private Sub H04a_Paint(sender As Object, e As PaintEventArgs) Handles H01a.Paint, H01b.Paint, H00a.Paint, H00b.Paint, H04b.Paint, H11.Paint, H04a.Paint, H08.Paint, H09.Paint, H10.Paint, H12.Paint, H13.Paint, H14.Paint, H15.Paint, H16.Paint, H17.Paint, H18.Paint, H19.Paint
        '-------------------------
        ' Icon horizon
        '-------------------------
        Dim myGraphic As Graphics = e.Graphics
        ' Draws a line along the top edge of each listed button in OZgridP.BackColor. For H01a and
        ' H01b it also draws one down the left edge. Only the pen created here is disposed,
        ' because the Graphics object belongs to the paint event.
        Dim myPen = New Pen(OZgridP.BackColor)
        Dim myPoint1 = New Point(0, 0)
        Dim myPoint2 = New Point(sender.width, 0)
        myGraphic.DrawLine(myPen, myPoint1, myPoint2)

        If sender.name = "H01a" OrElse sender.name = "H01b" Then
            Dim myPoint3 = New Point(0, sender.height)
            myGraphic.DrawLine(myPen, myPoint1, myPoint3)
        End If
        myPen.Dispose()
    End Sub

    Private Sub H00a_Click(sender As Object, e As EventArgs) Handles H00a.Click
        On Error Resume Next
        '-------------------------
        OZgrid.Focus()
        ' Finds the OZgrid row whose KEY matches the KEY of the current AVAgrid row and opens its
        ' ancestors. Here only rows with Type exactly "Title" are opened, not Root rows.
        ' BeginUpdate and EndUpdate bundle the changes into a single repaint.
        If Not (IsNothing(AVAgrid.CurRow)) Then
            With OZgrid
                '----------------
                For zaehler As Integer = 0 To .Rows.Count - 1
                    If .Rows(zaehler).Cells("KEY").Text = AVAgrid.CurRow.Cells("KEY").Text Then
                        '-----------------
                        ' Are objects expanded?
                        '-----------------
                        Dim L = .Rows(zaehler).Level - 1
                        .BeginUpdate()
                        For zähler2 = zaehler - 1 To 0 Step -1
                            If .Cells(zähler2, "Type").Text = "Title" Then
                                If .Rows(zähler2).Level = L Then
                                    .Rows(zähler2).Expanded = True
                                    L -= 1
                                End If
                            End If
                        Next
                        ' The ancestor walk above opens only Title rows, so row 0 is opened
                        ' separately to make the top of the tree visible.
                        .Rows(0).Expanded = True
                        .EndUpdate()
                        '----------------
                        .Rows(zaehler).Selected = True
                        .Rows(zaehler).EnsureVisible()
                        Exit For
                    End If
                Next
            End With
        End If

    End Sub

    Private Sub H00b_Click(sender As Object, e As EventArgs) Handles H00b.Click
        On Error Resume Next
        '-------------------------
        OZgrid.Focus()

    End Sub

    Private Sub H01a_Click(sender As Object, e As EventArgs) Handles H01a.Click
        On Error Resume Next
        OZgrid.Focus()
        ' LangtextShow fills OZhtml from the grid before the swap. The four visibility changes are
        ' mirrored exactly by H01b_Click, so the two handlers must be changed together.
        LangtextShow(OZgrid, OZhtml)
        H01a.Visible = False
        OZhtml.Visible = True
        H01b.Visible = True
        OZgrid.Visible = False
    End Sub

    Private Sub H01b_Click(sender As Object, e As EventArgs) Handles H01b.Click
        On Error Resume Next


        OZhtml.Focus()
        H01b.Visible = False
        OZgrid.Visible = True
        H01a.Visible = True
        OZhtml.Visible = False
    End Sub


    Private Sub H04a_Click(sender As Object, e As EventArgs) Handles H04a.Click
        On Error Resume Next

        OZgrid.Focus()
        H04a.Visible = False
        ' These Tag values are the state that TextTrueFalseH reads; both buttons update them
        ' together with their visibility.
        H04a.Tag = "off"
        H04b.Visible = True
        H04b.Tag = "on"
        '------------------------------------
        TextTrueFalseH()
    End Sub

    Private Sub H04b_Click(sender As Object, e As EventArgs) Handles H04b.Click
        On Error Resume Next

        OZgrid.Focus()
        H04a.Visible = True
        H04a.Tag = "on"
        H04b.Visible = False
        H04b.Tag = "off"
        '------------------------------------
        TextTrueFalseH()
    End Sub
    Public Sub TextTrueFalseH()
        On Error Resume Next

        Dim X As Boolean
        X = True
        ' X is False only when H04a.Tag is "on", which happens after H04b has been clicked. Any
        ' other value, including a Tag that was never set, leaves X True. X is then passed to
        ' TreeAnsicht.
        If H04a.Tag = "on" Then
            X = False
        End If
        TreeAnsicht(OZgrid, X, True)
    End Sub
    Private Sub H08_Click(sender As Object, e As EventArgs) Handles H08.Click
        On Error Resume Next
        OZgrid.Focus()
        If IsNothing(OZgrid.CurRow) Then
            Exit Sub
        End If
        With OZgrid
            .BeginUpdate()
            ' Starting at the current row, the loop goes on while a row's Structure starts with
            ' the current row's Structure, ignoring case, and opens Title and Root rows along the
            ' way. For example, with current row "01.", the rows "01.01." and "01.02." are covered
            ' and "02." ends the loop. This assumes that descendants follow their parent directly.
            Dim AVAstring As String = .Cells(.CurRow.Index, "Structure").Text

            '------------
            ' OZ Treeview
            '-------------

            For zaehler As Integer = .CurRow.Index To OZgrid.Rows.Count - 1
                If Strings.Left(.Cells(zaehler, "Structure").Text, Len(AVAstring)).ToLower = AVAstring.ToLower Then
                    '-----------------
                    ' Are objects expanded?
                    '-----------------
                    If (.Cells(zaehler, "Type").Text = "Title" OrElse .Cells(zaehler, "Type").Text = "Root") Then
                        .Rows(zaehler).Expanded = True
                    End If
                Else
                    Exit For
                End If
            Next
            .EndUpdate()


        End With
        UpdateRowID(OZgrid)
    End Sub

    Private Sub H09_Click(sender As Object, e As EventArgs) Handles H09.Click
        On Error Resume Next
        OZgrid.Focus()
        If IsNothing(OZgrid.CurRow) Then
            Exit Sub
        End If
        With OZgrid
            .BeginUpdate()
            Dim AVAstring As String = .Cells(.CurRow.Index, "Structure").Text

            '------------
            ' OZ Treeview
            '-------------
            For zaehler As Integer = .CurRow.Index To OZgrid.Rows.Count - 1
                ' Covers the same prefix range as H08. Title and Root rows in it are collapsed.
                ' For any other row, the nearest Title or Root row above it is collapsed and
                ' selected, so a leaf row closes its own group.
                If Strings.Left(.Cells(zaehler, "Structure").Text, Len(AVAstring)).ToLower = AVAstring.ToLower Then
                    '-----------------
                    ' Are objects expanded?
                    '-----------------
                    If .Cells(zaehler, "Type").Text = "Title" OrElse .Cells(zaehler, "Type").Text = "Root" Then
                        .Rows(zaehler).Expanded = False
                    Else
                        For zähler2 = zaehler - 1 To 0 Step -1
                            If .Cells(zähler2, "Type").Text.ToLower = "Title".ToLower Or
                                .Cells(zähler2, "Type").Text.ToLower = "Root".ToLower Then
                                .Rows(zähler2).Expanded = False
                                .Rows(zähler2).Selected = True
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Exit For
                End If
            Next
            .EndUpdate()

        End With
        UpdateRowID(OZgrid)
    End Sub

    Private Sub Hlevel_Click(sender As Object, e As EventArgs) Handles H19.Click, H18.Click, H17.Click, H16.Click, H15.Click, H14.Click, H13.Click, H11.Click, H12.Click, H10.Click
        On Error Resume Next


        OZgrid.Focus()
        ' The level comes from the last digit of the button name, so H10 gives 0, H12 gives 2 and
        ' H19 gives 9.
        Dim HX = CInt(Strings.Right(CType(sender, Button).Name.ToString, 1))
        With OZgrid
            .BeginUpdate()
            ' Title rows at Level HX or less are opened and deeper ones are closed; rows of other
            ' types keep their state. For example, H12 leaves Title rows at levels 0 to 2 open and
            ' closes those at level 3 and below. Row 0 is then forced open in every case.
            For zaehler As Integer = OZgrid.Rows.Count - 1 To 0 Step -1

                If .Cells(zaehler, "Type").Text = "Title" Then
                    If .Rows(zaehler).Level <= HX Then
                        .Rows(zaehler).Expanded = True
                    Else
                        .Rows(zaehler).Expanded = False
                    End If
                End If

            Next
            .Rows(0).Expanded = True
            .EndUpdate()
        End With
        UpdateRowID(OZgrid)
    End Sub
End Class
