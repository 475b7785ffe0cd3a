' Exports the visible item rows of AVAgrid, with their quantities, either as an Excel XML workbook
' (EXP_xlsxml) or as a delimited text file (EXP_csv). Both methods run the same sequence: give the
' file name the export extension, store its folder in EXPOini, delete any old file, lock the form
' with FormSperren, write a header row, then walk the grid and write one or more data rows per
' matching item. Each written data row increments the shared ExportMengenRows field, and a final
' count of zero counts as a failed export. Every exit taken after FormSperren first calls
' FormFrei, so the form is released again. The nExportCheck flags must be tested in the same order
' for the header and for each data row, or the columns would shift against their headings.
Imports System.IO
Imports EvteRio.Windows.iGridLib

Partial Public Class Form_Main
    Inherits Form

    'EXPORT EXCELXML 
    '################################################################################################################################################
    Private Sub EXP_xlsxml(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String, ByVal nExportCheck As Boolean(), ByVal nExportInfos As String(), ByVal nToExport As String, ByVal nSaveType As Integer)
        'VORSICHT!!!
        '------------------------------
        On Error Resume Next
        '------------------------------
        'Datei mit EXCEL erzeugen

        nFileTyp = nFileTyp.ToLower

        Dim exp_oz As String = ""
        Dim lastoz As String = ""
        Dim mengenzeile As Integer = 0
        Dim tmp As String = ""
        Dim tmpmengen As String = ""
        Dim tmp_code As String = ""

        Dim eventText As String = ""

        ' Appends the extension only when the name does not already end with it, compared
        ' case-insensitively; for example "report" with "XLS" becomes "report.xls", while
        ' "Report.XML" with "xml" stays as it is.
        If Strings.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then
            nFileName = nFileName & "." & nFileTyp
        End If

        ' The target folder is stored under the export type before any check runs, so it is kept
        ' even when the export is refused or fails below.
        EXPOini.WertSchreiben(nExportTyp, "Path", Path.GetDirectoryName(nFileName))

        ' Names ending in "GAEB.xml", in any letter case, are refused with message 367 before any
        ' existing file is deleted.
        If Strings.Right(nFileName, "GAEB.xml".Length).ToLower = "GAEB.xml".ToLower Then
            MsgBox(SprachInfo(367, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
            Exit Sub
        End If

        'soll immer überschrieben werden
        If File.Exists(nFileName) Then File.Delete(nFileName)

        ' Under On Error Resume Next a failed delete raises nothing, so the file is tested again;
        ' if it is still there, message 310 is shown with the path and the export stops before the
        ' form is locked.
        If File.Exists(nFileName) Then
            MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & vbCrLf & nFileName, MsgBoxStyle.Information, App_Title)
            Exit Sub
        End If

        '-----------------------------------------------------------------

        Info.Tag = SprachInfo(364, "", "", "", "", "", "", "")
        ' Info.Tag keeps the base status text so the progress loop can append a percentage to it
        ' on every row.
        FormSperren(Info.Tag.ToString, Nothing, False, False)

        Dim xmlfile As String = ""

        ' Passes the file name without its last four characters, so "C:\out\list.xls" is passed as
        ' "C:\out\list"; all later output goes through ExcelxmlZEILE and is finished by
        ' ExcelxmlENDE.
        If ExcelxmlSTART(Folder_Application, Strings.Left(nFileName, nFileName.Length - 4), 0, GetDecimalChar(True), "syrora GmbH", "Report") Then
            'ausgabe
            ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
            ' Header row: the b6, b7 and b8 headings always come first and the b13 heading always
            ' comes last, as a excelDOUB cell.
            ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b6").HeaderText, 1, "")
            ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b7").HeaderText, 1, "")
            ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b8").HeaderText, 1, "")
            ' When flag 2 is set, the header has only four columns. Otherwise the b4 heading
            ' follows, plus one optional heading for each of flags 3 to 9, in this order: "Name
            ' Projekt", "Name LV", b9, b10, b11, b12, b14.
            If nExportCheck(2) = False Then
                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b4").HeaderText, 1, "")
                If nExportCheck(3) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "Name Projekt", 1, "")
                End If
                If nExportCheck(4) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "Name LV", 1, "")
                End If
                If nExportCheck(5) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b9").HeaderText, 1, "")
                End If
                If nExportCheck(6) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b10").HeaderText, 1, "")
                End If
                If nExportCheck(7) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b11").HeaderText, 1, "")
                End If
                If nExportCheck(8) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b12").HeaderText, 1, "")
                End If
                If nExportCheck(9) = True Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, MengeAVA.Columns("b14").HeaderText, 1, "")
                End If
            End If
            ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, MengeAVA.Columns("b13").HeaderText, 1, "")
            ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")

            ' Both counters start at zero; ExportMengenRows, not mengenzeile, decides after the
            ' loop whether anything was exported.
            mengenzeile = 0
            ExportMengenRows = 0
            With AVAgrid
                For i = 0 To .Rows.Count - 1
                    ' Progress is the share of rows already visited; row index 49 of 200 rows
                    ' gives CInt(50 / 200 * 100) = 25, shown as " (25%)".
                    Info.Text = Info.Tag.ToString & " (" & CInt((i + 1) / .Rows.Count * 100) & "%)"
                    ' Lets the form repaint the progress text while the loop runs.
                    System.Windows.Forms.Application.DoEvents()
                    ' Only visible rows whose Type is "item" and whose Structure starts with
                    ' nToExport pass, both compared case-insensitively; an empty nToExport matches
                    ' every Structure.
                    If .Rows(i).Visible = True AndAlso Strings.Left(.Cells(i, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower AndAlso .Cells(i, "Type").Text.ToLower = "Item".ToLower Then
                        'menge hinzufügen
                        If AVAbereich = "ONORM" Then
                            ' For ONORM the WBSzeroFalse text is always used; in other modes the
                            ' code uses whichever WBS column is currently visible in the grid.
                            exp_oz = .Cells(i, "WBSzeroFalse").Text
                        Else
                            If .Cols("WBSzeroFalse").Visible = True Then
                                exp_oz = .Cells(i, "WBSzeroFalse").Text
                            Else
                                exp_oz = .Cells(i, "WBSzeroTrue").Text
                            End If
                        End If
                        ' An item with grid quantity zero is written only when flag 16 is set;
                        ' with flag 16 cleared it matches neither this branch nor the ElseIf and
                        ' produces no row.
                        If .Cells(i, "UnitQuantityRevit").Value = 0 AndAlso nExportCheck(16) = True Then
                            If exp_oz.Trim <> "" Then
                                mengenzeile = mengenzeile + 1
                                ' A zero row repeats the item number, outline text and unit, and
                                ' then has a fixed quantity of 0.
                                ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, exp_oz, 0, "")
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "OutlineText").Text, 0, "")
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "UnitType").Text, 0, "")

                                'informationen aus der richtigen zeile
                                If nExportCheck(2) = False Then
                                    ' No dm row is read for zero items, so an empty b4 cell and
                                    ' fixed placeholder texts fill the optional columns to keep
                                    ' them in line with the header.
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "", 0, "")
                                    If nExportCheck(3) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, expFields(3), 0, "")
                                    End If
                                    If nExportCheck(4) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, expFields(4), 0, "")
                                    End If
                                    If nExportCheck(5) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "() ", 0, "")
                                    End If
                                    If nExportCheck(6) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "(Name)", 0, "")
                                    End If
                                    If nExportCheck(7) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "() ", 0, "")
                                    End If
                                    If nExportCheck(8) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "() ", 0, "")
                                    End If
                                    If nExportCheck(9) = True Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "() ", 0, "")
                                    End If
                                End If
                                ' The quantity cell for this row is a literal 0.
                                ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, 0, 0, "")

                                ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                                ExportMengenRows += 1
                            End If
                        ' A non-zero grid quantity is exported whatever flag 16 holds, provided
                        ' the item number is not blank.
                        ElseIf .Cells(i, "UnitQuantityRevit").Value <> 0 Then
                            If exp_oz.Trim <> "" Then
                                'für multiprojektaustausch
                                If nExportCheck(2) = True Then
                                    ' With flag 2 set, each item gives exactly one four-column row
                                    ' that carries the grid's UnitQuantityRevit value.
                                    mengenzeile = mengenzeile + 1
                                    ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, exp_oz, 0, "")
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "OutlineText").Text, 0, "")
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "UnitType").Text, 0, "")
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, .Cells(i, "UnitQuantityRevit").Value, 0, "")
                                    ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                                    ExportMengenRows += 1
                                Else 'wenn ungleich ausgegeben

                                    'informationen aus der richtigen zeile
                                    Dim datarows() As DataRow = dm.Select("([b6] = '" & .Cells(i, "WBSzeroFalse").Text.Replace("'", "''") & "')")
                                    ' The dm filter matches b6 against the WBSzeroFalse text even
                                    ' when exp_oz came from WBSzeroTrue; a single quote is doubled
                                    ' for the filter syntax, so O'Neil is looked up as 'O''Neil'.
                                    ' With no match the item writes nothing.
                                    If datarows.Length > 0 Then
                                        For Each _datarow As DataRow In datarows
                                            ' Each matching dm row becomes a separate output row,
                                            ' so one grid item can give several rows. A row is
                                            ' skipped when its expFields(0) column is zero, unless
                                            ' flag 16 is set.
                                            If _datarow(expFields(0)) <> (0) OrElse (_datarow(expFields(0)) = (0) AndAlso nExportCheck(16) = True) Then
                                                mengenzeile = mengenzeile + 1
                                                ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, exp_oz, 0, "")
                                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "OutlineText").Text, 0, "")
                                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, .Cells(i, "UnitType").Text, 0, "")
                                                ' The b4 value comes from the dm row, with the b5
                                                ' value as the last argument, and the optional
                                                ' columns are filled from the same dm row, not from
                                                ' the grid.
                                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b4").ToString, 0, _datarow("b5").ToString)
                                                If nExportCheck(3) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, expFields(3), 0, "")
                                                End If
                                                If nExportCheck(4) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, expFields(4), 0, "")
                                                End If
                                                If nExportCheck(5) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b9").ToString, 0, "")
                                                End If
                                                If nExportCheck(6) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b10").ToString, 0, "")
                                                End If
                                                If nExportCheck(7) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b11").ToString, 0, "")
                                                End If
                                                If nExportCheck(8) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b12").ToString, 0, "")
                                                End If
                                                If nExportCheck(9) = True Then
                                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, _datarow("b14").ToString, 0, "")
                                                End If
                                                'Menge ersetzten
                                                ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, _datarow("b13"), 0, "")

                                                ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                                                ' The quantity written just above is the dm row's
                                                ' b13 value, which replaces the grid's
                                                ' UnitQuantityRevit.
                                                ExportMengenRows += 1
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                        End If
                    End If

                Next i

            End With

            ' ExcelxmlENDE returns the path of the file it wrote, and this value is kept for
            ' opening the result later; an empty string is handled as a failure.
            xmlfile = ExcelxmlENDE(Folder_Application, True, False, 1, 0, "")

            ' Message 346 marks a failure to start and message 345 a failure to finish; both
            ' release the form first.
            If xmlfile = "" Then
                FormFrei()

                MsgBox(SprachInfo(345, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
                Exit Sub
            ElseIf ExportMengenRows = 0 Then
                FormFrei()

                MsgBox(SprachInfo(365, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
                'entfernen 
                If File.Exists(nFileName) Then File.Delete(nFileName)
                ' Deletes nFileName, not the returned xmlfile, before stopping.
                Exit Sub
            End If
        Else
            FormFrei()

            MsgBox(SprachInfo(346, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
            Exit Sub
        End If

        ' The normal path releases the form before the optional step that opens the result.
        FormFrei()


        'Exportfile öffnen
        If nSaveType = 0 Then
            ' nSaveType 0 saves the file only; 1 opens the returned xmlfile in Excel; 2 opens the
            ' folder; 3 opens nFileName in Excel.
            Exit Sub
        ElseIf nSaveType = 1 Then
            Dim anzeigen As System.Diagnostics.Process
            Dim startInfo1 As New System.Diagnostics.ProcessStartInfo()
            startInfo1.FileName = "excel.exe"
            ' The path is wrapped in quotes so that a path with spaces, such as C:\My Files\a.xml,
            ' reaches Excel as one argument.
            startInfo1.Arguments = """" & xmlfile & """"
            startInfo1.UseShellExecute = True
            startInfo1.WindowStyle = ProcessWindowStyle.Normal
            anzeigen = System.Diagnostics.Process.Start(startInfo1)
        ElseIf nSaveType = 2 Then
            ' Passing a folder path to Process.Start opens it through the shell instead of
            ' starting a program.
            Process.Start(Path.GetDirectoryName(nFileName))
        ElseIf nSaveType = 3 Then
            Dim anzeigen As System.Diagnostics.Process
            Dim startInfo1 As New System.Diagnostics.ProcessStartInfo()
            startInfo1.FileName = "excel.exe"
            ' Unlike nSaveType 1, this opens the name built from the user's input and not the path
            ' returned by ExcelxmlENDE.
            startInfo1.Arguments = """" & nFileName & """"
            startInfo1.UseShellExecute = True
            startInfo1.WindowStyle = ProcessWindowStyle.Normal
            anzeigen = System.Diagnostics.Process.Start(startInfo1)
        End If
    End Sub

    'EXPORT CSV 
    '################################################################################################################################################
    Private Sub EXP_csv(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String, ByVal nExportCheck As Boolean(), ByVal nExportInfos As String(), ByVal nToExport As String, ByVal nSaveType As Integer)
        'VORSICHT!!!

        '------------------------------
        On Error Resume Next
        '------------------------------

        nFileTyp = nFileTyp.ToLower

        Dim exp_oz As String = ""
        Dim lastoz As String = ""
        Dim mengenzeile As Integer = 0
        Dim tmp As String = ""
        Dim tmpmengen As String = ""
        Dim zeile As String
        Dim tmp_code As String = ""

        Dim eventText As String = ""

        ' Same extension rule as the XML export; the GAEB.xml name check is not done here.
        If Strings.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then
            nFileName = nFileName & "." & nFileTyp
        End If

        ' The folder is saved before any check, just as in the XML export.
        EXPOini.WertSchreiben(nExportTyp, "Path", Path.GetDirectoryName(nFileName))

        'soll immer überschrieben werden
        If File.Exists(nFileName) Then File.Delete(nFileName)

        ' If the old file survives the delete, for example because another program has it open,
        ' the export stops with message 310 before the form is locked.
        If File.Exists(nFileName) Then
            MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & vbCrLf & nFileName, MsgBoxStyle.Information, App_Title)
            Exit Sub
        End If

        '-----------------------------------------------------------------
        Info.Tag = SprachInfo(364, "", "", "", "", "", "", "")
        ' Locks the form and sets the progress base text; FormFrei at the end releases it again.
        FormSperren(Info.Tag.ToString, Nothing, False, False)

        ' The column separator is a tab by default and ";" when flag 15 is set. Every field later
        ' has this separator replaced by "_", so "A;B" becomes "A_B" and cannot split into two
        ' columns.
        Dim myColSplit As String = vbTab
        If nExportCheck(15) = True Then
            myColSplit = ";"
        End If
        ' Decimal mark for quantities: "." by default, "," when flag 12 is set.
        Dim myColDeci As String = "." 'commadot
        If nExportCheck(12) = True Then
            myColDeci = "," 'commadot
        End If

        ' The header is written first and has no line break at its end; each data row starts with
        ' vbCrLf, so the file never ends with an empty line.
        If nExportCheck(2) = True Then
            'neue Attribute werden nicht exportiert, ... nur die Mengen
            txt_WriteAll(nFileName, MengeAVA.Columns("b6").HeaderText.Replace(myColSplit, "_") & myColSplit &
                         MengeAVA.Columns("b7").HeaderText.Replace(myColSplit, "_") & myColSplit &
                         MengeAVA.Columns("b8").HeaderText.Replace(myColSplit, "_") & myColSplit &
                         MengeAVA.Columns("b13").HeaderText.Replace(myColSplit, "_"), True, False)
        Else
            ' Full header, with the same column order and the same flag checks as the data rows
            ' built below.
            zeile = MengeAVA.Columns("b6").HeaderText.Replace(myColSplit, "_")
            zeile &= myColSplit & MengeAVA.Columns("b7").HeaderText.Replace(myColSplit, "_")
            zeile &= myColSplit & MengeAVA.Columns("b8").HeaderText.Replace(myColSplit, "_")
            zeile &= myColSplit & MengeAVA.Columns("b4").HeaderText.Replace(myColSplit, "_")
            If nExportCheck(3) = True Then
                zeile &= myColSplit & "Name Projekt".Replace(myColSplit, "_")
            End If
            If nExportCheck(4) = True Then
                zeile &= myColSplit & "Name LV".Replace(myColSplit, "_")
            End If
            If nExportCheck(5) = True Then
                zeile &= myColSplit & MengeAVA.Columns("b9").HeaderText.Replace(myColSplit, "_")
            End If
            If nExportCheck(6) = True Then
                zeile &= myColSplit & MengeAVA.Columns("b10").HeaderText.Replace(myColSplit, "_")
            End If
            If nExportCheck(7) = True Then
                zeile &= myColSplit & MengeAVA.Columns("b11").HeaderText.Replace(myColSplit, "_")
            End If
            If nExportCheck(8) = True Then
                zeile &= myColSplit & MengeAVA.Columns("b12").HeaderText.Replace(myColSplit, "_")
            End If
            If nExportCheck(9) = True Then
                zeile &= myColSplit & MengeAVA.Columns("b14").HeaderText.Replace(myColSplit, "_")
            End If
            ' The b13 heading always ends the header line, matching the quantity that ends every
            ' data row.
            zeile &= myColSplit & MengeAVA.Columns("b13").HeaderText.Replace(myColSplit, "_")

            txt_WriteAll(nFileName, zeile, True, False)
        End If

        ' ExportMengenRows counts the data lines written and is checked after the loop.
        mengenzeile = 0
        ExportMengenRows = 0

        With AVAgrid
            For i = 0 To .Rows.Count - 1
                ' Progress works as in the XML export; there is no DoEvents call here, so the text
                ' may not repaint until the loop ends.
                Info.Text = Info.Tag.ToString & " (" & CInt((i + 1) / .Rows.Count * 100) & "%)"

                ' Same row filter as the XML export: visible, Structure prefix matching nToExport,
                ' Type "item", each compared case-insensitively.
                If .Rows(i).Visible = True AndAlso Strings.Left(.Cells(i, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower AndAlso .Cells(i, "Type").Text.ToLower = "Item".ToLower Then
                    'menge hinzufügen
                    If AVAbereich = "ONORM" Then
                        exp_oz = .Cells(i, "WBSzeroFalse").Text
                    Else
                        If .Cols("WBSzeroFalse").Visible = True Then
                            exp_oz = .Cells(i, "WBSzeroFalse").Text
                        Else
                            exp_oz = .Cells(i, "WBSzeroTrue").Text
                        End If
                    End If

                    ' Zero-quantity items are written only with flag 16; a blank item number skips
                    ' the row even then.
                    If .Cells(i, "UnitQuantityRevit").Value = 0 AndAlso nExportCheck(16) = True Then
                        If exp_oz.Trim <> "" Then
                            'für multiprojektaustausch
                            If nExportCheck(2) = True Then
                                ' Quantities are formatted with three decimals, and the
                                ' DecimalSeparator value is then swapped for myColDeci. For
                                ' example, 1234.5 formatted as "1234,500" becomes "1234.500" when
                                ' the chosen mark is ".".
                                mengenzeile = mengenzeile + 1
                                _WriteRead.txt_WriteAll(nFileName, vbCrLf & exp_oz.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "OutlineText").Text.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "UnitType").Text.Replace(myColSplit, "_") & myColSplit &
                                                Replace(Format(.Cells(i, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, myColDeci, 1, -1, CompareMethod.Text), True, False)
                                ExportMengenRows += 1
                            Else

                                ' Without flag 2, a zero item gets an empty b4 field and empty
                                ' optional fields, not the "() " placeholders of the XML export.
                                mengenzeile = mengenzeile + 1

                                Dim zeileAdd As String = exp_oz.Replace(myColSplit, "_") & myColSplit &
                                .Cells(i, "OutlineText").Text.Replace(myColSplit, "_") & myColSplit &
                                .Cells(i, "UnitType").Text.Replace(myColSplit, "_")
                                ' This empty field stands in for the b4 column of the header.
                                zeileAdd &= myColSplit & ""
                                If nExportCheck(3) = True Then
                                    zeileAdd &= myColSplit & expFields(3).Replace(myColSplit, "_")
                                End If
                                If nExportCheck(4) = True Then
                                    zeileAdd &= myColSplit & expFields(4).Replace(myColSplit, "_")
                                End If
                                If nExportCheck(5) = True Then
                                    zeileAdd &= myColSplit & ""
                                End If
                                If nExportCheck(6) = True Then
                                    zeileAdd &= myColSplit & ""
                                End If
                                If nExportCheck(7) = True Then
                                    zeileAdd &= myColSplit & ""
                                End If
                                If nExportCheck(8) = True Then
                                    zeileAdd &= myColSplit & ""
                                End If
                                If nExportCheck(9) = True Then
                                    zeileAdd &= myColSplit & ""
                                End If
                                ' The grid's zero value is formatted the same way, giving "0.000"
                                ' or "0,000".
                                zeileAdd &= myColSplit & Replace(Format(.Cells(i, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, myColDeci, 1, -1, CompareMethod.Text)
                                _WriteRead.txt_WriteAll(nFileName, vbCrLf & zeileAdd, True, False)
                                ExportMengenRows += 1
                            End If
                        End If
                    ' Non-zero grid quantities are exported regardless of flag 16.
                    ElseIf .Cells(i, "UnitQuantityRevit").Value <> 0 Then
                        If exp_oz.Trim <> "" Then
                            'für multiprojektaustausch
                            If nExportCheck(2) = True Then
                                ' With flag 2 set, each item gives one four-field line with the
                                ' grid quantity.
                                mengenzeile = mengenzeile + 1
                                _WriteRead.txt_WriteAll(nFileName, vbCrLf & exp_oz.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "OutlineText").Text.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "UnitType").Text.Replace(myColSplit, "_") & myColSplit &
                                                Replace(Format(.Cells(i, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, myColDeci, 1, -1, CompareMethod.Text), True, False)
                                ExportMengenRows += 1
                            Else
                                'wenn ungleich ausgegeben

                                'informationen aus der richtigen zeile
                                Dim datarows() As DataRow = dm.Select("([b6] = '" & .Cells(i, "WBSzeroFalse").Text.Replace("'", "''") & "')")
                                ' dm is filtered on b6 using the WBSzeroFalse text, with single
                                ' quotes doubled; each match can give one line, and no match gives
                                ' none.
                                If datarows.Length > 0 Then
                                    For Each _datarow As DataRow In datarows
                                        ' A dm row is skipped when its expFields(0) value is zero,
                                        ' unless flag 16 is set.
                                        If _datarow(expFields(0)) <> (0) OrElse (_datarow(expFields(0)) = (0) AndAlso nExportCheck(16) = True) Then

                                            mengenzeile = mengenzeile + 1
                                            Dim exportTextZeile As String = exp_oz.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "OutlineText").Text.Replace(myColSplit, "_") & myColSplit &
                                                .Cells(i, "UnitType").Text.Replace(myColSplit, "_")
                                            ' b4 and the optional fields come from the matching dm
                                            ' row, and each has the separator replaced by "_".
                                            exportTextZeile &= myColSplit & _datarow("b4").ToString.Replace(myColSplit, "_")
                                            If nExportCheck(3) = True Then
                                                exportTextZeile &= myColSplit & expFields(3).Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(4) = True Then
                                                exportTextZeile &= myColSplit & expFields(4).Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(5) = True Then
                                                exportTextZeile &= myColSplit & _datarow("b9").ToString.Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(6) = True Then
                                                exportTextZeile &= myColSplit & _datarow("b10").ToString.Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(7) = True Then
                                                exportTextZeile &= myColSplit & _datarow("b11").ToString.Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(8) = True Then
                                                exportTextZeile &= myColSplit & _datarow("b12").ToString.Replace(myColSplit, "_")
                                            End If
                                            If nExportCheck(9) = True Then
                                                exportTextZeile &= myColSplit & _datarow("b14").ToString.Replace(myColSplit, "_")
                                            End If
                                            ' The quantity is the dm row's b13, with three
                                            ' decimals and myColDeci as the decimal mark, for
                                            ' example "12.000".
                                            exportTextZeile &= myColSplit & Replace(Format(_datarow("b13"), "###0.000").ToString, DecimalSeparator, myColDeci, 1, -1, CompareMethod.Text)
                                            ' Each line is appended straight to the file as it is
                                            ' built, so the file grows row by row during the loop.
                                            _WriteRead.txt_WriteAll(nFileName, vbCrLf & exportTextZeile, True, False)
                                            ExportMengenRows += 1
                                        End If
                                    Next
                                End If
                            End If

                        End If
                    End If
                End If

            Next i

        End With

        ' If only the header was written, message 365 is shown and the file, header included, is
        ' deleted.
        If ExportMengenRows = 0 Then
            FormFrei()

            MsgBox(SprachInfo(365, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
            'entfernen 
            If File.Exists(nFileName) Then File.Delete(nFileName)
            Exit Sub
        End If

        ' Released here before the optional step that opens the result.
        FormFrei()

        'Exportfile öffnen
        If nSaveType = 0 Then
            ' The nSaveType values mean the same as in the XML export, except that options 1 and 3
            ' both open nFileName in Notepad.
            Exit Sub
        ElseIf nSaveType = 1 Then
            ' The path is quoted so that spaces in it do not split the argument.
            Dim anzeigen As System.Diagnostics.Process
            Dim startInfo1 As New System.Diagnostics.ProcessStartInfo()
            startInfo1.FileName = "notepad.exe"
            startInfo1.Arguments = """" & nFileName & """"
            startInfo1.UseShellExecute = True
            startInfo1.WindowStyle = ProcessWindowStyle.Normal
            anzeigen = System.Diagnostics.Process.Start(startInfo1)
        ElseIf nSaveType = 2 Then
            ' Opens the containing folder through the shell.
            Process.Start(Path.GetDirectoryName(nFileName))
        ElseIf nSaveType = 3 Then
            ' Does the same as nSaveType 1: opens the written file in Notepad.
            Dim anzeigen As System.Diagnostics.Process
            Dim startInfo1 As New System.Diagnostics.ProcessStartInfo()
            startInfo1.FileName = "notepad.exe"
            startInfo1.Arguments = """" & nFileName & """"
            startInfo1.UseShellExecute = True
            startInfo1.WindowStyle = ProcessWindowStyle.Normal
            anzeigen = System.Diagnostics.Process.Start(startInfo1)
        End If
    End Sub

End Class
