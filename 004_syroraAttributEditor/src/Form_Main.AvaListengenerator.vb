' Exports the current grid as a spreadsheet report and hands it to LG.exe. A dialog first picks a
' template, whose path ends up in TempString, and collects address fields. The user then chooses
' either every visible row or only the current row's branch. Excel opens the template read-only
' and reads its "Def" sheet, which yields a filter value and the list of MengeRevit quantity
' columns to add. _ExcelXML then writes a header row, one row per chosen grid row, and a sub-row
' per matching DatatableDetails record under each item. Finally the code writes csp.ini keys and
' Attributes.xml and starts LG.exe; every exit after FormSperren is paired with FormFrei.
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports System.Security
Imports EvteRio.Windows.iGridLib
Imports System.Data.OleDb
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Globalization.CultureInfo
Imports System.Drawing.Printing
Imports System.Collections.Generic 'For Dictionary

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every step runs on the UI thread inside this handler, so the form stays locked between
    ''' FormSperren and FormFrei while Excel is read and the report is written.
    ''' </summary>
    Private Sub G32_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles G32.MouseDown
        ' With On Error Resume Next, a failing statement is skipped and execution continues with
        ' the next one, so later checks (xlApp Is Nothing, file still existing) are what detect
        ' failed steps.
        On Error Resume Next
        Fokus.Focus() 'Focus auf nicht sichtbares Feld um Markierungen wegzubekommen

        ' The export needs the LGservPfad folder; if it is missing the user sees its path and
        ' nothing else happens.
        If Not Directory.Exists(LGservPfad) Then
            MsgBox(SprachInfo(155) & vbCrLf & LGservPfad, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        ' An empty grid, with no rows or no columns, has nothing to export.
        If AVAgrid.Rows.Count = 0 Or AVAgrid.Cols.Count = 0 Then Exit Sub

        TempString = ""
        'Vorlage auswählen
        Dim FormLG As New Form_LG
        Dim folder(9) As String
        Using (FormLG)
            ' If Initialize returns False the dialog is not shown, but the fields are still read
            ' below; TempString then stays empty and the export stops.
            If FormLG.Initialize("AttributEditor " & AVAbereich) Then
                FormLG.ShowDialog(Me)
            End If

            'Werte übernehmen
            folder(0) = FormLG.Vorlagen.Text
            folder(1) = FormLG.Address1.Text
            folder(2) = FormLG.Address2.Text
            folder(3) = FormLG.Street.Text
            folder(4) = FormLG.ZIP.Text
            folder(5) = FormLG.Phone.Text
            folder(6) = FormLG.Fax.Text
            folder(7) = FormLG.Internet.Text
            folder(8) = FormLG.Email.Text
            folder(9) = FormLG.Logo.Text
        End Using

        ' An empty TempString means no template was chosen, so the handler ends without locking
        ' the form.
        If Not TempString = "" Then
            ' Comma-separated list of grid row indexes to export; an empty string means every
            ' visible row.
            Dim index As String = ""

            ' With no current row, or with row 0 current, the whole grid is exported and no
            ' question is asked.
            If IsNothing(AVAgrid.CurRow) Then
            Else
                If AVAgrid.CurRow.Index = 0 Then
                Else
                    'Abfrage, ob alles oder nur der markierte Bereich exportiert wird
                    Dim MsgForm As New Form_MsgBox
                    Using (MsgForm)
                        ' Only two result codes continue: "100" leaves index empty (all rows), and
                        ' "010" builds the branch list below. Any other result ends the handler.
                        Dim MsgOK As Boolean = MsgForm.Initialize(App_Title, MessageBoxIcon.Question, SprachInfo(347), SprachInfo(348), SprachInfo(349), SprachInfo(350), "", False)
                        MsgForm.ShowDialog(Me)
                        If MsgForm.Form_MsgBoxResult = "100" Then
                        Else
                            If MsgForm.Form_MsgBoxResult = "010" Then
                                index = AVAgrid.CurRow.Index.ToString
                                With AVAgrid
                                    Dim WBSstructure As String = .Cells(.CurRow.Index, "Structure").Text
                                    ' The search upward starts one level above the current row and
                                    ' moves up one level each time an ancestor is found.
                                    Dim WBSlevel As Integer = .CurRow.Level
                                    WBSlevel = WBSlevel - 1

                                    'Suchbereich oben eruieren
                                    For row As Integer = .CurRow.Index - 1 To 0 Step -1
                                        ' Only Title or Root rows at exactly the sought level
                                        ' count as ancestors; other rows at that level are passed
                                        ' over. Example: current row 7 at level 3. Row 5, a Title
                                        ' at level 2, gives "5,7"; then row 1, a Root at level 1,
                                        ' gives "1,5,7".
                                        If .Rows(row).Level = WBSlevel Then
                                            If .Cells(row, "Type").Text.ToLower = "Title".ToLower OrElse .Cells(row, "Type").Text.ToLower = "Root".ToLower Then
                                                index = CStr(row) & "," & index
                                                WBSlevel = WBSlevel - 1
                                            End If
                                        End If
                                    Next

                                    'Suchbereich unten eruieren
                                    For row As Integer = .CurRow.Index + 1 To .Rows.Count - 1
                                        ' Descendants are found by a case-insensitive prefix test
                                        ' on Structure that runs to the end of the grid. Any later
                                        ' row whose Structure begins with the current row's text
                                        ' is added, e.g. "01.02" takes in "01.02.3".
                                        If Strings.Left(.Cells(row, "Structure").Text, Len(WBSstructure)).ToLower = WBSstructure.ToLower Then
                                            index = index & "," & CStr(row)
                                        End If
                                    Next
                                End With
                            Else
                                ' Cancel happens before FormSperren, so no FormFrei is needed
                                ' here.
                                Exit Sub
                            End If
                        End If
                    End Using
                End If
            End If

            ' From here on the form is locked; every following exit path calls FormFrei first.
            FormSperren(SprachInfo(156), But_Excel_lg, True, False)


            'Bezeichnungen erst jetzt eruieren, damit wenn neu mit F5, reload, die
            'Variablen eben geladen sind
            Dim MengeFound As String = SprachInfo("ExcelReportQuantities")

            Dim FirstQuestion As Boolean = False

            ' Slot 0 is the progress label and slot 1 an abort flag starting at "0". Slot 2 is a
            ' comma list of MengeRevit column indexes that starts with column b6; matched quantity
            ' columns are appended after it.
            Dim InfoReportInappropriate As String() = {SprachInfo(352), "0", MengeRevit.Columns("b6").Index.ToString}

            'Details in Array setzen
            Dim rows As Array = Split("", ",", -1, CompareMethod.Text)
            Dim MengeRows As Array = Split("", ",", -1, CompareMethod.Text)

            Dim UsedShowAtrributes As String = ""

            Dim exMax As Integer = 255
            Dim exRow As Integer = 999

            ' Late-bound COM automation; if Excel cannot be created, the skipped assignment leaves
            ' xlApp as Nothing and the user is told.
            Dim xlApp As Object = CreateObject("Excel.Application")
            If xlApp Is Nothing Then
                FormFrei()
                MsgBox(SprachInfo(157), MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' Alerts are turned off so opening and closing the template raises no prompts.
            xlApp.DisplayAlerts = False
            ' The third argument opens the template read-only; it is only read and is then closed
            ' unsaved.
            xlApp.Workbooks.Open(TempString, , True)

            Dim xlBookActive = xlApp.ActiveWorkbook

            'Blatt "Def" suchen und aktivieren
            Dim sheetActive As Boolean = False
            ' Sheets are 1-based. The loop stops at the first sheet named "Def" (case-insensitive)
            ' and makes it visible and active, because every later read goes through xlApp.Cells
            ' and ActiveSheet, which refer to the active sheet.
            For xlDef As Object = 1 To xlBookActive.Sheets.Count
                If IsNothing(xlBookActive.Worksheets(xlDef)) Then
                    Exit For
                ElseIf LCase(xlBookActive.Worksheets(xlDef).Name.ToString()) = LCase("Def") Then
                    xlBookActive.Worksheets(xlDef).visible = True
                    xlBookActive.Worksheets(xlDef).activate()
                    sheetActive = True
                    Exit For
                End If
            Next

            ' Without a "Def" sheet, the workbook is closed unsaved, Excel is quit and passed to
            ' KillExcelInstanceById, the form is unlocked and the user is told.
            If sheetActive = False Then
                xlApp.DisplayAlerts = True
                xlBookActive.Saved = True
                xlBookActive.Close(False)
                xlApp.Quit()
                _ExcelXML.KillExcelInstanceById(xlApp)
                xlApp = Nothing
                FormFrei()

                MsgBox(SprachInfo(351), MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            'Suchen der Max Spalten und Max. Rows
            exMax = xlApp.ActiveSheet.UsedRange.Columns(xlApp.ActiveSheet.UsedRange.Columns.Count).Column
            exRow = xlApp.ActiveSheet.UsedRange.Rows(xlApp.ActiveSheet.UsedRange.Rows.Count).Row

            'Detailbereich eruieren, schauen, ob nur Mengen angezeigt werden, oder alles
            For Row As Integer = 1 To exRow

                If IsNothing(xlApp.Cells(Row, 1).Value) Then Continue For

                If LCase(Strings.Left(xlApp.Cells(Row, 1).Value.ToString, Len("Filter"))) = LCase("Filter") Then
                    'Spaltenbereich finden
                    For Col As Integer = 2 To exMax
                        If IsNothing(xlApp.Cells(Row, Col).Value) Then Continue For
                        If LCase(Trim(xlApp.Cells(1, Col).Value.ToString)) = LCase(AVAgrid.Cols("Type").Text) Then
                            UsedShowAtrributes = xlApp.Cells(Row, Col).Value.ToString.ToLower.Replace(" ", "")
                        End If
                    Next
                    Exit For
                End If
            Next


            ' A header equal to this label is skipped, as are empty headers.
            Dim Savefilename As String = SprachInfo(266)

            Dim SpaltenText As String

            'Spalten eruieren welche zum Detailbereich gehören
            For WksSpalte As Integer = 2 To exMax

                If Not IsNothing(xlApp.Cells(1, WksSpalte).Value) Then
                    SpaltenText = Trim(xlApp.Cells(1, WksSpalte).Value.ToString)

                    'ueberspringen falls kein Eintrag
                    If Trim(SpaltenText) = "" Or Trim(LCase(SpaltenText)) = Trim(LCase(Savefilename)) Then
                    Else
                        ' Compares the first MengeFound.Length + 3 characters with the label plus
                        ' " | ". Example: with a label "Qty", the header "Qty | Area" leaves
                        ' "Area", which is then matched case-insensitively against the MengeRevit
                        ' header texts.
                        If Strings.Left(SpaltenText.Trim.ToLower, MengeFound.Length + 3) = MengeFound.ToLower & " | ".ToLower Then
                            'von gefundene Spalte aus Detailbereich finden und zu array hinzufügen
                            SpaltenText = Strings.Right(SpaltenText, SpaltenText.Length - MengeFound.Length - 3)
                            'neue Spaltennummer suchen
                            For i As Integer = 0 To MengeRevit.ColumnCount - 1
                                If LCase(Trim(MengeRevit.Columns(i).HeaderText)) = LCase(Trim(SpaltenText)) Then
                                    ' Each matching header appends one index, so two template
                                    ' headers naming the same column export it twice; a header
                                    ' with no matching column adds nothing.
                                    InfoReportInappropriate(2) &= "," & CStr(i)
                                    FirstQuestion = False
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

            Next

            ' The template is no longer needed once the column list and filter are read, so Excel
            ' is shut down before the report is written.
            xlBookActive.Saved = True
            xlBookActive.Close(False)
            xlApp.Quit()
            _ExcelXML.KillExcelInstanceById(xlApp)
            xlApp = Nothing


            Info.Text = SprachInfo(352)
            'Falls Generierung abgebrochen, Form gleich freigeben und beenden
            If InfoReportInappropriate(1) = "1" Then
                FormFrei()
                MsgBox(SprachInfo(353, "", "Def"), MsgBoxStyle.Information, App_Title)
                Exit Sub
            End If

            ' A "<>text" filter turns the text display off in the grid if it is on: it swaps
            ' G04a/G04b, clears AVAshowText and calls TextTrueFalse, all before the rows are read.
            If UsedShowAtrributes = "<>Text".ToLower.Trim AndAlso AVAshowText Then
                G04a.Visible = True
                G04b.Visible = False
                AVAshowText = False
                TextTrueFalse()
            End If

            'Create Report
            Dim RowColIndex As Integer = 1
            Dim ColCount As Integer = 1
            Dim NewFilename1 As String = ""

            'Alten Report entfernen
            If IO.File.Exists(Modul_Allgemein.Folder_Temp & "\report.xml") = True Then
                IO.File.Delete(Modul_Allgemein.Folder_Temp & "\report.xml")
            End If
            If IO.File.Exists(Modul_Allgemein.Folder_Temp & "\report.xml") = True Then
                FormFrei()
                MsgBox(SprachInfo(162), MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            If _ExcelXML.ExcelxmlSTART(Folder_Application, Modul_Allgemein.Folder_Temp & "\report", 0, GetDecimalChar(True), "syrora GmbH", "Report") Then
                'Array der Anzuzeigende Spalten erstellen
                rows = Split(InfoReportInappropriate(2), ",", -1, CompareMethod.Text)
                ' Each report row is opened with excelXNEW and closed with ExcelXEND. Cells are
                ' added in between, with flag 1 in this header row and 0 in data rows.
                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW, "", 0, "")

                For frcal As Integer = 0 To AVAgrid.Cols.Count - 1
                    Debug.Print(AVAgrid.Cols(frcal).Key)
                    If InStr(",ID,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, SprachInfo(266), 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, SprachInfo(339), 1, "")
                    ElseIf InStr(",Info,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, AVAgrid.Cols(frcal).Text.ToString.Replace("Revit", "Allplan"), 1, "")
                    ElseIf InStr(",UnitQuantityRevit,UnitQuantityLV,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, AVAgrid.Cols(frcal).Text.ToString.Replace("Revit", "Allplan"), 1, "")
                    ElseIf InStr(",UnitPrice,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        ' The " [%1%]" placeholder is removed before trimming, so the header ends
                        ' up as the label text alone.
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, SprachInfo(277) & " [%1%]".Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1, "")
                    ElseIf InStr(",PriceLV,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, SprachInfo(278) & " " & SprachInfo(340) & " [%1%]".Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1, "")
                    ElseIf InStr(",PriceRevit,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, SprachInfo(278) & " " & "Allplan [%1%]".Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1, "")
                    ElseIf InStr(",StructureZeroFalse,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, SprachInfo(341), 1, "")
                    ElseIf InStr(",StructureZeroTrue,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, SprachInfo(342), 1, "")
                    ElseIf InStr(",WBSzeroFalse,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, SprachInfo(343), 1, "")
                    ElseIf InStr(",WBSzeroTrue,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, SprachInfo(344), 1, "")
                    ElseIf InStr(",Type,Structure,OutlineText,UnitType,", "," & AVAgrid.Cols(frcal).Key & ",", CompareMethod.Text) > 0 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, AVAgrid.Cols(frcal).Text.ToString.Replace("Revit", "Allplan"), 1, "")
                    End If
                Next

                'Detailbereich der hier eingesetzt wird
                If rows.Length > 1 Then
                    For ExportSpalten As Integer = 1 To UBound(rows, 1)
                        If MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Integer" Then
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, MengeFound & " | " & MengeRevit.Columns(CInt(rows(ExportSpalten))).HeaderText, 1, "")
                        ElseIf MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Double" Or MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Decimal" Then
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, MengeFound & " | " & MengeRevit.Columns(CInt(rows(ExportSpalten))).HeaderText, 1, "")
                        ElseIf MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Date" Then
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDATE, MengeFound & " | " & MengeRevit.Columns(CInt(rows(ExportSpalten))).HeaderText, 1, "")
                        Else
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, MengeFound & " | " & MengeRevit.Columns(CInt(rows(ExportSpalten))).HeaderText, 1, "")
                        End If
                    Next

                End If

                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND, "", 0, "")


                'Show all items with a "visible" status
                For xcount As Integer = 0 To AVAgrid.Rows.Count - 1
                    ' Progress reads like "label: 12/1,234", counting every grid row, hidden ones
                    ' included.
                    Info.Text = InfoReportInappropriate(0) & ": " & Format(xcount + 1, "#,##0") & "/" & Format(AVAgrid.Rows.Count, "#,##0")


                    ' Hidden grid rows are never exported, even when they appear in the branch
                    ' list.
                    If Not AVAgrid.Rows(xcount).Visible Then Continue For

                    ' The list is wrapped in commas for an exact match: for index "1,5,7", row 5
                    ' finds ",5," but row 15 looks for ",15," and is skipped.
                    If index = "" OrElse InStr("," & index & ",", "," & xcount & ",", CompareMethod.Text) > 0 Then

                        RowColIndex = RowColIndex + 1
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW, "", 0, "")

                        For ColSpur As Integer = 0 To AVAgrid.Cols.Count - 1

                            If InStr(",ID,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                ' The ID is written as "g" plus the value + 1, zero-padded to 12
                                ' digits: 41 becomes "g000000000042". The row's outline level
                                ' follows as a second cell.
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, "g" & Format(CInt(AVAgrid.Cells(xcount, ColSpur).Value) + 1, "000000000000"), 0, "")
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, AVAgrid.Rows(xcount).Level, 0, "")
                            ElseIf InStr(",Info,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                            ElseIf InStr(",UnitQuantityRevit,UnitQuantityLV,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                ' The negated test blanks the value for Root, Title, any type
                                ' starting with "Text", BasicItem and EmptyItem, passing
                                ' VariantType.Empty instead; every other type writes the cell
                                ' value.
                                If Not (AVAgrid.Cells(xcount, "Type").Text.ToLower <> "Root".ToLower AndAlso
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower <> "Title".ToLower AndAlso
                                        Strings.Left(AVAgrid.Cells(xcount, "Type").Text, 4).ToLower <> "Text".ToLower AndAlso
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, VariantType.Empty, 0, "")
                                Else
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                                End If

                            ElseIf InStr(",UnitPrice,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                If Not (AVAgrid.Cells(xcount, "Type").Text.ToLower <> "Root".ToLower AndAlso
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower <> "Title".ToLower AndAlso
                                        Strings.Left(AVAgrid.Cells(xcount, "Type").Text, 4).ToLower <> "Text".ToLower AndAlso
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, VariantType.Empty, 0, "")
                                Else
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                                End If

                            ElseIf InStr(",PriceRevit,PriceLV,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                ' Unlike the unit columns, totals here are blanked only for
                                ' "Text…", BasicItem and EmptyItem rows, so Root and Title rows
                                ' keep their price values.
                                If Not (Strings.Left(AVAgrid.Cells(xcount, "Type").Text, 4).ToLower <> "Text".ToLower AndAlso
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse
                                        AVAgrid.Cells(xcount, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, VariantType.Empty, 0, "")
                                Else
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                                End If

                            ElseIf InStr(",StructureZeroTrue,WBSzeroTrue,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, AVAgrid.Cells(xcount, ColSpur).Text, 0, "")

                            ElseIf InStr(",StructureZeroFalse,WBSzeroFalse,Type,Structure,OutlineText,UnitType,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                ' Both text branches write the displayed Text; they are split only
                                ' to mirror the grouping of the header loop.
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, AVAgrid.Cells(xcount, ColSpur).Text, 0, "")
                            End If
                        Next
                        ' An item row ends here without quantity cells; its detail values appear
                        ' only in the sub-rows below.
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND, "", 0, "")

                        'Detailbereich ausgeben bei Items
                        If rows.Length > 1 AndAlso (AVAgrid.Cells(xcount, "Type").Text = "Item" OrElse AVAgrid.Cells(xcount, "Type").Text = "MarkupItem") Then

                            'Suchen in Detailtabelle nach Positionsnummer
                            Dim foundRows = DatatableDetails.Select("([b6] = '" & Replace(AVAgrid.Cells(xcount, "WBSzeroFalse").Text, "'", "''") & "')")

                            If foundRows.Length = 0 Then
                            Else
                                ' Each matching record becomes its own report row under the item,
                                ' with the item's ID, its level + 1, blank price cells and the
                                ' Type column set to "Quantity".
                                For Each Zeile As DataRow In foundRows
                                    RowColIndex = RowColIndex + 1

                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW, "", 0, "")

                                    For ColSpur As Integer = 0 To AVAgrid.Cols.Count - 1

                                        If InStr(",ID,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, "g" & Format(CInt(AVAgrid.Cells(xcount, ColSpur).Value) + 1, "000000000000"), 0, "")
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, AVAgrid.Rows(xcount).Level + 1, 0, "")
                                        ElseIf InStr(",Info,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                                        ElseIf InStr(",UnitQuantityRevit,UnitQuantityLV,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, AVAgrid.Cells(xcount, ColSpur).Value, 0, "")
                                        ElseIf InStr(",UnitPrice,PriceLV,PriceRevit,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, "", 0, "")
                                        ElseIf InStr(",StructureZeroTrue,WBSzeroTrue,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, AVAgrid.Cells(xcount, ColSpur).Text, 0, "")

                                        ElseIf InStr(",StructureZeroFalse,WBSzeroFalse,Structure,OutlineText,UnitType,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, AVAgrid.Cells(xcount, ColSpur).Text, 0, "")
                                        ElseIf InStr(",Type,", "," & AVAgrid.Cols(ColSpur).Key & ",", CompareMethod.Text) > 0 Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, "Quantity", 0, "")

                                        End If
                                    Next

                                    ' The same index picks the MengeRevit column, for the cell
                                    ' type, and the DataRow field, for the value. The two tables
                                    ' must therefore keep the same column order.
                                    For ExportSpalten As Integer = 1 To UBound(rows, 1)
                                        If MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Integer" Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, Zeile(CInt(rows(ExportSpalten))), 0, "")
                                        ElseIf MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Double" Or MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Decimal" Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, Zeile(CInt(rows(ExportSpalten))), 0, "")
                                        ElseIf MengeRevit.Columns(CInt(rows(ExportSpalten))).Tag.ToString = "Date" Then
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDATE, Zeile(CInt(rows(ExportSpalten))), 0, "")
                                        Else
                                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, Zeile(CInt(rows(ExportSpalten))), 0, "")
                                        End If
                                    Next

                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND, "", 0, "")

                                Next
                            End If
                        End If
                    End If
                Next 'row - >Alle Positionen

                ' The returned file name becomes the autorun entry below and decides whether
                ' LG.exe is started.
                NewFilename1 = _ExcelXML.ExcelxmlENDE(Modul_Allgemein.Folder_Application, True, False, 1, 0, "")

            Else

                FormFrei()
                MsgBox(SprachInfo(346), MsgBoxStyle.Information, App_Title)
                Exit Sub
            End If

            'neue eingabe anzeigen
            Info.Text = SprachInfo(170)
            InfoProgress.Width = 0
            InfoProgress.Refresh()


            If IO.File.Exists(Modul_Allgemein.Folder_Temp & "\replace.txt") = True Then
                IO.File.Delete(Modul_Allgemein.Folder_Temp & "\replace.txt")
            End If
            If IO.File.Exists(Modul_Allgemein.Folder_Temp & "\report.ini") = True Then
                IO.File.Delete(Modul_Allgemein.Folder_Temp & "\report.ini")
            End If
            If IO.File.Exists(Modul_Allgemein.Folder_Temp & "\Attributes.xml") = True Then
                IO.File.Delete(Modul_Allgemein.Folder_Temp & "\Attributes.xml")
            End If
            ' The two auto keys are removed only when csp.ini already exists; the keys below are
            ' written in either case.
            If IO.File.Exists(Modul_Allgemein.Folder_CSPini & "\csp.ini") = True Then
                Dim CspIni As New INIansi(Modul_Allgemein.Folder_CSPini & "\csp.ini")
                CspIni.SchlüsselLöschen("ListenGenerator", "autoimport")
                CspIni.SchlüsselLöschen("ListenGenerator", "autoPruef")
            End If

            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "Runtime", "")
            ' These keys give LG.exe the report file, the template, the temp folder, the attribute
            ' file and the Referenz folder under temp.
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autorun", NewFilename1)
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autovorlage", TempString)
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autopfad", Modul_Allgemein.Folder_Temp)
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autoprj", Modul_Allgemein.Folder_Temp & "\Attributes.xml")
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autoref", Modul_Allgemein.Folder_Temp & "\Referenz")
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "autolanguage", "1")
            INIansiDirect.DirectWrite(Modul_Allgemein.Folder_CSPini & "\csp.ini", "ListenGenerator", "syroraMenu", "1")

            'Projektattribute für den Listengenerator
            Dim VeliPlanData() As String = Nothing
            ' ReDim(16) gives 17 entries, each "label|value". The first two take a "Header" prefix
            ' and the rest a "GAEB " prefix, taking values from AVAattribute at the indexes shown.
            ReDim VeliPlanData(16)

            VeliPlanData(0) = "Header" & SprachInfo(356) & "|" & AVAprj
            VeliPlanData(1) = "Header" & SprachInfo(340) & "|" & AVAlv

            VeliPlanData(2) = "GAEB " & SprachInfo(316) & "|" & AVAattribute(2) 'Type
            VeliPlanData(3) = "GAEB " & SprachInfo(317) & "|" & AVAattribute(3) 'Structure
            VeliPlanData(4) = "GAEB " & SprachInfo(318) & "|" & AVAattribute(1) 'Unit
            VeliPlanData(5) = "GAEB " & SprachInfo(319) & "|" & AVAattribute(29) 'UnitType
            VeliPlanData(6) = "GAEB " & SprachInfo(320) & "|" & AVAattribute(4) 'AP1
            VeliPlanData(7) = "GAEB " & SprachInfo(321) & "|" & AVAattribute(5) 'AP2
            VeliPlanData(8) = "GAEB " & SprachInfo(322) & "|" & AVAattribute(17) 'Outline
            VeliPlanData(9) = "GAEB " & SprachInfo(323) & "|" & AVAattribute(8) 'OutlineTxt
            VeliPlanData(10) = "GAEB " & SprachInfo(324) & "|" & AVAattribute(9) 'Lang
            VeliPlanData(11) = "GAEB " & SprachInfo(325) & "|" & AVAattribute(20) 'ExBem
            VeliPlanData(12) = "GAEB " & SprachInfo(326) & "|" & AVAattribute(21) 'InBem
            VeliPlanData(13) = "GAEB " & SprachInfo(327) & "|" & AVAattribute(19) 'Sort
            VeliPlanData(14) = "GAEB " & SprachInfo(328) & "|" & AVAattribute(0) 'Gewerk
            VeliPlanData(15) = "GAEB " & SprachInfo(329) & "|" & AVAattribute(6)
            VeliPlanData(16) = "GAEB " & SprachInfo(330) & "|" & AVAattribute(7)

            ' Writes Attributes.xml from the dialog fields in folder and the project entries
            ' above, at the same path given as autoprj.
            Modul_AllplanCom.GetAllplanComPrjAttrib(Modul_Allgemein.Folder_Temp & "\Attributes.xml", folder, VeliPlanData)

            ' LG.exe is started only when the report file exists; this handler does not wait for
            ' it to finish.
            If System.IO.File.Exists(NewFilename1) Then
                Dim psi As New System.Diagnostics.ProcessStartInfo()
                Dim pi As System.Diagnostics.Process
                psi.FileName = Modul_Allgemein.Folder_Application & "\LG.exe"
                psi.Arguments = ""
                psi.UseShellExecute = True
                psi.WindowStyle = ProcessWindowStyle.Normal
                pi = System.Diagnostics.Process.Start(psi)
            End If

            ' Normal end of the export: the form is unlocked after LG.exe has been launched.
            FormFrei()
        End If
    End Sub

End Class
