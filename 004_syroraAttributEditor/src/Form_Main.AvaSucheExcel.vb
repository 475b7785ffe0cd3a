' Implements two grid actions for the main form: an incremental text search over AVAgrid, driven
' by the Enter key in G21text, and an export of the grid's visible rows to a spreadsheet XML file
' that is then opened in Excel. The search keeps its resume position in G21text.Tag, so repeated
' Enter presses step from one hit to the next. The export writes a header row first and then one
' row per visible grid row through the ExcelxmlSTART, ExcelxmlZEILE and ExcelxmlENDE calls, in
' that order. FormSperren and FormFrei bracket the export.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Globalization
Imports EvteRio.Windows.iGridLib


Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the search term whenever a hit is found in the TextInfo column; it is set just before
    ''' A_TAB_ToDo2 is called.
    ''' </summary>
    Private htmlReplace As String

    ''' <summary>
    ''' Each Enter press searches from the row stored in G21text.Tag and stops at the first match.
    ''' It then stores the next row index so the following Enter continues from there. Any other key
    ''' resets the position to the first row.
    ''' </summary>
    Private Sub G21text_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles G21text.KeyPress
        ' Any runtime error jumps to the handler, which resets the search position to the first
        ' row.
        On Error GoTo Fehler

        If e.KeyChar = Chr(13) Then
            With AVAgrid
                If .Rows.Count = 0 Then e.Handled = True : Exit Sub
                G21text.Text = G21text.Text.Trim
                If G21text.Text = "" Then e.Handled = True : Exit Sub

                Dim i As Integer
                ' Row filtering matches what the grid hides. Rows whose Type starts with Text are
                ' skipped while AVAshowText is off. Item, MarkupItem, BasicItem and EmptyItem rows
                ' with an empty Info cell are skipped while AVAshowNoQuantities is off.
                For i = G21text.Tag To .Rows.Count - 1
                    Dim auswertung As Boolean = True

                    If Strings.Left(.Cells(i, "Type").Text.ToLower, Len("Text")) = "Text".ToLower And AVAshowText = False Then
                        auswertung = False
                    ElseIf .Cells(i, "Type").Text.ToLower = "Item".ToLower AndAlso .Cells(i, "Info").Text = "" AndAlso AVAshowNoQuantities = False Then
                        auswertung = False
                    ElseIf .Cells(i, "Type").Text.ToLower = "MarkupItem".ToLower AndAlso .Cells(i, "Info").Text = "" AndAlso AVAshowNoQuantities = False Then
                        auswertung = False
                    ElseIf .Cells(i, "Type").Text.ToLower = "BasicItem".ToLower AndAlso .Cells(i, "Info").Text = "" AndAlso AVAshowNoQuantities = False Then
                        auswertung = False
                    ElseIf .Cells(i, "Type").Text.ToLower = "EmptyItem".ToLower AndAlso .Cells(i, "Info").Text = "" AndAlso AVAshowNoQuantities = False Then
                        auswertung = False
                    End If
                    If auswertung = True Then
                        Dim j As Integer
                        For j = 0 To .Cols.Count - 1
                            ' Searches visible columns plus the hidden TextInfo, StructureZero and
                            ' WBSzero columns, so text held only in those still produces a hit.
                            If (.Cols(j).Visible = True) OrElse (.Cols(j).Key.ToLower = "TextInfo".ToLower) OrElse _
                            (.Cols(j).Key.ToLower = "StructureZeroFalse".ToLower) OrElse (.Cols(j).Key.ToLower = "StructureZeroTrue".ToLower) OrElse (.Cols(j).Key.ToLower = "WBSzeroFalse".ToLower) OrElse (.Cols(j).Key.ToLower = "WBSzeroTrue".ToLower) Then
                                ' InStr with vbTextCompare makes the match case-insensitive; a
                                ' result of 0 means no match in this cell.
                                Dim kk As Integer = InStr(1, .Cells(i, j).Text, G21text.Text, vbTextCompare)
                                If kk <> 0 Then
                                    ' Stores the row after the hit, so the next Enter does not
                                    ' find this same row again.
                                    G21text.Tag = i + 1
                                    ' Walks upward to expand collapsed ancestors so the hit
                                    ' becomes visible. Each time a Title or Root row is found at
                                    ' the wanted level, the target level drops by one. Example: a
                                    ' hit at level 3 expands the nearest Title above it at level
                                    ' 2, then the one at level 1, then the Root at level 0. After
                                    ' that the target is -1 and nothing more matches.
                                    Dim topLevel As Integer = .Rows(i).Level
                                    topLevel -= 1
                                    Dim k As Integer
                                    For k = i - 1 To 0 Step -1
                                        If .Rows(k).Level = topLevel Then
                                            If .Cells(k, "Type").Text.ToLower = "Title".ToLower OrElse .Cells(k, "Type").Text.ToLower = "Root".ToLower Then
                                                If .Rows(k).Expanded = False Then .Rows(k).Expanded = True
                                                topLevel -= 1
                                            End If
                                        End If
                                    Next
                                    ' A hit in TextInfo selects the whole row and passes control
                                    ' to A_TAB_ToDo2. Other hits also select the matching cell.
                                    If .Cols(j).Key.ToLower = "TextInfo".ToLower Then
                                        .RowMode = True
                                        Me.htmlReplace = G21text.Text
                                        .Rows(i).Selected = True
                                        .Rows(i).EnsureVisible()
                                        Call A_TAB_ToDo2("A_TAB12")
                                    Else
                                        .RowMode = True
                                        .Cells(i, j).Selected = True
                                        .Rows(i).Selected = True
                                        .Rows(i).EnsureVisible()
                                    End If
                                    e.Handled = True
                                    ' Keeps focus in the search box so the user can press Enter
                                    ' again at once.
                                    G21text.Focus()
                                    Exit Sub
                                End If
                            End If
                        Next j
                    End If
                Next

            End With
            ' Reaching this point means no further hit up to the last row. The box is cleared and
            ' the position reset, so the next search starts at the top.
            G21text.Text = ""
            G21text.Tag = 0
            e.Handled = True
        Else
            G21text.Tag = 0
        End If

        Exit Sub
Fehler:
        G21text.Tag = 0
    End Sub

    Private Sub G31_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles G31.MouseDown
        ' Errors are ignored line by line, so a failing step such as a locked file does not stop
        ' the export.
        On Error Resume Next
        Fokus.Focus()
        Dim iGridX1 As iGrid = AVAgrid
        Dim MUexc As String = ""
        If iGridX1.Rows.Count = 0 Then Exit Sub
        Call FormSperren(SprachInfo(139), But_Excel_exp, True, False)

        Dim ZeileAnz, Spalte As Integer
        Dim ExcelOutFile As String = ""
        Dim Index As Long

        ' Tries export001.xml upward and deletes any old file first. The first name that no longer
        ' exists is used, passed on without its .xml extension. If a file is locked, its deletion
        ' fails and the next number is tried. If all 999 remain, ExcelOutFile stays empty.
        For Index = 1 To 999
            If System.IO.File.Exists(Folder_Temp & "\export" & Format(Index, "000") & ".xml") = True Then System.IO.File.Delete(Folder_Temp & "\export" & Format(Index, "000") & ".xml")
            If System.IO.File.Exists(Folder_Temp & "\export" & Format(Index, "000") & ".xml") = False Then ExcelOutFile = Folder_Temp & "\export" & Format(Index, "000") : Exit For
        Next Index


        If ExcelxmlSTART(Folder_Application, ExcelOutFile, 0, GetDecimalChar(True), "syrora GmbH", "Report") = True Then

            ' Index -1 writes the header row from column captions. Indices 0 and above write data,
            ' but only for rows currently visible in the grid.
            For ZeileAnz = -1 To iGridX1.Rows.Count - 1
                Info.Text = Format$((ZeileAnz + 1), "#,##0") & "/" & Format$(iGridX1.Rows.Count, "#,##0")
                ' Lets the form repaint the progress counter during long exports.
                Application.DoEvents()

                If ZeileAnz = -1 OrElse iGridX1.Rows(ZeileAnz).Visible Then
                    ExcelxmlZEILE(ExcelZellenTyp.excelXNEW)
                    For Spalte = 0 To iGridX1.Cols.Count - 1
                        If ZeileAnz = -1 Then

                            ' Column order follows the grid, and header and data use the same set
                            ' of column keys, so header cells line up with data cells. Columns
                            ' whose key is in no list produce no cell. The trailing argument 1 is
                            ' passed only for header cells.
                            If InStr(",ID,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, SprachInfo(266), 1)
                                ' The ID column produces two cells, an identifier and the row
                                ' level, so its header also writes two cells.
                                ExcelxmlZEILE(ExcelZellenTyp.excelLONG, SprachInfo(339), 1)

                            ElseIf InStr(",Info,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ' Header captions have one product name replaced by another before
                                ' writing.
                                ExcelxmlZEILE(ExcelZellenTyp.excelLONG, iGridX1.Cols(Spalte).Text.ToString.Replace("Revit", "Allplan"), 1)

                            ElseIf InStr(",UnitQuantityRevit,UnitQuantityLV,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, iGridX1.Cols(Spalte).Text.ToString.Replace("Revit", "Allplan"), 1)

                            ElseIf InStr(",UnitPrice,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDECI, SprachInfo(277) & " [%1%]".Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1)

                            ElseIf InStr(",PriceLV,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDECI, SprachInfo(278) & " " & SprachInfo(340) & " [%1%]".Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1)

                            ElseIf InStr(",PriceRevit,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDECI, SprachInfo(278) & " " & ("Allplan" & " [%1%]").Replace("[%1%]", "").Trim.ToString.Replace("Revit", "Allplan"), 1)

                            ElseIf InStr(",", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDATE, iGridX1.Cols(Spalte).Text, 1)

                            ElseIf InStr(",StructureZeroFalse,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, SprachInfo(341), 1)

                            ElseIf InStr(",StructureZeroTrue,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, SprachInfo(342), 1)

                            ElseIf InStr(",WBSzeroFalse,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, SprachInfo(343), 1)

                            ElseIf InStr(",WBSzeroTrue,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, SprachInfo(344), 1)

                            ElseIf InStr(",Type,Structure,OutlineText,UnitType,TextInfo,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, iGridX1.Cols(Spalte).Text.ToString.Replace("Revit", "Allplan"), 1)

                            End If
                        Else
                            If InStr(",ID,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ' The ID is shifted by one and zero-padded to twelve digits with a
                                ' g prefix; for example, a value of 41 becomes g000000000042.
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "g" & Format(CInt(iGridX1.Cells(ZeileAnz, Spalte).Value) + 1, "000000000000"))
                                ExcelxmlZEILE(ExcelZellenTyp.excelLONG, iGridX1.Rows(ZeileAnz).Level)
                            ElseIf InStr(",Info,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelLONG, iGridX1.Cells(ZeileAnz, Spalte).Value)

                            ElseIf InStr(",UnitQuantityRevit,UnitQuantityLV,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ' Quantities are written only for item-type rows. Root, Title,
                                ' Text*, BasicItem and EmptyItem rows receive an empty cell
                                ' instead.
                                If Not (iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "Root".ToLower AndAlso iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "Title".ToLower _
                                AndAlso Strings.Left(iGridX1.Cells(ZeileAnz, "Type").Text, Len("Text")).ToLower <> "Text".ToLower AndAlso iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse iGridX1.Cells(ZeileAnz, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, vbEmpty)
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDOUB, iGridX1.Cells(ZeileAnz, Spalte).Value)
                                End If

                            ElseIf InStr(",UnitPrice,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                If Not (iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "Root".ToLower AndAlso iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "Title".ToLower _
                                AndAlso Strings.Left(iGridX1.Cells(ZeileAnz, "Type").Text, Len("Text")).ToLower <> "Text".ToLower AndAlso iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse iGridX1.Cells(ZeileAnz, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, vbEmpty)
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, iGridX1.Cells(ZeileAnz, Spalte).Value)
                                End If

                            ElseIf InStr(",PriceRevit,PriceLV,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ' Unlike quantities, prices stay filled for Root and Title rows.
                                ' Only Text*, BasicItem and EmptyItem rows are blanked.
                                If Not (Strings.Left(iGridX1.Cells(ZeileAnz, "Type").Text, Len("Text")).ToLower <> "Text".ToLower AndAlso iGridX1.Cells(ZeileAnz, "Type").Text.ToLower <> "BasicItem".ToLower) OrElse iGridX1.Cells(ZeileAnz, "Type").Text.ToLower = "EmptyItem".ToLower Then
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, vbEmpty)
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, iGridX1.Cells(ZeileAnz, Spalte).Value)
                                End If

                            ElseIf InStr(",", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelDATE, iGridX1.Cells(ZeileAnz, Spalte).Text)

                            ElseIf InStr(",StructureZeroTrue,WBSzeroTrue,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, iGridX1.Cells(ZeileAnz, Spalte).Text)

                            ElseIf InStr(",Type,Structure,StructureZeroFalse,WBSzeroFalse,OutlineText,UnitType,TextInfo,", "," & iGridX1.Cols(Spalte).Key & ",", vbTextCompare) > 0 Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, iGridX1.Cells(ZeileAnz, Spalte).Text)

                            End If
                        End If
                    Next Spalte
                    ' Closes the current spreadsheet row; ExcelxmlZEILE with excelXNEW must open
                    ' each row before its cells are written.
                    ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND)
                End If
            Next ZeileAnz

            ' Returns the path of the finished file. An empty result is reported to the user as a
            ' failure.
            MUexc = ExcelxmlENDE(Folder_Application, True, True)
            ' Each of the three exit paths after FormSperren calls FormFrei before returning.
            If MUexc = "" Then Call FormFrei() : MsgBox(SprachInfo(345), vbInformation, App_Title) : Exit Sub

        Else
            Call FormFrei() : MsgBox(SprachInfo(346), vbInformation, App_Title) : Exit Sub
        End If
        Call FormFrei()
        If System.IO.File.Exists(MUexc) Then
            Dim xProc As System.Diagnostics.Process
            Dim xStartProcess As New System.Diagnostics.ProcessStartInfo
            xStartProcess.FileName = "excel.exe"
            ' The path is quoted so folders containing spaces reach Excel as a single argument;
            ' UseShellExecute lets the shell resolve excel.exe.
            xStartProcess.Arguments = """" & MUexc & """"
            xStartProcess.UseShellExecute = True
            xStartProcess.WindowStyle = ProcessWindowStyle.Normal

            xProc = System.Diagnostics.Process.Start(xStartProcess)
        End If
    End Sub

End Class
