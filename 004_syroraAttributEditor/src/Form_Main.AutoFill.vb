' Applies one set of column/value pairs, held in TempString, to every row listed in the sorter
' box, writing each value into the matching row of the DataTable dt behind DatagridViewAuswertung.
' The form is locked and the grid hidden while the loop runs. The Finally block restores the form
' and grid, clears einlesen, sets FooterCalc and calls objSel when an object or IFC column was
' among the pairs. How a value is checked depends on the grid column's Tag type name and on
' whether the column's pulldown is a fixed drop-down list.
Imports syrora.Modul_Allgemein

Imports System.Security.Permissions

Imports EvteRio.Windows

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cleared while FillEdit_LetsGo writes values and set back to True in its Finally block.
    ''' </summary>
    Private FooterCalc As Boolean

    ''' <summary>
    ''' Each write is followed by rebuilding the row's a0 value through EditStringCheck with the
    ''' edited column's name, so a0 changes only where a value actually changed.
    ''' </summary>
    Sub FillEdit_LetsGo()

        ' A failing row or value is skipped and execution carries on with the next one, so one bad
        ' value or conversion does not stop the remaining columns or rows.

        FormSperren(SprachInfo(223, "", "", "", "", "", "", "") & ": " & AutoFillName & " ...", But_AllplanSenden, True, False)

        ' Stays True for the whole bulk write; the Finally block resets it even if the loop
        ' throws.
        einlesen = True

        ' These flags are set inside the entry loop and never reset, so one matching entry in any
        ' row is enough to trigger objSel at the end.
        Dim ArchItem As Boolean = False
        Dim IfcItem As Boolean = False

        ' The grid is hidden and its layout suspended so the many cell writes do not redraw it row
        ' by row.
        DatagridViewAuswertung.SuspendLayout()
        DatagridViewAuswertung.Visible = False
        FooterCalc = False

        Try
        For SorterNummer = 0 To sorter.Items.Count - 1

            ' The division is floating point, so the bar grows in steps, e.g. with 4 sorter items
            ' the bar reaches 1/4, 2/4, 3/4 and the full background width.
            InfoProgress.Width = InfoProgressHG.Width * ((SorterNummer + 1) / sorter.Items.Count)
            InfoProgress.Refresh()

            Try
            ' Single quotes are doubled for the DataTable filter syntax, so an item O'Neil becomes
            ' the filter a1='O''Neil'.
            Dim Zeile() = dt.Select("a1='" & sorter.Items(SorterNummer).ToString.Replace("'", "''") & "'")
            ' Only the first match is edited; if no row matches, indexing Zeile(0) throws and the
            ' outer Catch skips this sorter item.
            Dim AktZeile As DataRow = Zeile(0)

            ' Pruefen ob Obj und IFC
            Dim tempArray() = Split(TempString, "|" & vbNullChar & "|", -1, CompareMethod.Text)
            ' TempString is the same for every row, so each row gets the same entries, each
            ' separated by a pipe, a null character and a pipe.
            For i = 0 To UBound(tempArray)
                Try
                ' Within an entry, element 0 is the column name and element 1 is the new value,
                ' separated by a null character.
                Dim ElementArray() = Split(tempArray(i), vbNullChar, -1, CompareMethod.Text)
                If ElementArray(0) = ColObj Then ArchItem = True
                If ElementArray(0) = ColIFC Then IfcItem = True

                ' The current value is read through the filter grid's column binding, while writes
                ' go through the evaluation grid's binding of the same column name.
                Dim colNameSource As String = DataGridViewFilter.Columns(ElementArray(0)).DataPropertyName

                Dim Pulldown = PulldownArray(DataGridViewFilter.Columns(ElementArray(0)).Index, True)

                ' The column Tag holds a type name that selects how the new value is compared and
                ' converted.
                Select Case DatagridViewAuswertung.Columns(ElementArray(0)).Tag.ToString

                    Case "String", "Text", "Memo", "Hyperlink"
                        ' Only trailing blanks are ignored, so a value differing only in leading
                        ' spaces still counts as a change.
                        If AktZeile(colNameSource).ToString <> ElementArray(1).TrimEnd Then

                            If DatagridViewAuswertung.Columns(ElementArray(0)).Name = ColLayerShort Then

                                ' For the layer abbreviation column, the value is written only if
                                ' it occurs in Allpl_LayerAbbreviation; an unknown abbreviation
                                ' leaves the row unchanged.
                                Dim AbrevTextID = Array.IndexOf(Allpl_LayerAbbreviation, ElementArray(1).TrimEnd)

                                If AbrevTextID > -1 Then
                                    AktZeile(DatagridViewAuswertung.Columns(ColLayerShort).DataPropertyName) = Allpl_LayerAbbreviation(AbrevTextID)
                                    AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, DatagridViewAuswertung.Columns(ColLayerShort).Name)

                                    If ColLayerName <> "" Then
                                        ' The full layer name is taken from the same index as the
                                        ' abbreviation, so both arrays must stay aligned.
                                        AktZeile(DatagridViewAuswertung.Columns(ColLayerName).DataPropertyName) = Allpl_LayerFullName(AbrevTextID)
                                        AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, DatagridViewAuswertung.Columns(ColLayerName).Name)
                                    End If
                                End If
                            Else
                                ' A first entry of DropDownList marks a fixed list: the value is
                                ' written only if it equals one of the list entries.
                                If Pulldown(0) = "DropDownList" Then
                                    ' Replacing the marker with an empty string lets a blank value
                                    ' match entry 0 of the list.
                                    Pulldown(0) = ""
                                    For k = 0 To Pulldown.Count - 1
                                        If CStr(Pulldown(k)).TrimEnd = ElementArray(1).TrimEnd Then
                                            AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = ElementArray(1).TrimEnd
                                            AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                            Exit For
                                        End If
                                    Next
                                Else
                                    ' Without a fixed list any text is written, with trailing
                                    ' blanks removed.
                                    AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = ElementArray(1).TrimEnd
                                    AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                End If
                            End If

                        Else
                            ' Wert ist identisch
                        End If
                    Case "Int32", "Int64", "Integer", "Long"

                        If IsNumeric(ElementArray(1)) Then

                            ' CInt rounds to even, so a new value of 2.5 is compared and stored as
                            ' 2; a value beyond the Int32 range throws and only this entry is
                            ' skipped.
                            If IsDBNull(AktZeile(colNameSource)) OrElse CInt(AktZeile(colNameSource)) <> CInt(ElementArray(1)) Then


                                If Pulldown(0) = "DropDownList" Then

                                    ' The loop starts at 1 to skip the DropDownList marker, and
                                    ' non-numeric list entries are passed over.
                                    For k = 1 To Pulldown.Count - 1

                                        If IsNumeric(Pulldown(k)) Then

                                            If CInt(Pulldown(k)) = CInt(ElementArray(1)) Then
                                                AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = CInt(ElementArray(1))
                                                AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = CInt(ElementArray(1))
                                    AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                End If
                            Else
                                ' Wert ist identisch
                            End If
                        End If
                    Case "Double", "Decimal"
                        If IsNumeric(ElementArray(1)) Then
                            ' The value is rounded to DecimalRounding places with midpoints going
                            ' away from zero, e.g. with 2 places 1.005 becomes 1.01 and -1.005
                            ' becomes -1.01.
                            Dim DblTemp = CDec(Math.Round(CDec(ElementArray(1)), DecimalRounding, MidpointRounding.AwayFromZero))
                            ' The comparison uses the rounded value, so input that rounds to the
                            ' stored value is not treated as a change.
                            If IsDBNull(AktZeile(colNameSource)) OrElse CDec(AktZeile(colNameSource)) <> DblTemp Then

                                If Pulldown(0) = "DropDownList" Then

                                    For k = 1 To Pulldown.Count - 1
                                        If IsNumeric(Pulldown(k)) Then
                                            If CDec(Pulldown(k)) = DblTemp Then
                                                AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = DblTemp
                                                AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = DblTemp
                                    AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                                End If

                            Else
                                ' Wert ist identisch
                            End If
                        End If
                    Case Else

                        ' Every other type is handled as a date: a blank value clears a non-blank
                        ' cell, and a value that is neither blank nor a date is ignored.
                        If ElementArray(1).Trim = "" Then
                            If AktZeile(colNameSource).ToString.Trim <> "" Then
                                AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = ""
                                AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, ElementArray(0))
                            End If
                        ElseIf IsDate(ElementArray(1)) Then
                            ' A change is written when the cell is blank, holds a non-date, or
                            ' holds a different date.
                            If AktZeile(colNameSource).ToString.Trim = "" OrElse IsDate(AktZeile(colNameSource)) = False OrElse CDate(AktZeile(colNameSource)) <> CDate(ElementArray(1)) Then


                                If Pulldown(0) = "DropDownList" Then
                                    For k = 1 To Pulldown.Count - 1
                                        If IsDate(Pulldown(k).ToString.TrimEnd) Then
                                            If CDate(Pulldown(k).ToString.TrimEnd) = CDate(ElementArray(1).TrimEnd) Then
                                                ' Dates are stored as short-date text in the current
                                                ' culture, not as Date values.
                                                AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = Format(CDate(ElementArray(1).TrimEnd), "d")
                                                AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, DatagridViewAuswertung.Columns(ElementArray(0)).Name)
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    AktZeile(DatagridViewAuswertung.Columns(ElementArray(0)).DataPropertyName) = Format(CDate(ElementArray(1).TrimEnd), "d")
                                    AktZeile("a0") = EditStringCheck(AktZeile("a0").ToString, DatagridViewAuswertung.Columns(ElementArray(0)).Name)
                                End If
                            Else
                                ' Wert ist identisch
                            End If
                        End If
                End Select
                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine(ex.Message)
                End Try
            Next

            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine(ex.Message)
            End Try
        Next

        Finally
        einlesen = False
        FooterCalc = True
        DatagridViewAuswertung.Visible = True
        DatagridViewAuswertung.ResumeLayout()

        ' Runs after the grid is visible again and before the form is unlocked.
        If ArchItem = True OrElse IfcItem = True Then
            objSel()
        End If

        FormFrei()
        End Try
    End Sub

End Class
