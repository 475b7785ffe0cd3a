' Imports a tab-delimited Allplan attribute export into the shared DataTable dt that feeds the
' evaluation grids. The file is read from a copy in the temp folder. Its header is checked for the
' required fields and a version-numbered reference column. Each header name is then mapped to an
' internal column key through fixed names, the Attr_Never list, the grid's header texts and the
' SpaltenAll tree. Each data line becomes a new row, converted by column type, and lines whose
' first field was already added are skipped. Afterwards the data is corrected, both grids are
' rebound, the filter is reapplied and the reload tooltip is extended, while a Finally block
' restores the form and deletes the copy on every path.
Imports System.Text
Imports System.IO

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Allplan: importierte Datei ..."

    ''' <summary>
    ''' Returns True only when the whole import, including rebinding and the info update, ran
    ''' through. nInfo shows progress text, and nFileShort is the name listed in the reload tooltip.
    ''' </summary>
    Public Function AllplanExportDateiAdd(ByVal nInfo As Label, ByVal nFile As String, ByVal nFileShort As String) As Boolean

        ' Set once a Referenz<n> or Reference<n> column with n between VersionMin and VersionMax
        ' is found in the header.
        Dim istNeu As Boolean
        Dim back As Boolean = False

        ' A missing file leaves the form untouched and returns False, because back is not yet
        ' used.
        If Not File.Exists(nFile) Then Exit Function

        ' einlesen stays True for the whole import and is cleared in Finally. The grids stay
        ' hidden while dt is filled.
        einlesen = True
        FilterSym.Visible = False
        FilterGlob.Visible = False
        FussSym.Visible = False
        DataGridViewFilter.Visible = False
        DatagridViewAuswertung.Visible = False
        DataGridViewFuss.Visible = False
        DatagridViewSUB.Visible = False
        ' Locks the form with a status text. FormFrei in Finally releases it again.
        Call FormSperren(SprachInfo(202) & " ...", But_AllplanReloadX, True, False)

        ' The timestamp, to the second, keeps each copy distinct. Reading the copy leaves the
        ' export itself untouched.
        Dim fileTemp As String = Folder_Temp & "\Allpl_ExportFile" & Format(Now(), "yyyyMMddHHmmss")
        Dim sfilename As String = ""

        Try

            Call File.Copy(nFile, fileTemp)
            ' Names ending in x, in any case, are read as UTF-16 (Encoding.Unicode). All others
            ' use the system's default ANSI code page.
            Dim enc As Encoding = System.Text.Encoding.Default

            'Tab Delimited Files...
            If Strings.Right(nFile, 1).ToLower = "x".ToLower Then enc = System.Text.Encoding.Unicode

            Dim strLines() As String = File.ReadAllLines(fileTemp, enc)

#Region "Prüfung ... Relation ..."

            Dim zaehler As Integer = 0, k_ID As Integer = 0
            Dim fehlt As String = ""
            ' Each required name is searched as a case-insensitive substring of the header line.
            ' Every missing one is appended to fehlt, separated by ", ". The nested single-line If
            ' binds its Else to the inner test.
            If InStr(strLines(0), AllplKey_Allright_Bauteil_ID, CompareMethod.Text) = 0 Then If fehlt = "" Then fehlt = AllplKey_Allright_Bauteil_ID Else fehlt = fehlt & ", " & AllplKey_Allright_Bauteil_ID
            If InStr(strLines(0), AllplKey_Objektname, CompareMethod.Text) = 0 Then If fehlt = "" Then fehlt = AllplKey_Objektname Else fehlt = fehlt & ", " & AllplKey_Objektname
            If InStr(strLines(0), "SVGMAP", CompareMethod.Text) = 0 Then If fehlt = "" Then fehlt = "SVGMAP" Else fehlt = fehlt & ", " & "SVGMAP"
            If InStr(strLines(0), "ReferenzRoom", CompareMethod.Text) = 0 AndAlso InStr(strLines(0), "ReferenceRoom", CompareMethod.Text) = 0 Then If fehlt = "" Then fehlt = "ReferenceRoom|ReferenzRoom" Else fehlt = fehlt & ", " & "ReferenceRoom|ReferenzRoom"
            If InStr(strLines(0), "ReferenzWall", CompareMethod.Text) = 0 AndAlso InStr(strLines(0), "ReferenceWall", CompareMethod.Text) = 0 Then If fehlt = "" Then fehlt = "ReferenceWall|ReferenzWall" Else fehlt = fehlt & ", " & "ReferenceWall|ReferenzWall"

            ' Older exports name the reference column MindModel<n>. It is renamed to Referenz<n>
            ' before the version check below.
            For i As Integer = VersionMin To VersionMax  ' pp 2015
                If InStr(strLines(0), "MindModel" & i, CompareMethod.Text) > 0 Then strLines(0) = Replace(strLines(0), "MindModel" & i, "Referenz" & i, 1, -1, CompareMethod.Text)
            Next

            ' The first version in range that is found is rewritten to the running version. For
            ' example, with App_Version 2016, a header containing Referenz2015 becomes
            ' Referenz2016. For the same n, Referenz is tested before Reference.
            For i As Integer = VersionMin To VersionMax  ' pp 2015
                If InStr(strLines(0), "Referenz" & i, CompareMethod.Text) > 0 Then
                    If i <> App_Version Then
                        strLines(0) = Replace(strLines(0), "Referenz" & i, "Referenz" & App_Version, 1, -1, CompareMethod.Text)
                    End If
                    istNeu = True
                    Exit For
                ElseIf InStr(strLines(0), "Reference" & i, CompareMethod.Text) > 0 Then
                    If i <> App_Version Then
                        strLines(0) = Replace(strLines(0), "Reference" & i, "Reference" & App_Version, 1, -1, CompareMethod.Text)
                    End If
                    istNeu = True
                    Exit For
                End If
            Next
            If Not istNeu Then If fehlt = "" Then fehlt = "Reference" & App_Version & "|" & "Referenz" & App_Version Else fehlt = fehlt & ", " & "Reference" & App_Version & "|" & "Referenz" & App_Version

            ' No comma means exactly one entry, so the singular text is used. The alternatives
            ' joined by | count as one entry. The message names the report template path the user
            ' should check.
            If fehlt <> "" Then
                If InStr(fehlt, ",", CompareMethod.Text) = 0 Then
                    fehlt = SprachInfo(42) & vbCrLf & fehlt '"Folgendes Feld fehlt:"
                Else
                    fehlt = SprachInfo(43) & vbCrLf & fehlt '"Folgende Felder fehlen:"
                End If
                Call MsgBox("Allplan " & App_Version & ": " & SprachInfo(44) & vbCrLf & vbCrLf & fehlt & vbCrLf & vbCrLf & SprachInfo(45) & vbCrLf & "%" & SprachInfo(46) & "%\" & App_Title & "\" & App_Title & App_Version & ".rdlc", vbCritical + vbMsgBoxSetForeground, App_Title)
                Exit Function
            End If

            ' At least one data line must follow the header.
            If strLines.Length < 2 Then
                Call MsgBox("Allplan " & App_Version & ": " & SprachInfo(47), vbCritical + vbMsgBoxSetForeground, App_Title)
                Exit Function
            End If

            nInfo.Text = "Allplan " & App_Version & ":  " & SprachInfo(49) & " ..."
            nInfo.Refresh()
            ' AllplanFileCheck returning -1 means no problem. Any other negative value aborts with
            ' the error text. Zero or positive values let the import continue.
            Dim strLinesErr As Integer = AllplanFileCheck(strLines, App_ErrInfo)
            If strLinesErr = -1 Then
                ' ok
            ElseIf strLinesErr < 0 Then
                Call MsgBox("Allplan " & App_Version & ": " & SprachInfo(51) & vbCrLf & Allpl_ErrInfo, vbCritical + vbMsgBoxSetForeground, App_Title)
                Exit Function
            End If

#End Region

            ' Trailing tabs are cut until at most one remains. Split then yields at most one empty
            ' name at the end.
            Do While Strings.Right(strLines(0), 2) = vbTab & vbTab
                strLines(0) = Strings.Left(strLines(0), strLines(0).Length - 1)
            Loop

            Dim strSpalte() As String = Split(strLines(0), vbTab, , CompareMethod.Text)      'Kopfzeile aus Spaltennamen
            Dim pruefSpalte As String = ""
            For i As Integer = 0 To UBound(strSpalte)
                nInfo.Text = "Allplan " & App_Version & ":  " & SprachInfo(50) & " (" & CInt(i / UBound(strSpalte) * 100) & "%) ..."
                nInfo.Refresh()
                ' The first blank name ends the mapping. Any names after it keep their header
                ' text.
                If strSpalte(i).Trim = "" Then Exit For
                ' pruefSpalte holds the lower-cased names seen so far, separated by tabs. The
                ' padding tabs let the first and last names match as whole fields. A repeated name
                ' aborts the import, except syroraToDelete, which may occur several times.
                If strSpalte(i).Trim.ToLower <> "syroraToDelete".Trim.ToLower AndAlso InStr(vbTab & vbTab & vbTab & pruefSpalte & vbTab & vbTab & vbTab, vbTab & strSpalte(i).Trim.ToLower & vbTab, CompareMethod.Binary) > 0 Then Call MsgBox(SprachInfo(52, "", strSpalte(i)), vbCritical + vbMsgBoxSetForeground, App_Title) : Exit Function
                If pruefSpalte = "" Then pruefSpalte = strSpalte(i).Trim.ToLower Else pruefSpalte = pruefSpalte & vbTab & strSpalte(i).Trim.ToLower

                ' Fixed header names become the internal keys a1 to a6. An empty key marks a
                ' column whose data is ignored in the row loop.
                If strSpalte(i).Trim.ToLower = AllplKey_Allright_Bauteil_ID.ToLower Then '        Spaltennamen anpassen
                    strSpalte(i) = "a1"
                    k_ID = i
                ElseIf strSpalte(i).Trim.ToLower = "syroraReference".ToLower Then
                    strSpalte(i) = "a2"
                ElseIf strSpalte(i).Trim.ToLower = "SVGMAP".ToLower Then
                    strSpalte(i) = "a3"
                ElseIf strSpalte(i).Trim.ToLower = "syroraRoom".ToLower Then
                    strSpalte(i) = "a5"
                ElseIf strSpalte(i).Trim.ToLower = "syroraWall".ToLower Then
                    strSpalte(i) = "a6"

                ElseIf strSpalte(i).Trim.ToLower = "syroraToDelete".ToLower Then
                    strSpalte(i) = ""

                Else

                    Dim back2 As Boolean = False
                    ' Attr_Never is a comma-separated list. The padding commas let its first and
                    ' last entries match as whole items. Unlike the other lookups, this test is
                    ' case-sensitive.
                    If InStr(",,," & Attr_Never & ",,,", "," & strSpalte(i).Trim & ",", CompareMethod.Binary) > 0 Then
                        strSpalte(i) = ""
                        back2 = True

                    Else

                        ' A name matching a grid column's header text, ignoring case, takes that
                        ' column's Name as its key in dt.
                        For j As Integer = 0 To DatagridViewAuswertung.Columns.Count - 1
                            If DatagridViewAuswertung.Columns(j).HeaderText.Trim.ToLower = strSpalte(i).Trim.ToLower Then
                                strSpalte(i) = DatagridViewAuswertung.Columns(j).Name
                                back2 = True
                                Exit For
                            End If
                        Next

                        If Not back2 Then

                            Dim back3 As String = ""
                            ' Otherwise the SpaltenAll tree is searched by node text. Whatever
                            ' back3 holds after SpaltenPasAkt becomes the key. A name found
                            ' nowhere is dropped.
                            For j As Integer = 0 To SpaltenAll.Nodes.Count - 1
                                If SpaltenAll.Nodes(j).Text.Trim.ToLower = strSpalte(i).Trim.ToLower Then
                                    Call SpaltenPasAkt(SpaltenAll.Nodes(j), "-1", back3, True)
                                    strSpalte(i) = back3
                                    Exit For
                                End If
                            Next
                            If back3 = "" Then strSpalte(i) = "" ' Leere Spaltennamen löschen ...
                        End If

                    End If
                End If
            Next i

            ' Notifications and index upkeep are suspended for the bulk insert. EndLoadData and
            ' EndInit follow both here and in Finally.
            dt.BeginInit()
            dt.BeginLoadData()

            Dim maxCol As Integer
            Dim pruefZeile As String = ""
            For i As Integer = 1 To UBound(strLines)                                          ' DataRows aus Datenzellen
                nInfo.Text = "Allplan " & App_Version & ":  " & SprachInfo(204) & " (" & CInt(i / UBound(strLines) * 100) & "%) ..."
                nInfo.Refresh()
                pruefZeile = strLines(i)
                ' Empty lines, such as a trailing newline, are skipped.
                If pruefZeile = "" Then Continue For
                Dim strDatenzeile() As String = Split(pruefZeile, vbTab, , CompareMethod.Text)
                ' A line starting with Chr(0) adds no row. Its first field, without the NUL and
                ' with quotes doubled for the filter expression, selects rows by a1, and its
                ' second field is written into their a7. Only rows already in dt at that point are
                ' updated.
                If Strings.Left(pruefZeile, 1) = Chr(0) Then

                    Dim dr_s() As DataRow = dt.Select("[a1]='" & strDatenzeile(0).Replace(Chr(0), "").Replace("'", "''") & "'")
                    If dr_s.Length > 0 Then
                        For Each dr As DataRow In dr_s
                            dr("a7") = strDatenzeile(1) 'strSVGMAP
                        Next dr
                    End If

                Else

                    ' maxCol is the smaller upper bound, so surplus fields and short lines never
                    ' index past either array. For example, 5 names (UBound 4) and 7 fields
                    ' (UBound 6) give maxCol 4.
                    If UBound(strDatenzeile) > UBound(strSpalte) Then maxCol = UBound(strSpalte) Else maxCol = UBound(strDatenzeile)

                    ' Allpl_IDs holds the first field of every row added. A line whose first field
                    ' is already listed is skipped, whichever column that field belongs to.
                    Dim id_s As Integer = Allpl_IDs.IndexOf(strDatenzeile(0))     ' Duplikate Filter ()
                    If id_s = -1 Then            ' ID ist nicht vorhanden ...

                        ' dr is not declared in this method. It is set to Nothing again once the
                        ' row is added.
                        dr = dt.NewRow()
                        dr.BeginEdit()

                        For j As Integer = 0 To maxCol

                            ' Empty fields and dropped columns leave the cell DBNull.
                            If strDatenzeile(j) = "" OrElse strSpalte(j).Trim = "" Then
                            ElseIf InStr("|" & DateTimeSpalten & "|", "|" & strSpalte(j) & "|", CompareMethod.Text) > 0 Then
                                Try
                                    ' Columns listed in DateTimeSpalten (separated by |) get the
                                    ' date as a short-date string in the current culture. Text
                                    ' that is not a date is only written to debug output.
                                    If IsDate(strDatenzeile(j)) Then
                                        dr.Item(strSpalte(j)) = Format(CDate(strDatenzeile(j)), "d")
                                    Else
                                        Debug.Print("DateTime: " & strDatenzeile(j))
                                    End If
                                Catch ex As Exception
                                    Debug.Print("ex DateTime: " & strDatenzeile(j))
                                End Try
                            ElseIf dt.Columns(strSpalte(j)).DataType = Type.GetType("System.String") Then
                                Try

                                    ' In the dimensions column, each dot becomes the decimal
                                    ' separator from GetDecimalChar(True). For example, "2.50"
                                    ' becomes "2,50" when that separator is a comma.
                                    If dt.Columns(strSpalte(j)).Caption.ToLower = AllplKey_Dimensions.ToLower Then
                                        dr.Item(strSpalte(j)) = Replace(strDatenzeile(j), ".", GetDecimalChar(True), 1, -1, CompareMethod.Text)
                                    Else
                                        dr.Item(strSpalte(j)) = strDatenzeile(j)
                                    End If

                                Catch ex As Exception
                                    Debug.Print("ex String: " & strDatenzeile(j))
                                End Try
                            ElseIf dt.Columns(strSpalte(j)).DataType = Type.GetType("System.Decimal") Then
                                Try
                                    If IsNumeric(strDatenzeile(j)) Then
                                        ' The value is rounded to DecimalRounding places, with
                                        ' halves away from zero. For example, with 2 places, 1.235
                                        ' gives 1.24 and -1.235 gives -1.24.
                                        Dim x As Decimal = CDec(Replace(strDatenzeile(j), ".", GetDecimalChar(True), 1, -1, CompareMethod.Text))
                                        x = Math.Round(x, DecimalRounding, MidpointRounding.AwayFromZero)
                                        dr.Item(strSpalte(j)) = x
                                    Else
                                        Debug.Print("Decimal: " & strDatenzeile(j))
                                    End If
                                Catch ex As Exception
                                    Debug.Print("ex Decimal: " & strDatenzeile(j))
                                End Try
                            ElseIf dt.Columns(strSpalte(j)).DataType = Type.GetType("System.Int32") Then
                                Try
                                    If IsNumeric(strDatenzeile(j)) Then
                                        Dim x As Decimal = CDec(Replace(strDatenzeile(j), ".", GetDecimalChar(True), 1, -1, CompareMethod.Text))
                                        ' Convert.ToInt32 on a Decimal rounds halves to even, so
                                        ' 2.5 gives 2 and 3.5 gives 4.
                                        dr.Item(strSpalte(j)) = Convert.ToInt32(x)
                                    Else
                                        Debug.Print("Int32: " & strDatenzeile(j))
                                    End If
                                Catch ex As Exception
                                    Debug.Print("ex Int32: " & strDatenzeile(j))
                                End Try
                            Else
                                ' Columns of any other data type receive no value.
                                Debug.Print("was ist denn das für ein Format???")
                            End If

                        Next j
                        dr.EndEdit()

                        dt.Rows.Add(dr)
                        dr = Nothing
                        ' The ID is recorded only after the row is added, so a failed line does
                        ' not block a later line with the same ID.
                        Allpl_IDs.Add(strDatenzeile(0))

                    Else
                        Debug.Print("schon da: " & strDatenzeile(0))
                    End If
                End If
                strDatenzeile = Nothing
                pruefZeile = ""
            Next
            dt.EndLoadData()
            dt.EndInit()

            ' Corrections run on the complete table before any grid is bound to it.
            Call DatenKorrigieren(nInfo)

            ' Both grids get new DataViews over dt. AutoGenerateColumns stays off, so only the
            ' columns defined on the grids are shown.
            DatagridViewAuswertung.DataSource = Nothing
            dvGRID = Nothing
            dvGRID = New DataView(dt)
            DatagridViewAuswertung.AutoGenerateColumns = False
            DatagridViewAuswertung.DataSource = dvGRID

            DatagridViewSUB.DataSource = Nothing
            dvSUB = Nothing
            dvSUB = New DataView(dt)
            DatagridViewSUB.AutoGenerateColumns = False
            DatagridViewSUB.DataSource = dvSUB

            Call Filtern("", True, False)

            ' With nothing selected, the first Typ node is chosen, else the first Obj node, else
            ' the first IFC node, depending on which column key is set.
            Call objSel()
            If IsNothing(OBJselector.SelectedNode) Then
                If ColTyp <> "" Then
                    OBJselector.SelectedNode = OBJselector.Nodes("Typ000000")
                ElseIf ColObj <> "" Then
                    OBJselector.SelectedNode = OBJselector.Nodes("Obj000000")
                ElseIf ColIFC <> "" Then
                    OBJselector.SelectedNode = OBJselector.Nodes("IFC000000")
                End If

                OBJselector.SelectedNode.BackColor = SystemColors.Highlight
                OBJselector.SelectedNode.ForeColor = Color.White
                SelNode_OBJselector = OBJselector.SelectedNode

            End If

            ' The marker character is added only once, as checked by the first character. Each
            ' import then adds a line with the short name and the export's last write time.
            If Strings.Left(Allpl_InfoString, 1) <> Chr(&H85) Then Allpl_InfoString = Chr(&H85) & " " & Allpl_InfoString
            Allpl_InfoString = Allpl_InfoString & vbCrLf & "+ " & nFileShort & "  (" & System.IO.File.GetLastWriteTime(nFile).ToString("dd.MM.yyyy HH:mm:ss") & ")"

            ToolTipInfo.SetToolTip(But_AllplanReload, SprachInfo(72) & Allpl_InfoString)
            back = True

        Catch ex As Exception
            ' Any exception ends the import with a message, and the method returns False.
            Call MsgBox("Allplan " & App_Version & ": " & ex.Message, vbCritical + vbMsgBoxSetForeground, App_Title)
        Finally
            ' Finally also runs on every Exit Function inside the Try. So after each early exit
            ' the grids and buttons are shown again, edits are taken again (einlesen), the form is
            ' released and the temporary copy is deleted.
            dt.EndLoadData()
            dt.EndInit()
            einlesen = False

            DatagridViewSUB.Visible = True
            DataGridViewFuss.Visible = True
            DatagridViewAuswertung.Visible = True
            DataGridViewFilter.Visible = True
            FussSym.Visible = True
            FilterGlob.Visible = True
            FilterSym.Visible = True
            FormFrei()

            ' Runs last in Finally, after the form is released, so the copy is removed on success,
            ' early exit and error alike.
            Call File.Delete(fileTemp)
        End Try

        Return back

    End Function

#End Region

End Class
