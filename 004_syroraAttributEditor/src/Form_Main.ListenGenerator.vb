' Builds a spreadsheet report of the evaluation grid from a template workbook and hands it to the
' external LG.exe. The mouse-down handler checks the licence and then calls
' ListenGeneratorNachLizenz. That method shows Form_LG, then reads the template's Def sheet
' through Excel interop to learn which grid columns, parent-derived columns, aggregate columns,
' filters and options are wanted, and closes Excel before any grid work starts. It applies the
' filters through Filtern, can capture room and room-group images, writes report.xml and an
' optional reference file with the ExcelxmlSTART/ExcelxmlZEILE/ExcelxmlENDE calls, records
' hand-off keys in csp.ini and starts LG.exe. State is shared through form fields such as
' TempString, InfoBoxCancel, einlesen and dt, and from FormSperren onward every exit path calls
' FormFrei.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports EvteRio.Windows.iGridLib
Imports syroraXLSX.LGtoXML
Imports ExtendFileDialog.ExtendFileDialog

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on mouse down rather than on click. Only the three LicType_Basic values listed below
    ''' reach the report; any other licence gets a message and nothing else happens.
    ''' </summary>
    Private Sub But_Excel_lg_MouseDown(sender As Object, e As MouseEventArgs) Handles But_Excel_lg.MouseDown

        ' Errors are suppressed for the whole handler, so a failing focus call or message lookup
        ' continues with the next statement instead of throwing.
        On Error Resume Next
        ' Focus moves to the Fokus control before the licence check or any dialog opens.
        Fokus.Focus()

        ' The three licence cases have empty bodies on purpose: they only fall out of the Select
        ' so that execution reaches ListenGeneratorNachLizenz, while Case Else exits first.
        Select Case Licence
            Case LicType_Basic.LGserver
            Case LicType_Basic.LGlocal
            Case LicType_Basic.BIMatLG
            Case Else
                MsgBox(SprachInfo(141, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
        End Select
        ' Reached only for the three accepted licence types.
        ListenGeneratorNachLizenz()
    End Sub

    ''' <summary>
    ''' The list generator report past the licence gate of But_Excel_lg_MouseDown.
    ''' </summary>
    Private Sub ListenGeneratorNachLizenz()
        ' With Resume Next in force for the whole method, a failing COM call, file operation or
        ' grid lookup never aborts the run. That is why the code below re-checks results
        ' explicitly (Nothing checks, file existence after delete) instead of relying on
        ' exceptions.
        On Error Resume Next

        ' The LGservPfad directory must exist before anything else happens; if it is missing the
        ' user sees the path in the message and no form is locked.
        If System.IO.Directory.Exists(LGservPfad) = False Then
            MsgBox(SprachInfo(155, "", "", "", "", "", "", "") & vbNewLine & LGservPfad, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        ' The dialog is disposed by the Using block, so its field values are copied into LGwerte
        ' inside the block, while the controls are still alive.
        Dim frm_LG As New Form_LG
        ' TempString is cleared before the dialog so that, unless something fills it while the
        ' dialog runs, the check after the Using block skips all report work. When it is filled,
        ' it is opened as the template workbook and later written to csp.ini as autovorlage.
        TempString = ""
        ' Ten slots, index 0 to 9. Slot 0 is the template text that is compared with the update
        ' sentinel further down; the whole array goes to GetAllplanComPrjAttrib.
        Dim LGwerte(9) As String
        Using frm_LG
            With frm_LG
                ' ShowDialog runs only when Initialize returns True. The fields are read
                ' afterwards in either case.
                If .Initialize("") = True Then .ShowDialog(Me)
                LGwerte(0) = .Vorlagen.Text
                LGwerte(1) = .Address1.Text
                LGwerte(2) = .Address2.Text
                LGwerte(3) = .Street.Text
                LGwerte(4) = .ZIP.Text
                LGwerte(5) = .Phone.Text
                LGwerte(6) = .Fax.Text
                LGwerte(7) = .Internet.Text
                LGwerte(8) = .Email.Text
                LGwerte(9) = .Logo.Text
            End With
        End Using
        If TempString <> "" Then

            ' Locks the form with a status text. From here on, each Exit Sub is preceded by
            ' FormFrei so the form never stays locked.
            FormSperren(SprachInfo(156, "", "", "", "", "", "", ""), But_Excel_lg, True, True)

            ' -1 means no decimal-places row was found in the Def sheet. The value is passed
            ' unchanged to every FormatAttributNachkommastellen call.
            Dim AttributNachkommastellen As Integer = -1
            ' Late-bound creation of Excel. TryCast yields Nothing when no Excel instance could be
            ' created, and the check below turns that into a message.
            Dim ExcelApp As Microsoft.Office.Interop.Excel.Application = TryCast(CreateObject("Excel.Application", ""), Microsoft.Office.Interop.Excel.Application)
            Dim officeVersion As String = ""
            If ExcelApp IsNot Nothing Then
                officeVersion = ExcelApp.Version
            End If
            If IsNothing(ExcelApp) = True Then
                FormFrei()
                MsgBox(SprachInfo(157, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If
            ' Excel is shown only in debug mode; otherwise it runs hidden.
            If App_Debug = True Then ExcelApp.Visible = True
            ' Alerts are switched off while the template is read and switched back on before each
            ' Close, on every path that closes the workbook.
            ExcelApp.DisplayAlerts = False

            ' The template is opened read-only; together with Saved = True before Close, nothing
            ' is ever written back to it.
            Dim ExcelWB As Microsoft.Office.Interop.Excel.Workbook = ExcelApp.Workbooks.Open(TempString, ReadOnly:=True)
            If IsNothing(ExcelWB) = True Then
                ExcelApp.DisplayAlerts = True
                ExcelWB.Saved = True
                ExcelWB.Close()
                ExcelApp.Quit()
                KillExcelInstanceById(ExcelApp)
                ExcelApp = Nothing
                FormFrei()
                MsgBox(SprachInfo(157, "", "", "", "", "", "", "") & vbNewLine & TempString, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If
            Dim ExcelSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

            ' Looks for a sheet named Def, case-insensitively. It is made visible and activated
            ' because all later reads go through ExcelApp.ActiveSheet and ExcelApp.Cells, which
            ' address the active sheet, not ExcelSheet.
            For i As Integer = 1 To ExcelWB.Sheets.Count
                If IsNothing(ExcelWB.Worksheets(i)) = True Then Exit For
                If ExcelWB.Worksheets(i).Name.ToString.ToLower = "Def".ToLower Then
                    ExcelSheet = ExcelWB.Worksheets(i)
                    ExcelSheet.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible
                    ExcelSheet.Activate()
                    Exit For
                End If
            Next
            ' Without a Def sheet, Excel is shut down the same way as on the normal path, and the
            ' message is given DEF as its parameter.
            If IsNothing(ExcelSheet) = True Then
                ExcelApp.DisplayAlerts = True
                ExcelWB.Saved = True
                ExcelWB.Close()
                ExcelApp.Quit()
                KillExcelInstanceById(ExcelApp)
                ExcelApp = Nothing
                FormFrei()
                MsgBox(SprachInfo(158, "", "DEF", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' Takes the absolute sheet index of the last used column and last used row, not the
            ' count. For example, if UsedRange is B3:F20, Columns.Count is 5, Columns(5).Column is
            ' 6 and Rows(18).Row is 20, so the loops below run far enough even when the used range
            ' does not start at A1.
            Dim Spalte As Integer = ExcelApp.ActiveSheet.UsedRange.Columns(ExcelApp.ActiveSheet.UsedRange.Columns.Count).Column
            Dim Zeile As Integer = ExcelApp.ActiveSheet.UsedRange.Rows(ExcelApp.ActiveSheet.UsedRange.Rows.Count).Row
            ' Every list starts with one element at index 0 and grows with ReDim Preserve. Index 0
            ' of Text, LGfilter, ATD, ATF, ATM and TextEx is a placeholder, and their loops start
            ' at 1; ATP instead holds a real entry at 0, the ID key.
            Dim Text(0) As String
            Dim LGfilter(0) As String
            Dim ATP(0) As String
            Dim ATD(0) As String
            Dim ATF(0) As String
            Dim ATM(0) As String
            Dim TextEx(0) As String
            Dim Protokollname As Boolean = False

            ' ATP(0) is the ID key, so it is always the first report column. The check ATP.Length
            ' = 1 later means that no further column was matched.
            ATP(0) = AllplKey_Allright_Bauteil_ID
            ATD(0) = ""
            ATF(0) = ""
            ATM(0) = ""
            TextEx(0) = ""

            ' Row 1 from column 2 onward holds the report column headers, and column 1 holds the
            ' row keywords read in the next loop. Empty headers and the four formula header names
            ' are skipped.
            For s As Integer = 2 To Spalte
                If IsNothing(ExcelApp.Cells(1, s).Value) = True Then Continue For
                If ExcelApp.Cells(1, s).Value.ToString.Trim = "" Then Continue For
                If ExcelApp.Cells(1, s).Value.ToString.Trim.ToLower = "csp-formel".ToLower Then Continue For
                If ExcelApp.Cells(1, s).Value.ToString.Trim.ToLower = "csp-formula".ToLower Then Continue For
                If ExcelApp.Cells(1, s).Value.ToString.Trim.ToLower = "aLG-formel".ToLower Then Continue For
                If ExcelApp.Cells(1, s).Value.ToString.Trim.ToLower = "aLG-formula".ToLower Then Continue For
                Dim LGfeld As String = ExcelApp.Cells(1, s).Value.ToString.Trim
                ' Headers that start with COUNT||, SUM||, AVG||, MIN||, MAX|| or SQL|| (matched
                ' case-insensitively) are aggregate columns. They are kept whole in ATM, in sheet
                ' order, and are parsed again for every report row.
                If Strings.Left(LGfeld.ToLower(), 7) = "COUNT||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                ElseIf Strings.Left(LGfeld.ToLower(), 5) = "SUM||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                ElseIf Strings.Left(LGfeld.ToLower(), 5) = "AVG||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                ElseIf Strings.Left(LGfeld.ToLower(), 5) = "MIN||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                ElseIf Strings.Left(LGfeld.ToLower(), 5) = "MAX||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                ElseIf Strings.Left(LGfeld.ToLower(), 5) = "SQL||".ToLower Then
                    ReDim Preserve ATM(UBound(ATM) + 1)
                    ATM(UBound(ATM)) = LGfeld.Trim
                Else
                    ' Every other header is compared with each grid column. A trimmed,
                    ' case-insensitive match adds the header text to ATP; a match after one of the
                    ' prefixes P_, S_, R_, W_, PP_, RP_ or WP_ adds the lower-cased grid header to
                    ' ATD and the prefix to ATF at the same index. For example, a header P_Length
                    ' with a grid column Length gives ATD "length" and ATF "P". A header that
                    ' matches no grid column is simply ignored.
                    For z As Integer = 0 To DatagridViewAuswertung.Columns.Count - 1
                        If DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATP(UBound(ATP) + 1)
                            ATP(UBound(ATP)) = LGfeld
                            ' When a matched column is ColRef, ColRau or ColWal, TextEx is filled
                            ' once with the marker "|||" at index 0 and then every grid column
                            ' Name. A non-empty TextEx(0) later triggers the reference export.
                            If DatagridViewAuswertung.Columns(z).Name = ColRef OrElse DatagridViewAuswertung.Columns(z).Name = ColRau OrElse DatagridViewAuswertung.Columns(z).Name = ColWal Then
                                If TextEx(0) = "" Then
                                    TextEx(0) = "|||"
                                    For ze As Integer = 0 To DatagridViewAuswertung.Columns.Count - 1
                                        ReDim Preserve TextEx(UBound(TextEx) + 1)
                                        TextEx(UBound(TextEx)) = DatagridViewAuswertung.Columns(ze).Name
                                    Next
                                End If
                            End If
                        ElseIf ("P_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ' ATD and ATF are always grown together, so an index in ATD always has
                            ' its prefix at the same index in ATF.
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "P"
                        ElseIf ("S_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "S"
                        ElseIf ("R_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "R"
                        ElseIf ("W_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "W"
                        ElseIf ("PP_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "PP"
                        ElseIf ("RP_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "RP"
                        ElseIf ("WP_" & DatagridViewAuswertung.Columns(z).HeaderText).Trim.ToLower = LGfeld.ToLower Then
                            ReDim Preserve ATD(UBound(ATD) + 1)
                            ATD(UBound(ATD)) = DatagridViewAuswertung.Columns(z).HeaderText.Trim.ToLower
                            ReDim Preserve ATF(UBound(ATF) + 1)
                            ATF(UBound(ATF)) = "WP"
                        End If
                    Next
                End If
            Next

            ' The room graphic value stays -1 unless a valid 0 to 255 value is found. The two
            ' flags only matter when it is set, as enforced after the loop.
            Dim AttributGrafikRaum As Integer = -1
            Dim AttributRaumGrafik As Boolean = False
            Dim AttributRaumGruppeGrafik As Boolean = False

            ' Column 1 of each row may hold a keyword, in a German or an English form, compared
            ' case-insensitively. Rows with any other text in column 1 are ignored.
            For z As Integer = 1 To Zeile
                If IsNothing(ExcelApp.Cells(z, 1).Value) = True Then Continue For
                Dim AttributName As String = ExcelApp.Cells(z, 1).Value.ToString
                ' Filter row: each non-empty cell becomes a filter value for the grid column whose
                ' header equals the row-1 header above that cell. A row-1 header of ID in column 2
                ' stands for the ID key.
                If AttributName.ToLower() = "AttributFilter".ToLower OrElse AttributName.ToLower() = "AttributeFilter".ToLower Then
                    For s As Integer = 2 To Spalte
                        If IsNothing(ExcelApp.Cells(z, s).Value) = True Then Continue For
                        If ExcelApp.Cells(z, s).Value.ToString.Trim <> "" Then
                            Dim AttrName As String = ExcelApp.Cells(1, s).Value.ToString.Trim
                            If s = 2 AndAlso AttrName.ToLower = "ID".ToLower Then AttrName = AllplKey_Allright_Bauteil_ID
                            For c As Integer = 0 To DatagridViewAuswertung.Columns.Count - 1
                                If DatagridViewAuswertung.Columns(c).HeaderText.Trim.ToLower = AttrName.ToLower Then
                                    ' Text and LGfilter are grown in step, so Text(i) always names
                                    ' the column that LGfilter(i) filters.
                                    ReDim Preserve Text(UBound(Text) + 1)
                                    ReDim Preserve LGfilter(UBound(LGfilter) + 1)
                                    Text(UBound(Text)) = AttrName
                                    LGfilter(UBound(LGfilter)) = ExcelApp.Cells(z, s).Value.ToString.Trim
                                End If
                            Next
                        End If
                    Next
                ElseIf AttributName.ToLower() = "AttributNachkommastellen".ToLower OrElse AttributName.ToLower() = "AttributeDecimalPlaces".ToLower Then
                    If IsNothing(ExcelApp.Cells(z, 2).Value) = True Then Continue For
                    If ExcelApp.Cells(z, 2).Value.ToString.Trim <> "" Then
                        If IsNumeric(ExcelApp.Cells(z, 2).Value) = True Then
                            If CLng(ExcelApp.Cells(z, 2).Value) >= 0 Then AttributNachkommastellen = ExcelApp.Cells(z, 2).Value
                        End If
                    End If
                ElseIf AttributName.ToLower() = "AttributGrafikRaum".ToLower OrElse AttributName.ToLower() = "AttributeRoomGraphic".ToLower Then
                    If IsNothing(ExcelApp.Cells(z, 2).Value) = True Then Continue For
                    If ExcelApp.Cells(z, 2).Value.ToString.Trim <> "" Then
                        If IsNumeric(ExcelApp.Cells(z, 2).Value) = True Then
                            If (CLng(ExcelApp.Cells(z, 2).Value) >= 0 AndAlso CLng(ExcelApp.Cells(z, 2).Value) <= 255) Then AttributGrafikRaum = CInt(CLng(ExcelApp.Cells(z, 2).Value))
                        End If
                    End If
                ElseIf AttributName.ToLower() = "AttributGrafikRaumLage".ToLower OrElse AttributName.ToLower() = "AttributeRoomGraphicLocation".ToLower Then
                    If IsNothing(ExcelApp.Cells(z, 2).Value) = True Then Continue For
                    If ExcelApp.Cells(z, 2).Value.ToString.Trim.ToLower = "x".ToLower OrElse ExcelApp.Cells(z, 2).Value.ToString.Trim.ToLower = "1".ToLower Then AttributRaumGrafik = True
                ElseIf AttributName.ToLower() = "AttributGrafikRaumGruppe".ToLower OrElse AttributName.ToLower() = "AttributeRoomGraphicGroup".ToLower Then
                    If IsNothing(ExcelApp.Cells(z, 2).Value) = True Then Continue For
                    If ExcelApp.Cells(z, 2).Value.ToString.Trim.ToLower = "x".ToLower OrElse ExcelApp.Cells(z, 2).Value.ToString.Trim.ToLower = "1".ToLower Then AttributRaumGruppeGrafik = True
                ElseIf AttributName.ToLower() = "Protokollname".ToLower OrElse AttributName.ToLower() = "LogName".ToLower Then
                    Protokollname = True
                End If
            Next

            ' The location flag and the room-group pass both depend on a room graphic value, so
            ' without one both are forced off.
            If AttributGrafikRaum = -1 Then AttributRaumGrafik = False
            If AttributGrafikRaum = -1 Then AttributRaumGruppeGrafik = False
            ' Excel is fully shut down here, before filtering or image capture start, so the
            ' template is not held open during the long steps below.
            ExcelApp.DisplayAlerts = True
            ExcelWB.Saved = True
            ExcelWB.Close()
            ExcelApp.Quit()
            KillExcelInstanceById(ExcelApp)
            ExcelApp = Nothing

            ' Length 1 means ATP holds only the ID key, so no template header matched a grid
            ' column and there is nothing to report.
            If ATP.Length = 1 Then
                FormFrei()
                MsgBox(SprachInfo(159, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            If ATP.Length > 1 Then
                ' From this point ATP and ATD entries are turned from header texts into grid
                ' column Names, because the writing code indexes columns by Name.
                Info.Text = SprachInfo(160, "", "", "", "", "", "", "")
                ' einlesen stays True while the filter row is written and is set back to False
                ' before Filtern runs.
                einlesen = True
                For c As Integer = 0 To DataGridViewFilter.Columns.Count - 1
                    For i As Integer = 0 To UBound(ATP)
                        If DatagridViewAuswertung.Columns(c).HeaderText.Trim.ToLower = ATP(i).Trim.ToLower Then
                            ' ATP(0), the ID key, is converted here too, provided a grid column
                            ' carries that header.
                            ATP(i) = DatagridViewAuswertung.Columns(c).Name
                        End If
                    Next
                    For i As Integer = 0 To UBound(ATD)
                        If DatagridViewAuswertung.Columns(c).HeaderText.Trim.ToLower = ATD(i).Trim.ToLower Then
                            ATD(i) = DatagridViewAuswertung.Columns(c).Name
                        End If
                    Next
                    For z As Integer = 1 To UBound(Text)
                        If DatagridViewAuswertung.Columns(c).HeaderText.Trim.ToLower = Text(z).Trim.ToLower Then
                            ' Writes each collected filter value into row 0 of the filter grid
                            ' under the matching column. If one column got several values, the
                            ' last one written wins.
                            DataGridViewFilter(c, 0).Value = LGfilter(z)
                        End If
                    Next
                Next
                einlesen = False
                ' Filtering applies the template filters, so the visible evaluation rows are what
                ' the report contains.
                Filtern("", False, False)
            End If

            ' Nothing is exported when the filters leave no rows.
            If DatagridViewAuswertung.RowCount = 0 Then
                FormFrei()
                MsgBox(SprachInfo(161, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' Resume Next means a failed delete would pass silently. The second existence check
            ' therefore catches a report.xml that could not be removed, and aborts rather than
            ' continuing with a stale file.
            If System.IO.File.Exists(Folder_Temp & "\report.xml") = True Then System.IO.File.Delete(Folder_Temp & "\report.xml")
            If System.IO.File.Exists(Folder_Temp & "\report.xml") = True Then
                FormFrei()
                MsgBox(SprachInfo(162, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' Room images are taken only when the Def sheet gave a value from 0 to 255. One image
            ' is requested per visible grid row, using its a3 and a1 cells.
            If AttributGrafikRaum >= 0 AndAlso AttributGrafikRaum <= 255 Then

                On Error Resume Next

                Dim WaitTime1 As Integer = 100
                Dim WaitTime2 As Integer = 250

                ' The wait times come from the Allplan section of Ini_DEFINITION when numeric, and
                ' otherwise stay at 100 and 250 milliseconds. Both are passed to every
                ' GetImageFromRoom call.
                If IsNumeric(Ini_DEFINITION.WertLesen("Allplan", "WaitTime1_MilliSec", "", 1024).Trim) = True Then WaitTime1 = CInt(Ini_DEFINITION.WertLesen("Allplan", "WaitTime1_MilliSec", "", 1024).Trim)
                If IsNumeric(Ini_DEFINITION.WertLesen("Allplan", "WaitTime2_MilliSec", "", 1024).Trim) = True Then WaitTime2 = CInt(Ini_DEFINITION.WertLesen("Allplan", "WaitTime2_MilliSec", "", 1024).Trim)
                SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197, "", "", "", "", "", "", ""), SprachInfo(198, "", "", "", "", "", "", ""))
                ' The mouse position is saved and the pointer is parked at 0,0 while the other
                ' window is brought to the front. It is restored before every cancel prompt and
                ' after the loop, so the user gets the pointer back where it was.
                Dim MausX As Integer = Cursor.Position.X
                Dim MausY As Integer = Cursor.Position.Y
                Cursor.Position = New Point(0, 0)
                SetForegroundWindow(Allpl_Handle)
                Info.Text = SprachInfo(163, "", "", "", "", "", "", "")

                ' On a cancel request the user is asked. Yes leaves the whole method, after
                ' FormFrei; No clears InfoBoxCancel and continues with the same row.
                For z As Integer = 0 To DatagridViewAuswertung.Rows.Count - 1
                    If InfoBoxCancel = True Then
                        Cursor.Position = New Point(MausX, MausY)
                        If MsgBox(SprachInfo(164, "", "", "", "", "", "", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                            FormFrei()
                            Exit Sub
                        Else
                            InfoBoxCancel = False
                        End If
                    End If
                    ' The progress bar width is the fraction (z + 2) / (rows + 1) of the
                    ' background bar. With 3 rows, z = 0 gives 2/4 and z = 2 gives 4/4, so the bar
                    ' is full on the last row.
                    InfoProgress.Width = InfoProgressHG.Width * ((z + 2) / (DatagridViewAuswertung.Rows.Count + 1))
                    InfoProgress.Refresh()

                    ' The pointer is parked and the window brought to the front again on every
                    ' row, because the cancel prompt may have moved the focus.
                    Cursor.Position = New Point(0, 0)
                    SetForegroundWindow(Allpl_Handle)
                    GetImageFromRoom(DatagridViewAuswertung.Rows(z).Cells("a3").Value.ToString, DatagridViewAuswertung.Rows(z).Cells("a1").Value.ToString, AttributGrafikRaum, AttributRaumGrafik, WaitTime1, WaitTime2, Allpl_ErrInfo)
                Next
                SetForegroundWindow(CInt(Me.Handle))
                Cursor.Position = New Point(MausX, MausY)
            End If

            ' Room-group images run only when the group flag survived the check above, which
            ' requires a room graphic value.
            If AttributRaumGruppeGrafik = True Then

                On Error Resume Next

                Dim WaitTime As Integer = 100
                ' Uses the WaitTime2 key from Ini_DEFINITION, but with a default of 100 ms instead
                ' of the 250 used above.
                If IsNumeric(Ini_DEFINITION.WertLesen("Allplan", "WaitTime2_MilliSec", "", 1024).Trim) = True Then WaitTime = CInt(Ini_DEFINITION.WertLesen("Allplan", "WaitTime2_MilliSec", "", 1024).Trim)
                SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197, "", "", "", "", "", "", ""), SprachInfo(198, "", "", "", "", "", "", ""))
                Dim MausX As Integer = Cursor.Position.X
                Dim MausY As Integer = Cursor.Position.Y
                Cursor.Position = New Point(0, 0)
                SetForegroundWindow(Allpl_Handle)
                Info.Text = SprachInfo(165, "", "", "", "", "", "", "")

                ' Selects every dt row whose a1 contains the localized room-group identifier text,
                ' using LIKE with wildcards on both sides. These rows come from dt, so they are
                ' not limited by the grid filter.
                Dim RowRaumGarup() As DataRow = dt.Select("[a1] like '*" & SprachInfo("Comp_ID_RoomGroup", "", "", "", "", "", "", "") & "*'")
                If RowRaumGarup.Length > 0 Then
                    For Each drRoomGruop As DataRow In RowRaumGarup
                        If InfoBoxCancel = True Then
                            Cursor.Position = New Point(MausX, MausY)
                            If MsgBox(SprachInfo(164, "", "", "", "", "", "", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                                FormFrei()
                                Exit Sub
                            Else
                                InfoBoxCancel = False
                            End If
                        End If

                        ' Only a repaint; the progress width is not advanced in this loop.
                        InfoProgress.Refresh()

                        Cursor.Position = New Point(0, 0)
                        SetForegroundWindow(Allpl_Handle)
                        GetImageFromRoomGroup(drRoomGruop("a3").ToString, drRoomGruop("a1").ToString, WaitTime, Allpl_ErrInfo)
                    Next
                End If
                SetForegroundWindow(CInt(Me.Handle))
                Cursor.Position = New Point(MausX, MausY)
            End If

            ' The list starts with a comma, so ",name," matches even the first entry. It collects
            ' the Names of grid columns whose header appears in Allpl_AttributeName with
            ' Allpl_Checkbox set; for those integer columns a negative value is written as an
            ' empty cell.
            Dim Komma As String = ","
            For z As Integer = 0 To DatagridViewAuswertung.Columns.Count - 1
                Dim Index As Integer = Array.IndexOf(Allpl_AttributeName, DatagridViewAuswertung.Columns(z).HeaderText)
                If Index > -1 AndAlso Allpl_Checkbox(Index) = True Then
                    Komma = Komma & DatagridViewAuswertung.Columns(z).Name & ","
                End If
            Next

            Dim LGfile As String = ""
            ' Starts report.xml in the temp folder; if it cannot be started, the user gets a
            ' message and nothing is exported.
            If ExcelxmlSTART(Folder_Application, Folder_Temp & "\report", 0, GetDecimalChar(True), "syrora GmbH", "Report") = True Then
                Info.Text = SprachInfo(166, "", "", "", "", "", "", "")
                ' Index -1 is the header row, and 0 onward are the grid rows. Each row is
                ' bracketed by excelXNEW and ExcelXEND, and header cells pass 1 where data cells
                ' pass 0.
                For max1_r As Integer = -1 To DatagridViewAuswertung.Rows.Count - 1
                    If InfoBoxCancel = True Then
                        If MsgBox(SprachInfo(164, "", "", "", "", "", "", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                            ' Yes only leaves the loop: ExcelxmlENDE still runs and InfoBoxCancel
                            ' stays True, so the check after the export ends the method before
                            ' csp.ini is written or LG.exe starts.
                            Exit For
                        Else
                            InfoBoxCancel = False
                        End If
                    End If
                    ' With 4 rows the first pass (-1) gives 1/5 of the bar and the last pass (3)
                    ' gives 5/5.
                    InfoProgress.Width = InfoProgressHG.Width * ((max1_r + 2) / (DatagridViewAuswertung.Rows.Count + 1))
                    InfoProgress.Refresh()

                    If max1_r = -1 Then
                        ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                        For max2_z As Integer = 0 To UBound(ATP)
                            ' The column Tag decides the cell type. String, Text, Memo and
                            ' Hyperlink give text; Int32, Int64, Integer and Long give a long;
                            ' Double and Decimal give a decimal; any other tag is written as a
                            ' date cell.
                            Select Case DatagridViewAuswertung.Columns(ATP(max2_z)).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    ' The column named a1 gets the ID key as its header text
                                    ' instead of its grid header.
                                    If DatagridViewAuswertung.Columns(ATP(max2_z)).Name = "a1" Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, AllplKey_Allright_Bauteil_ID, 1, "")
                                    Else
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, DatagridViewAuswertung.Columns(ATP(max2_z)).HeaderText, 1, "")
                                    End If
                                Case "Int32", "Int64", "Integer", "Long"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, DatagridViewAuswertung.Columns(ATP(max2_z)).HeaderText, 1, "")
                                Case "Double", "Decimal"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, DatagridViewAuswertung.Columns(ATP(max2_z)).HeaderText, 1, "")
                                Case Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDATE, DatagridViewAuswertung.Columns(ATP(max2_z)).HeaderText, 1, "")
                            End Select
                        Next
                        ' Parent-derived headers are rebuilt as prefix, underscore and grid
                        ' header, for example P_Length; for column a1 a fixed
                        ' P_Allright_Bauteil_ID text is written.
                        For max2_z As Integer = 1 To UBound(ATD)
                            Select Case DatagridViewAuswertung.Columns(ATD(max2_z)).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    If DatagridViewAuswertung.Columns(ATD(max2_z)).Name = "a1" Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "P_Allright_Bauteil_ID", 1, "")
                                    Else
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, ATF(max2_z) & "_" & DatagridViewAuswertung.Columns(ATD(max2_z)).HeaderText, 1, "")
                                    End If
                                Case "Int32", "Int64", "Integer", "Long"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, ATF(max2_z) & "_" & DatagridViewAuswertung.Columns(ATD(max2_z)).HeaderText, 1, "")
                                Case "Double", "Decimal"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, ATF(max2_z) & "_" & DatagridViewAuswertung.Columns(ATD(max2_z)).HeaderText, 1, "")
                                Case Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDATE, ATF(max2_z) & "_" & DatagridViewAuswertung.Columns(ATD(max2_z)).HeaderText, 1, "")
                            End Select
                        Next
                        For max2_z As Integer = 1 To UBound(ATM)
                            ' The first time any aggregate header is written for this user,
                            ' ShowInfoSQL is set to 1 in Ini_USER and an information message is
                            ' shown once. It is not shown again on later runs.
                            If Ini_USER.WertLesen("Settings", "ShowInfoSQL", "", 1024) <> "1" Then
                                Ini_USER.WertSchreiben("Settings", "ShowInfoSQL", "1")
                                MsgBox(SprachInfo(167, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                            End If
                            ' COUNT columns are typed long and SQL columns text; SUM, AVG, MIN and
                            ' MAX fall to decimal. The full header text goes through
                            ' StringSonderZeichen.
                            If Strings.Left(ATM(max2_z).ToLower(), 7) = "COUNT||".ToLower Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelLONG, StringSonderZeichen(ATM(max2_z)), 1, "")
                            ElseIf Strings.Left(ATM(max2_z).ToLower(), 5) = "SQL||".ToLower Then
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, StringSonderZeichen(ATM(max2_z)), 1, "")
                            Else
                                ExcelxmlZEILE(ExcelZellenTyp.excelDECI, StringSonderZeichen(ATM(max2_z)), 1, "")
                            End If
                        Next
                        ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                        Continue For
                    End If

                    ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                    For max2_z As Integer = 0 To UBound(ATP)
                        Select Case DatagridViewAuswertung.Columns(ATP(max2_z)).Tag.ToString
                            Case "String", "Text", "Memo", "Hyperlink"
                                ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value, 0, "")
                            Case "Int32", "Int64", "Integer", "Long"
                                ' An integer column listed in Komma writes an empty text cell for
                                ' a negative value, and the value itself otherwise. For example,
                                ' with Komma ",a12," a value of -1 in a12 becomes an empty cell.
                                If InStr(",,," & Komma & ",,,", "," & ATP(max2_z).ToString & ",", vbTextCompare) > 0 Then
                                    If DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value < 0 Then
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "", 0, "")
                                    Else
                                        ExcelxmlZEILE(ExcelZellenTyp.excelLONG, DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value, 0, "")
                                    End If
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value, 0, "")
                                End If
                            Case "Double", "Decimal"
                                ' Decimal values go through FormatAttributNachkommastellen with
                                ' the Def sheet setting, or with -1 when none was given.
                                ExcelxmlZEILE(ExcelZellenTyp.excelDECI, FormatAttributNachkommastellen(DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value, AttributNachkommastellen), 0, "")
                            Case Else
                                ExcelxmlZEILE(ExcelZellenTyp.excelDATE, DatagridViewAuswertung.Rows(max1_r).Cells(ATP(max2_z)).Value, 0, "")
                        End Select
                    Next
                    ' Each parent-derived column looks up a related dt row by matching a1 to a
                    ' cell of the current grid row: P uses a2, S uses a7, R uses a5 and W uses a6.
                    ' PP, RP and WP take one more step, through the a2 of that single match. When
                    ' the needed cell is empty, no lookup happens.
                    For max2_z As Integer = 1 To UBound(ATD)
                        Dim dRows As DataRow() = Nothing
                        Dim dRowsAuto As DataRow() = Nothing
                        If ATF(max2_z) = "P" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a2").Value <> "" Then
                            dRows = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a2").Value & "'")
                        ElseIf ATF(max2_z) = "S" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a7").Value <> "" Then
                            dRows = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a7").Value & "'")
                        ElseIf ATF(max2_z) = "R" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a5").Value <> "" Then
                            dRows = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a5").Value & "'")
                        ElseIf ATF(max2_z) = "W" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a6").Value <> "" Then
                            dRows = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a6").Value & "'")
                        ElseIf ATF(max2_z) = "PP" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a2").Value <> "" Then
                            dRowsAuto = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a2").Value & "'")
                            If IsNothing(dRowsAuto) = False AndAlso dRowsAuto.Length = 1 AndAlso dRowsAuto(0)("a2").ToString <> "" Then
                                dRows = dt.Select("a1='" & dRowsAuto(0)("a2").ToString & "'")
                            End If
                        ElseIf ATF(max2_z) = "RP" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a5").Value <> "" Then
                            dRowsAuto = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a5").Value & "'")
                            If IsNothing(dRowsAuto) = False AndAlso dRowsAuto.Length = 1 AndAlso dRowsAuto(0)("a2").ToString <> "" Then
                                dRows = dt.Select("a1='" & dRowsAuto(0)("a2").ToString & "'")
                            End If
                        ElseIf ATF(max2_z) = "WP" AndAlso DatagridViewAuswertung.Rows(max1_r).Cells("a6").Value <> "" Then
                            dRowsAuto = dt.Select("a1='" & DatagridViewAuswertung.Rows(max1_r).Cells("a6").Value & "'")
                            If IsNothing(dRowsAuto) = False AndAlso dRowsAuto.Length = 1 AndAlso dRowsAuto(0)("a2").ToString <> "" Then
                                dRows = dt.Select("a1='" & dRowsAuto(0)("a2").ToString & "'")
                            End If
                        End If

                        ' A value is written only when exactly one related row is found. For no
                        ' match, or several, the Else branch writes an empty or zero cell of the
                        ' same type, so every row still has exactly one cell per header column.
                        If IsNothing(dRows) = False AndAlso dRows.Length = 1 Then
                            ' The dt column is taken from the DataPropertyName of the filter grid
                            ' column with that Name, not from the grid Name itself.
                            Dim ColNameQuelle As String = DataGridViewFilter.Columns(ATD(max2_z)).DataPropertyName
                            Select Case DatagridViewAuswertung.Columns(ATD(max2_z)).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, dRows(0)(ColNameQuelle).ToString, 0, "")
                                Case "Int32", "Int64", "Integer", "Long"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, dRows(0)(ColNameQuelle), 0, "")
                                Case "Double", "Decimal"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, FormatAttributNachkommastellen(dRows(0)(ColNameQuelle), AttributNachkommastellen), 0, "")
                                Case Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDATE, dRows(0)(ColNameQuelle), 0, "")
                            End Select
                        Else
                            Select Case DatagridViewAuswertung.Columns(ATD(max2_z)).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "", 0, "")
                                Case "Int32", "Int64", "Integer", "Long"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, 0, 0, "")
                                Case "Double", "Decimal"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, 0, 0, "")
                                Case Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDATE, "", 0, "")
                            End Select
                        End If

                    Next
                    For max2_z As Integer = 1 To UBound(ATM)
                        Dim s_SQL_Column As String = ""
                        Dim s_SQL_Filter As String = ""
                        Dim s_SQL_Result As Object = ""
                        ' Splits into at most three parts: function, column expression and filter.
                        ' Any further || stays inside the filter. For example,
                        ' "sum||<Area>||<Type>='Wall'" gives "sum", "<Area>" and "<Type>='Wall'".
                        ' A header without a second part is skipped and writes no cell.
                        Dim sArray() As String = Split(ATM(max2_z), "||", 3, vbTextCompare)
                        If sArray.Length >= 2 Then
                            s_SQL_Column = sArray(1)
                            If sArray.Length = 3 Then s_SQL_Filter = sArray(2)
                            ' The @ and # ID placeholders are rewritten to the ID key text, so
                            ' that the per-column pass below resolves them like any other header,
                            ' provided a grid column carries that header.
                            s_SQL_Filter = Replace(s_SQL_Filter, "@Allplan_BauteilID@", "@" & AllplKey_Allright_Bauteil_ID & "@", , , vbTextCompare)
                            s_SQL_Filter = Replace(s_SQL_Filter, "#Allplan_BauteilID#", "#" & AllplKey_Allright_Bauteil_ID & "#", , , vbTextCompare)
                            For zz = 0 To DatagridViewAuswertung.Columns.Count - 1
                                ' The four angle-bracket ID aliases are always replaced with the
                                ' Name of grid column 0, so column 0 is treated as the ID column.
                                If zz = 0 Then
                                    s_SQL_Column = Replace(s_SQL_Column, "<Allplan_BauteilID>", DatagridViewAuswertung.Columns(zz).Name, , , vbTextCompare)
                                    s_SQL_Filter = Replace(s_SQL_Filter, "<Allplan_BauteilID>", "[" & DatagridViewAuswertung.Columns(zz).Name & "]", , , vbTextCompare)
                                    s_SQL_Column = Replace(s_SQL_Column, "<Allplan_Bauteil_ID>", DatagridViewAuswertung.Columns(zz).Name, , , vbTextCompare)
                                    s_SQL_Filter = Replace(s_SQL_Filter, "<Allplan_Bauteil_ID>", "[" & DatagridViewAuswertung.Columns(zz).Name & "]", , , vbTextCompare)
                                    s_SQL_Column = Replace(s_SQL_Column, "<Allright_BauteilID>", DatagridViewAuswertung.Columns(zz).Name, , , vbTextCompare)
                                    s_SQL_Filter = Replace(s_SQL_Filter, "<Allright_BauteilID>", "[" & DatagridViewAuswertung.Columns(zz).Name & "]", , , vbTextCompare)
                                    s_SQL_Column = Replace(s_SQL_Column, "<Allright_Bauteil_ID>", DatagridViewAuswertung.Columns(zz).Name, , , vbTextCompare)
                                    s_SQL_Filter = Replace(s_SQL_Filter, "<Allright_Bauteil_ID>", "[" & DatagridViewAuswertung.Columns(zz).Name & "]", , , vbTextCompare)
                                End If
                                ' <Header> becomes the bare column Name in the column expression
                                ' and the bracketed Name in the filter. For example, <Area> for a
                                ' column named a9 gives a9 and [a9].
                                s_SQL_Column = Replace(s_SQL_Column, "<" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & ">", DatagridViewAuswertung.Columns(zz).Name, , , vbTextCompare)
                                s_SQL_Filter = Replace(s_SQL_Filter, "<" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & ">", "[" & DatagridViewAuswertung.Columns(zz).Name & "]", , , vbTextCompare)
                                ' #Header# is replaced with the current row's value for that
                                ' column, with single quotes doubled, for use inside a quoted
                                ' filter literal. Only one of the #, @ and _@ forms is handled per
                                ' column, in that order.
                                If InStr(s_SQL_Filter, "#" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & "#", vbTextCompare) > 0 Then
                                    s_SQL_Filter = Replace(s_SQL_Filter, "#" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & "#", DatagridViewAuswertung.Rows(max1_r).Cells(zz).Value.ToString.Replace("'", "''"), , , vbTextCompare)
                                ElseIf InStr(s_SQL_Filter, "@" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & "@", vbTextCompare) > 0 Then
                                    ' For the @Header@ and _Header@ forms, the whole filter is
                                    ' handed to ParentAttribute with the column and row index and
                                    ' the decimal setting, and its result replaces the filter.
                                    s_SQL_Filter = ParentAttribute("@", s_SQL_Filter, zz, max1_r, Nothing, AttributNachkommastellen)
                                ElseIf InStr(s_SQL_Filter, "_" & DatagridViewAuswertung.Columns(zz).HeaderText.Trim & "@", vbTextCompare) > 0 Then
                                    s_SQL_Filter = ParentAttribute("@", s_SQL_Filter, zz, max1_r, Nothing, AttributNachkommastellen)
                                End If
                            Next

                            If sArray(0).ToLower.Trim = "SQL".ToLower Then
                                ' SQL: the rows matching the filter are sorted by the column
                                ' expression. The distinct trimmed values of that column are
                                ' joined with commas into one text cell; duplicates are compared
                                ' case-insensitively through the ",,," wrapped search.
                                Dim AttributeSucheRows As DataRow() = dt.Select(s_SQL_Filter, s_SQL_Column)
                                If IsNothing(AttributeSucheRows) = False Then
                                    s_SQL_Filter = ""
                                    For zz = 0 To AttributeSucheRows.Length - 1
                                        If IsNothing(AttributeSucheRows(zz)(s_SQL_Column)) = True Then Continue For
                                        If InStr(",,," & s_SQL_Filter & ",,,", "," & AttributeSucheRows(zz)(s_SQL_Column).ToString.Trim & ",", vbTextCompare) = 0 Then
                                            If s_SQL_Filter = "" Then
                                                s_SQL_Filter = AttributeSucheRows(zz)(s_SQL_Column).ToString.Trim
                                            Else
                                                s_SQL_Filter = s_SQL_Filter & "," & AttributeSucheRows(zz)(s_SQL_Column).ToString.Trim
                                            End If
                                        End If
                                    Next
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, s_SQL_Filter, 0, "")
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, "", 0, "")
                                End If
                            ElseIf sArray(0).ToLower.Trim = "COUNT".ToLower Then
                                ' COUNT ignores the column part and writes the number of dt rows
                                ' that match the filter.
                                Dim AttributeSucheRows As DataRow() = dt.Select(s_SQL_Filter)
                                If IsNothing(AttributeSucheRows) = False Then
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, AttributeSucheRows.Length, 0, "")
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, 0, 0, "")
                                End If
                            Else
                                ' SUM, AVG, MIN and MAX are upper-cased and passed to
                                ' DataTable.Compute. For example, "avg||<Area>||" becomes AVG(a9)
                                ' over all rows. A non-numeric result, such as DBNull when no row
                                ' matches, is written as 0.
                                s_SQL_Result = dt.Compute(UCase(sArray(0)) & "(" & s_SQL_Column & ")", s_SQL_Filter)
                                If IsNumeric(s_SQL_Result) = True Then
                                    ' The numeric result is rounded to DecimalRounding places with
                                    ' midpoint away from zero, then formatted with the Def sheet's
                                    ' decimal places.
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, FormatAttributNachkommastellen(Math.Round(CDec(s_SQL_Result), DecimalRounding, MidpointRounding.AwayFromZero), AttributNachkommastellen), 0, "")
                                Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, 0, 0, "")
                                End If
                            End If
                        End If
                    Next
                    ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                Next
                ' ExcelxmlENDE closes the report and returns its file path; LG.exe is later
                ' started only if that path exists.
                LGfile = ExcelxmlENDE(Folder_Application, True, False, 1, 0, "")
            Else
                FormFrei()
                MsgBox(SprachInfo(168, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If

            ' Set when a cancel prompt was answered Yes, so the hand-off and the launch are
            ' skipped.
            If InfoBoxCancel = True Then
                FormFrei()
                Exit Sub
            End If

            ' The reference export runs only when a ColRef, ColRau or ColWal column was matched.
            ' It writes every dt row, not just the filtered grid rows, with every grid column,
            ' into a file and folder named after LG_Referenz.
            If TextEx(0) <> "" Then
                If System.IO.Directory.Exists(Folder_Temp & "\" & LG_Referenz) = False Then System.IO.Directory.CreateDirectory(Folder_Temp & "\" & LG_Referenz)
                If System.IO.File.Exists(Folder_Temp & "\" & LG_Referenz & "\" & LG_Referenz & ".xml") = True Then System.IO.File.Delete(Folder_Temp & "\" & LG_Referenz & "\" & LG_Referenz & ".xml")
                If ExcelxmlSTART(Folder_Application, Folder_Temp & "\" & LG_Referenz & "\" & LG_Referenz, 0, GetDecimalChar(True), "syrora GmbH", "Report") = True Then
                    Info.Text = SprachInfo(169, "", "", "", "", "", "", "")
                    ' The progress bar uses the same (index + 2) / (count + 1) fraction as the
                    ' report, here over dt.Rows.Count.
                    For max1_r As Integer = -1 To dt.Rows.Count - 1
                        If InfoBoxCancel = True Then
                            If MsgBox(SprachInfo(140, "", "", "", "", "", "", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                                Exit For
                            Else
                                InfoBoxCancel = False
                            End If
                        End If

                        InfoProgress.Width = InfoProgressHG.Width * ((max1_r + 2) / (dt.Rows.Count + 1))
                        InfoProgress.Refresh()

                        If max1_r = -1 Then
                            ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                            For max2_z As Integer = 1 To UBound(TextEx)
                                Select Case DatagridViewAuswertung.Columns(TextEx(max2_z)).Tag.ToString
                                    Case "String", "Text", "Memo", "Hyperlink"
                                        ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, DatagridViewAuswertung.Columns(TextEx(max2_z)).HeaderText, 1, "")
                                    Case "Int32", "Int64", "Integer", "Long"
                                        ExcelxmlZEILE(ExcelZellenTyp.excelLONG, DatagridViewAuswertung.Columns(TextEx(max2_z)).HeaderText, 1, "")
                                    Case "Double", "Decimal"
                                        ExcelxmlZEILE(ExcelZellenTyp.excelDECI, DatagridViewAuswertung.Columns(TextEx(max2_z)).HeaderText, 1, "")
                                    Case Else
                                        ExcelxmlZEILE(ExcelZellenTyp.excelDATE, DatagridViewAuswertung.Columns(TextEx(max2_z)).HeaderText, 1, "")
                                End Select
                            Next
                            ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                            Continue For
                        End If

                        ExcelxmlZEILE(ExcelZellenTyp.excelXNEW, "", 0, "")
                        For max2_z As Integer = 1 To UBound(TextEx)
                            Select Case DatagridViewAuswertung.Columns(TextEx(max2_z)).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    ' dt is indexed by the grid column Names held in TextEx, so
                                    ' each grid Name must also name a dt column for a value to be
                                    ' read.
                                    ExcelxmlZEILE(ExcelZellenTyp.excelTEXT, dt.Rows(max1_r).Item(TextEx(max2_z)), 0, "")
                                Case "Int32", "Int64", "Integer", "Long"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelLONG, dt.Rows(max1_r).Item(TextEx(max2_z)), 0, "")
                                Case "Double", "Decimal"
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDECI, FormatAttributNachkommastellen(dt.Rows(max1_r).Item(TextEx(max2_z)), AttributNachkommastellen), 0, "")
                                Case Else
                                    ExcelxmlZEILE(ExcelZellenTyp.excelDATE, dt.Rows(max1_r).Item(TextEx(max2_z)), 0, "")
                            End Select
                        Next
                        ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND, "", 0, "")
                    Next
                    ' The returned path is not kept; the reference folder is written to csp.ini as
                    ' autoref instead.
                    ExcelxmlENDE(Folder_Application, True, False, 1, 0, "")
                End If
            End If

            If InfoBoxCancel = True Then
                FormFrei()
                Exit Sub
            End If

            Info.Text = SprachInfo(170, "", "", "", "", "", "", "")
            InfoProgress.Width = 0
            InfoProgress.Refresh()

            ' Removes leftovers from an earlier run. Attributes.xml is requested again further
            ' down, at the path written as autoprj.
            If System.IO.File.Exists(Folder_Temp & "\replace.txt") = True Then System.IO.File.Delete(Folder_Temp & "\replace.txt")
            If System.IO.File.Exists(Folder_Temp & "\report.ini") = True Then System.IO.File.Delete(Folder_Temp & "\report.ini")
            If System.IO.File.Exists(Folder_Temp & "\Attributes.xml") = True Then System.IO.File.Delete(Folder_Temp & "\Attributes.xml")
            ' Both keys are deleted first, so after this run they exist only when the branch below
            ' writes them.
            If System.IO.File.Exists(Folder_CSPini & "\csp.ini") = True Then
                Dim CspIni As New INIansi(Folder_CSPini & "\csp.ini")
                CspIni.SchlüsselLöschen("ListenGenerator", "autoimport")
                CspIni.SchlüsselLöschen("ListenGenerator", "autoPruef")
            End If

            ' Hand-off values for the ListenGenerator section of csp.ini: the report file, the
            ' template path, the temp folder, the Attributes.xml path and the reference folder.
            ' Runtime is written empty, and autolanguage and syroraMenu are set to 1.
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "Runtime", "")
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autorun", LGfile)
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autovorlage", TempString)
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autopfad", Folder_Temp)
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autoprj", Folder_Temp & "\Attributes.xml")
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autoref", Folder_Temp & "\" & LG_Referenz)
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autolanguage", "1")
            INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "syroraMenu", "1")

            ' The fixed template entry text sets both autoimport and autoPruef. Any other template
            ' sets autoimport only when the Def sheet had the log-name keyword.
            If LGwerte(0) = "--- Vorhandene Datei aktualisieren ---" Then
                INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autoimport", "1")
                INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autoPruef", "1")
            Else
                If Protokollname = True Then INIansiDirect.DirectWrite(Folder_CSPini & "\csp.ini", "ListenGenerator", "autoimport", "1")
            End If

            ' Gets the same Attributes.xml path written as autoprj above, plus the ten dialog
            ' values.
            GetAllplanComPrjAttrib(Folder_Temp & "\Attributes.xml", LGwerte, Nothing)

            ' LG.exe is started from the application folder with empty arguments only when the
            ' report file exists; the keys written to csp.ini above are what this method leaves
            ' for it. The method does not wait for the process.
            If System.IO.File.Exists(LGfile) = True Then
                Dim LG As Process
                Dim inf As New System.Diagnostics.ProcessStartInfo
                inf.FileName = Folder_Application & "\LG.exe"
                inf.Arguments = ""
                inf.UseShellExecute = True
                inf.WindowStyle = ProcessWindowStyle.Normal
                LG = System.Diagnostics.Process.Start(inf)
            End If
            ' Unlocks the form at the end of the normal path.
            FormFrei()
        End If
    End Sub

End Class
