' Imports one structured list from the active worksheet of an Excel file into the shared AVAdb
' table, then saves it as XML and stores its settings. EXCEL_Attribute starts Excel through COM,
' copies the sheet's used range into an in-memory array and closes Excel before any processing
' starts. It then finds the columns by their row-1 headers and rejects sheets that lack required
' columns. Next it walks the data rows, adding one Root row, a Title row for each new level value
' and an Item row for each new position value. Finally it writes a summary into the Root row,
' replaces AVAbereich.xml in AVAaktordner, stores every AVAattribute slot and the source file info
' through AVAiniLV, and returns 1. It depends on shared form state: AVAattribute, AVAdb, the
' separators AVAtrennerNormal and AVAtrennerIndex, AVAbereich and the KnotenAnz counters.
Imports System
Imports System.IO
Imports System.Data
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices


Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 1 on success, 0 when nFile does not exist or an unexpected exception reaches the
    ''' outer Catch, and a negative code for each specific failure: -1 empty sheet, -2 Excel error,
    ''' -3 to -9 and -11 missing columns or header data, -10 a gap in the level columns, -12 the old
    ''' XML could not be deleted.
    ''' </summary>
    Public Function EXCEL_Attribute(ByVal nFile As String) As Integer

        ' Start at 0 so that a missing file falls through to the end and returns 0 without any
        ' further change.
        EXCEL_Attribute = 0

        Try

            Dim n As Integer ' Variable für Anzahl
            Dim t As Integer ' Variable für Anzahl


            ' Clears every AVAattribute slot before the file check, so no value from an earlier
            ' import survives, even when the file is missing.
            n = UBound(AVAattribute)
            For t = 0 To n
                AVAattribute(t) = ""
            Next

            ' Nur wenn Datei vorhanden, dann verarbeiten
            If (IO.File.Exists(nFile)) Then

                EXCEL_AttributeBasis(nFile, AVAattribute(2), AVAattribute(1), AVAattribute(17))

                ' FA holds 1-based sheet column numbers, where 0 means not found: 0 BoQ, 1-9 level
                ' columns, 10 the "P" column, 11 the "I" column, 12 Key, 13 OutlineText, 14
                ' DetailText, 15 QU, 16 Qty, 17 the UP column.
                Dim FA(18) As Integer
                ' FN(t) keeps the header code found for level t (and 10/11 for P/I); FN_Txt(t)
                ' keeps the last non-empty value seen in that column while the rows are walked.
                Dim FN(11) As String
                Dim FN_Txt(11) As String

                n = UBound(FN)
                For t = 0 To n
                    FN(t) = ""
                    FN_Txt(t) = ""
                Next


                ' Excel is late-bound through CreateObject, so this only works where Excel is
                ' installed and registered for COM.
                Dim App_EXCEL As Microsoft.Office.Interop.Excel.Application
                Dim WB_EXCEL As Microsoft.Office.Interop.Excel.Workbook
                Dim WS_EXCEL As Microsoft.Office.Interop.Excel.Worksheet ' REM Type der Worksheets

                Dim InhaltsArray1 As Array

                Dim ik As Integer ' Spalte Inhaltsarray
                Dim it As Integer ' Zeile Inhaltsarray
                Dim ir As Integer ' Variable
                Dim ic As Integer ' Variable Spaltensuche
                Dim iw As Integer ' Variable Schlüssel

                InhaltsArray1 = Nothing

                ' REM ************************************************
                ' REM Inhalte lesen und schreiben
                ' REM ************************************************
                Try
                    App_EXCEL = Nothing
                    WB_EXCEL = Nothing
                    WS_EXCEL = Nothing


                    ' REM starten Excel
                    ' REM -------------
                    App_EXCEL = CreateObject("Excel.Application") ' REM Die Excelapplikation wird eröffnet

                    If Not IsNothing(App_EXCEL) Then

                        ' Strips every ".0" from the Excel version string, e.g. "16.0" becomes
                        ' "16"; slot 7 keeps the full version plus build number.
                        AVAattribute(0) = Replace(App_EXCEL.Version, ".0", "", 1, -1, CompareMethod.Text)
                        AVAattribute(6) = App_EXCEL.Name
                        AVAattribute(7) = App_EXCEL.Version & "." & App_EXCEL.Build.ToString

                        ' DisplayAlerts off and ReadOnly open keep Excel from waiting on dialogs
                        ' that no one can answer in the hidden instance.
                        App_EXCEL.DisplayAlerts = False

                        ' REM Exceldatei öffnen
                        ' REM -----------------
                        App_EXCEL.Workbooks.Open(Filename:=nFile, _
                                                 ReadOnly:=True)

                        ' The workbook just opened becomes the active one, so ActiveWorkbook and
                        ' ActiveSheet refer to the imported file.
                        WB_EXCEL = App_EXCEL.ActiveWorkbook
                        ' REM Aktives Worksheet der Mappe wird ausgewählt (muss nicht "BoQ" heisen!)
                        WS_EXCEL = WB_EXCEL.ActiveSheet
                        ' Whichever sheet was active when the file was saved is read, so a sheet
                        ' with another name than expected is still imported.
                        AVAattribute(3) = WS_EXCEL.Name.Trim

                        ' REM Das Sheet einlesen UsedRange-Inhalt in Array schreiben
                        InhaltsArray1 = WS_EXCEL.UsedRange.Value

                        ' UsedRange.Value gives a 2-D, 1-based array of cell values; for a sheet
                        ' with no used cells it is Nothing, which leads to -1.
                        If Not (IsNothing(InhaltsArray1)) Then
                            ' ik is the row count and it the column count; the column search below
                            ' runs from 1 to it.
                            ik = UBound(InhaltsArray1, 1)
                            it = UBound(InhaltsArray1, 2)
                        Else
                            EXCEL_Attribute = -1
                        End If

                    End If

                    ' The whole range is already copied into InhaltsArray1, so the workbook is
                    ' closed unsaved and Excel is ended here; all later steps work from memory
                    ' only.
                    WB_EXCEL.Saved = True
                    WB_EXCEL.Close(SaveChanges:=False)
                    App_EXCEL.Quit()
                    _ExcelXML.KillExcelInstanceById(App_EXCEL)
                    App_EXCEL = Nothing

                Catch ex As Exception
                    ' Any COM failure while opening or reading yields -2; Quit is wrapped in its
                    ' own Try because the instance may already be unusable, and the kill call
                    ' still runs afterwards.
                    EXCEL_Attribute = -2
                    If Not IsNothing(App_EXCEL) Then
                        Try
                            App_EXCEL.Quit()
                        Catch
                        End Try
                        _ExcelXML.KillExcelInstanceById(App_EXCEL)
                        App_EXCEL = Nothing
                    End If
                End Try

                ' Stops on -1 or -2, before any shared table or file is touched.
                If (EXCEL_Attribute <> 0) Then Exit Function
                '############################################
                '############################################
                '############################################



                '############################################
                '############################################
                '############################################

                ' REM *********************
                ' REM Array abarbeiten
                ' REM *********************

                ' Suchen der Spalten und zuweisen
                For ic = 1 To it
                    ' Row 1 is the header row and blank headers are skipped. Names are compared
                    ' case-insensitively, and a later duplicate header overwrites the column
                    ' stored for an earlier one.
                    If Not (((DataRange2String(InhaltsArray1(1, ic), "")) = "")) Then
                        If (((DataRange2String(InhaltsArray1(1, ic), "")).ToLower) = ("BoQ".ToLower)) Then
                            FA(0) = ic

                        ElseIf ((DataRange2String(InhaltsArray1(1, ic), "")).ToLower = ("Key".ToLower)) Then
                            FA(12) = ic

                        ElseIf ((DataRange2String(InhaltsArray1(1, ic), "")).ToLower = ("OutlineText".ToLower)) Then
                            FA(13) = ic

                        ElseIf ((DataRange2String(InhaltsArray1(1, ic), "")).ToLower = ("DetailText".ToLower)) Then
                            FA(14) = ic

                        ElseIf ((DataRange2String(InhaltsArray1(1, ic), "")).ToLower = ("QU".ToLower)) Then
                            FA(15) = ic

                        ElseIf ((DataRange2String(InhaltsArray1(1, ic), "")).ToLower = ("Qty".ToLower)) Then
                            FA(16) = ic

                        ElseIf (Strings.Left(DataRange2String(InhaltsArray1(1, ic), ""), 2).ToLower = "UP".ToLower) Then
                            FA(17) = ic

                            Dim str_tmp1 As Integer
                            Dim str_tmp2 As Integer
                            Dim str_tmp3 As Integer

                            ' Positions are 1-based. For the header "UP [A|B]" they are 4, 6 and
                            ' 8, so Mid gives "A" for slot 8 and "B" for slot 9. If the brackets
                            ' or the bar are missing or out of order, slots 8 and 9 stay empty and
                            ' the import later returns -11.
                            str_tmp1 = InStr(DataRange2String(InhaltsArray1(1, ic), ""), "[", CompareMethod.Text)
                            str_tmp2 = InStr(DataRange2String(InhaltsArray1(1, ic), ""), "|", CompareMethod.Text)
                            str_tmp3 = InStr(DataRange2String(InhaltsArray1(1, ic), ""), "]", CompareMethod.Text)

                            If (str_tmp3 > str_tmp2) AndAlso (str_tmp2 > str_tmp1) Then
                                AVAattribute(8) = Mid(DataRange2String(InhaltsArray1(1, ic), ""), str_tmp1 + 1, str_tmp2 - str_tmp1 - 1).Trim
                                AVAattribute(9) = Mid(DataRange2String(InhaltsArray1(1, ic), ""), str_tmp2 + 1, str_tmp3 - str_tmp2 - 1).Trim
                            End If

                        Else

                            Dim strPreCheck As String
                            ' Every other header goes through CheckOZstructure, and only the first
                            ' character of its result is used: a digit 1-9 selects a level, "P"
                            ' the position column and "I" the index column.
                            strPreCheck = CheckOZstructure(DataRange2String(InhaltsArray1(1, ic), ""))

                            ' A level is taken only while its FA slot is still 0, so for two
                            ' headers starting with the same digit the first column wins and the
                            ' second is ignored as a level.
                            For t = 1 To 9
                                If (FA(t) = 0) Then
                                    If (Strings.Left(strPreCheck, 1) = (t.ToString)) Then
                                        FA(t) = ic
                                        FN(t) = strPreCheck
                                        Exit For
                                    End If
                                End If
                            Next

                            If (Strings.Left(strPreCheck, 1) = ("P")) Then
                                FA(10) = ic
                                FN(10) = strPreCheck
                                ' Slot 27 receives the position header code; when several P
                                ' headers exist, the last one overwrites FA(10), FN(10) and this
                                ' slot.
                                AVAattribute(27) = strPreCheck
                            ElseIf (Strings.Left(strPreCheck, 1) = ("I")) Then
                                FA(11) = ic
                                FN(11) = strPreCheck
                            End If

                        End If

                    End If

                Next

                ' Ausschluss wenn zentrale Spalten nicht vorhanden
                If (FA(0) = 0) Then
                    ' The checks run in this order, so only the first missing item is reported.
                    ' Row 2 must have a BoQ value; a sheet with only a header row makes that array
                    ' access throw, and the outer Catch returns 0.
                    EXCEL_Attribute = -3
                    Exit Function
                ElseIf (DataRange2String(InhaltsArray1(2, FA(0)), "").Trim = "") Then
                    EXCEL_Attribute = -4
                    Exit Function
                ElseIf (FA(10) = 0) Then
                    EXCEL_Attribute = -5
                    Exit Function
                ElseIf (FA(13) = 0) Then
                    EXCEL_Attribute = -6
                    Exit Function
                ElseIf (FA(14) = 0) Then
                    EXCEL_Attribute = -7
                    Exit Function
                ElseIf (FA(15) = 0) Then
                    EXCEL_Attribute = -8
                    Exit Function
                ElseIf (FA(17) = 0) Then
                    EXCEL_Attribute = -9
                    Exit Function
                ElseIf (AVAattribute(8) = "") OrElse (AVAattribute(9) = "") Then
                    EXCEL_Attribute = -11
                    Exit Function
                End If

                ' Letzte Spalte bestimmen
                For t = 9 To 1 Step -1
                    If (FA(t) <> 0) Then
                        ir = t
                        AVAattribute(28) = t.ToString
                        ' The -10 result does not exit at once: slots 29-41 are still filled
                        ' below, and only the check after them ends the method.
                        For z = t - 1 To 1 Step -1
                            ' Wenn Knoten zu detailiert dann ignorieren
                            If (FA(z) = 0) Then EXCEL_Attribute = -10
                        Next
                        Exit For
                    End If
                Next

                For t = 1 To ir
                    AVAattribute(30 + t) = FN(t)
                    If (AVAattribute(30) = "") Then
                        AVAattribute(30) = FN(t)
                    Else
                        AVAattribute(30) = AVAattribute(30) & AVAtrennerNormal & FN(t)
                    End If
                Next

                AVAattribute(30 + ir + 1) = FN(10)
                If (AVAattribute(30) = "") Then
                    AVAattribute(30) = FN(10)
                Else
                    AVAattribute(30) = AVAattribute(30) & AVAtrennerNormal & FN(10)
                End If

                AVAattribute(29) = AVAattribute(30)
                If (FN(11) <> "") Then
                    AVAattribute(30 + ir + 2) = FN(11)
                    AVAattribute(29) = AVAattribute(29) & AVAtrennerNormal & FN(11)
                End If

                ' This is where a gap in the level columns (-10) ends the import, before AVAdb is
                ' reset.
                If (EXCEL_Attribute <> 0) Then Exit Function
                '############################################
                '############################################
                '############################################


                '############################################
                '############################################
                '############################################

                ' REM ************************************************
                ' REM Array aufbereiten fürs weitere Verarbeitung
                ' REM ************************************************

                InitAVAdb()


                Dim keystring As String
                keystring = ""
                ' These counters are shared with the rest of the form. KnotenAnz numbers every
                ' Title and Item row in sheet order and becomes their ID, while the Root row keeps
                ' ID 0.
                KnotenAnz = 0
                KnotenAnzText = 0
                KnotenAnzTitel = 0
                KnotenAnzPos = 0

                Dim row As DataRow

                ' ZählerFehler counts sheet rows that did not add exactly the expected node, and
                ' KontrolleFehler lists their row numbers separated by commas, for the summary
                ' table below.
                Dim ZählerFehler As Integer
                ZählerFehler = 0

                Dim KontrolleFehler As String
                KontrolleFehler = ""

                ' Datenbank definieren

                AVAdb.BeginLoadData()

                ' ik is reused here as the sheet row index, starting below the header row; t = 0
                ' is the BoQ column and 1..ir are the level columns.
                For ik = 2 To InhaltsArray1.GetUpperBound(0)

                    ' Hochzählen der Zeilen, da das Sortiert
                    ' werden noch ein be passt werden muss.
                    For t = 0 To ir


                        ' A node is added only when a column's value changes from the one
                        ' remembered in FN_Txt. Repeated or blank cells in a level column are
                        ' treated as belonging to the current node, so merged-style sheets that
                        ' fill only the first row of a group also work.
                        If Not (((DataRange2String(InhaltsArray1(ik, FA(t)), "").Trim) = "")) Then

                            If (((DataRange2String(InhaltsArray1(ik, FA(t)), "").Trim)) <> FN_Txt(t)) Then

                                ' A new value at level t invalidates all deeper levels and the
                                ' current position/index, so the same position number under a new
                                ' title still creates a new Item.
                                FN_Txt(t) = DataRange2String(InhaltsArray1(ik, FA(t)), "").Trim

                                For n = t + 1 To ir
                                    FN_Txt(n) = ""
                                Next

                                ' Titel überschreiben zurücksetzen
                                FN_Txt(10) = ""
                                FN_Txt(11) = ""

                                ' Row 2's BoQ cell is known to be non-empty and t = 0 is checked
                                ' first, so the Root row is the first row this loop adds; the
                                ' summary is later written to AVAdb.Rows(0) for that reason.
                                If (t = 0) Then

                                    ' Slots 4 and 5 take the BoQ value and its OutlineText;
                                    ' another BoQ value further down adds a further Root row and
                                    ' overwrites both slots.
                                    AVAattribute(4) = FN_Txt(t)
                                    AVAattribute(5) = DataRange2String(InhaltsArray1(ik, FA(13)), "").Trim

                                    row = AVAdb.NewRow

                                    row("ID") = 0
                                    row("KEY") = ""
                                    row("Type") = ("Root")

                                    row("Structure") = AVAbereich


                                    row("WBS") = ""
                                    row("FullWBS") = ""
                                    row("WBSzeroFalse") = AVAattribute(4)
                                    row("FullWBSzeroFalse") = ""
                                    row("WBSzeroTrue") = AVAattribute(4)
                                    row("FullWBSzeroTrue") = ""

                                    row("TextShortTXT") = AVAattribute(5)
                                    row("TextShortXML") = ""
                                    row("TextLongTXT") = ""
                                    row("TextLongXML") = ""

                                    row("PriceRevit") = 0
                                    row("PriceLV") = 0

                                    AVAdb.Rows.Add(row)

                                Else


                                    KnotenAnz = KnotenAnz + 1
                                    KnotenAnzTitel = KnotenAnzTitel + 1


                                    row = AVAdb.NewRow
                                    ' WBS is this level's value run through WBSNullenAdd with the
                                    ' level's header code; FullWBS joins the same for levels 1..t
                                    ' with AVAtrennerNormal, and the zeroFalse pair does the same
                                    ' through WBSNullenDel.
                                    row("WBS") = WBSNullenAdd(FN_Txt(t), FN(t))

                                    keystring = ""
                                    For iw = 1 To t
                                        If (keystring = "") Then
                                            keystring = WBSNullenAdd(FN_Txt(iw), FN(iw))
                                        Else
                                            keystring = keystring & AVAtrennerNormal & WBSNullenAdd(FN_Txt(iw), FN(iw))
                                        End If
                                    Next
                                    row("FullWBS") = keystring
                                    row("WBSzeroFalse") = WBSNullenDel(FN_Txt(t), FN(t))


                                    keystring = ""
                                    For iw = 1 To t
                                        If (keystring = "") Then
                                            keystring = WBSNullenDel(FN_Txt(iw), FN(iw))
                                        Else
                                            keystring = keystring & AVAtrennerNormal & WBSNullenDel(FN_Txt(iw), FN(iw))
                                        End If
                                    Next
                                    row("FullWBSzeroFalse") = keystring
                                    row("WBSzeroTrue") = row("WBS")
                                    row("FullWBSzeroTrue") = row("FullWBS")
                                    ' Text
                                    row("TextShortTXT") = DataRange2String(InhaltsArray1(ik, FA(13)), "").Trim

                                    ' The XML text columns are filled only for non-empty text, so
                                    ' an empty cell gives "" instead of whatever DataRange2Html
                                    ' returns for an empty string.
                                    If (row("TextShortTXT") <> "") Then
                                        row("TextShortXML") = DataRange2Html(row("TextShortTXT").ToString)
                                    Else
                                        row("TextShortXML") = ""
                                    End If

                                    row("TextLongTXT") = DataRange2String(InhaltsArray1(ik, FA(14)), "").Trim

                                    If (row("TextLongTXT") <> "") Then
                                        row("TextLongXML") = DataRange2Html(row("TextLongTXT").ToString)
                                    Else
                                        row("TextLongXML") = ""
                                    End If

                                    row("PriceRevit") = 0
                                    row("PriceLV") = 0

                                    row("ID") = KnotenAnz
                                    ' Without a Key column or with a blank key cell the key is
                                    ' generated from the node number, e.g. KnotenAnz 7 gives
                                    ' "ID0000000007".
                                    If (FA(12) = 0) OrElse (DataRange2String(InhaltsArray1(ik, FA(12)), "").Trim = "") Then
                                        row("KEY") = "ID" & Format(KnotenAnz, "0000000000")
                                    Else
                                        row("KEY") = DataRange2String(InhaltsArray1(ik, FA(12)), "").Trim ' KnotenName
                                    End If
                                    row("Type") = ("Title")
                                    ' Structure prefixes FullWBS with AVAbereich, so every node
                                    ' path starts at the area name.
                                    row("Structure") = AVAbereich & AVAtrennerNormal & row("FullWBS").ToString

                                    row("ItemALNSerNo") = -1
                                    row("ItemGroupNo") = -1

                                    AVAdb.Rows.Add(row)

                                End If

                            End If


                        End If

                    Next


                    ' Wenn eine Position ist
                    If Not (((DataRange2String(InhaltsArray1(ik, FA(10)), "").Trim) = "")) Then

                        ' An Item is added only when the P value differs from the one remembered;
                        ' FN_Txt(10) is reset by any level change, so a repeated P value directly
                        ' below the previous row adds nothing.
                        If (((DataRange2String(InhaltsArray1(ik, FA(10)), "").Trim)) <> FN_Txt(10)) Then

                            FN_Txt(10) = DataRange2String(InhaltsArray1(ik, FA(10)), "").Trim
                            FN_Txt(11) = ""
                            If (FA(11) > 0) Then FN_Txt(11) = DataRange2String(InhaltsArray1(ik, FA(11)), "").Trim

                            KnotenAnz = KnotenAnz + 1
                            KnotenAnzPos = KnotenAnzPos + 1


                            row = AVAdb.NewRow
                            row("WBS") = WBSNullenAdd(FN_Txt(10), FN(10))

                            keystring = ""
                            ' The position path uses all levels 1..ir from FN_Txt, so level values
                            ' set on earlier rows carry over to the rows below them.
                            For iw = 1 To ir
                                If (keystring = "") Then
                                    keystring = WBSNullenAdd(FN_Txt(iw), FN(iw))
                                Else
                                    keystring = keystring & AVAtrennerNormal & WBSNullenAdd(FN_Txt(iw), FN(iw))
                                End If
                            Next
                            If (keystring = "") Then
                                keystring = row("WBS").ToString
                            Else
                                keystring = keystring & AVAtrennerNormal & row("WBS").ToString
                            End If
                            row("FullWBS") = keystring
                            row("WBSzeroFalse") = WBSNullenDel(FN_Txt(10), FN(10))

                            keystring = ""
                            For iw = 1 To ir
                                If (keystring = "") Then
                                    keystring = WBSNullenDel(FN_Txt(iw), FN(iw))
                                Else
                                    keystring = keystring & AVAtrennerNormal & WBSNullenDel(FN_Txt(iw), FN(iw))
                                End If
                            Next
                            If (keystring = "") Then
                                keystring = row("WBSzeroFalse").ToString
                            Else
                                keystring = keystring & AVAtrennerNormal & row("WBSzeroFalse").ToString
                            End If
                            row("FullWBSzeroFalse") = keystring
                            row("WBSzeroTrue") = row("WBS")
                            row("FullWBSzeroTrue") = row("FullWBS")


                            ' WBS Index
                            If (FN_Txt(11) <> "") Then
                                ' The index is appended with AVAtrennerIndex to WBS, both
                                ' zeroFalse/zeroTrue short keys and FullWBSzeroTrue; FullWBS and
                                ' FullWBSzeroFalse keep the value without it, and Structure below
                                ' is built from FullWBS.
                                row("WBS") = row("WBS") & AVAtrennerIndex & FN_Txt(11)
                                row("WBSzeroFalse") = row("WBSzeroFalse") & AVAtrennerIndex & FN_Txt(11)
                                row("WBSzeroTrue") = row("WBSzeroTrue") & AVAtrennerIndex & FN_Txt(11)
                                row("FullWBSzeroTrue") = row("FullWBSzeroTrue") & AVAtrennerIndex & FN_Txt(11)
                            End If

                            ' Text
                            row("TextShortTXT") = DataRange2String(InhaltsArray1(ik, FA(13)), "").Trim

                            If (row("TextShortTXT") <> "") Then
                                row("TextShortXML") = DataRange2Html(row("TextShortTXT").ToString)
                            Else
                                row("TextShortXML") = ""
                            End If

                            row("TextLongTXT") = DataRange2String(InhaltsArray1(ik, FA(14)), "").Trim

                            If (row("TextLongTXT") <> "") Then
                                row("TextLongXML") = DataRange2Html(row("TextLongTXT").ToString)
                            Else
                                row("TextLongXML") = ""
                            End If

                            ' Item
                            ' Provisorisch auf -1 setzen

                            row("ItemProvis") = -1
                            row("ItemALNSerNo") = -1
                            row("ItemGroupNo") = -1

                            row("LblTime") = 0

                            row("LblUPComp1") = 0
                            row("LblUPComp2") = 0
                            row("LblUPComp3") = 0
                            row("LblUPComp4") = 0
                            row("LblUPComp5") = 0
                            row("LblUPComp6") = 0



                            ' UnitQuantityRevit is set to 0 here, so PriceRevit computed below is
                            ' 0 for every imported Item.
                            row("UnitQuantityRevit") = 0
                            row("PriceRevit") = 0
                            row("PriceLV") = 0

                            ' Qty is optional; without that column the quantity and thus PriceLV
                            ' stay 0.
                            If (FA(16) = 0) Then
                                row("UnitQuantityLV") = 0
                            Else
                                row("UnitQuantityLV") = DataRange2Double(InhaltsArray1(ik, FA(16)), 0)
                            End If

                            Dim ProdukPrice As Decimal

                            If (FA(17) = 0) Then
                                row("UnitPrice") = 0
                            Else
                                row("UnitPrice") = DataRange2Double(InhaltsArray1(ik, FA(17)), 0)
                                ProdukPrice = 0

                                ' Prices are multiplied in Decimal and rounded to 2 places away
                                ' from zero, e.g. a unit price of 0.125 with quantity 1 gives
                                ' 0.13, not 0.12.
                                ProdukPrice = CDec(row("UnitPrice")) * CDec(row("UnitQuantityRevit"))
                                row("PriceRevit") = Math.Round(ProdukPrice, 2, MidpointRounding.AwayFromZero)

                                ProdukPrice = CDec(row("UnitPrice")) * CDec(row("UnitQuantityLV"))
                                row("PriceLV") = Math.Round(ProdukPrice, 2, MidpointRounding.AwayFromZero)
                            End If

                            row("UnitType") = DataRange2String(InhaltsArray1(ik, FA(15)), "").Trim

                            row("ID") = KnotenAnz
                            If (FA(12) = 0) OrElse (DataRange2String(InhaltsArray1(ik, FA(12)), "").Trim = "") Then
                                row("KEY") = "ID" & Format(KnotenAnz, "0000000000")
                            Else
                                row("KEY") = DataRange2String(InhaltsArray1(ik, FA(12)), "").Trim ' KnotenName
                            End If

                            ' An Item without a unit in the QU column is typed EmptyItem; the rest
                            ' are Item.
                            If (row("UnitType") = "") Then
                                row("Type") = ("EmptyItem")
                            Else
                                row("Type") = ("Item")
                            End If
                            row("Structure") = AVAbereich & AVAtrennerNormal & row("FullWBS").ToString

                            AVAdb.Rows.Add(row)

                        End If

                    End If

                    ' Aktuelle Zeile abspeichern für spätere stats
                    If (ik <> KnotenAnz + 2 + ZählerFehler) Then
                        ZählerFehler = ZählerFehler + 1
                        If (KontrolleFehler = "") Then
                            KontrolleFehler = (ik).ToString
                        Else
                            KontrolleFehler = KontrolleFehler & "," & (ik).ToString
                        End If

                    End If


                Next
                ' Sum /Price
                If (FA(17) > 0) Then AVACalcTotal(True, "PriceLV")

                ' KnotenAnzText is reset above but never raised in this method, so slot 19 is 0
                ' after this import.
                AVAattribute(18) = KnotenAnz.ToString
                AVAattribute(19) = KnotenAnzText.ToString
                AVAattribute(20) = KnotenAnzTitel.ToString
                AVAattribute(21) = KnotenAnzPos.ToString
                '############################################
                '############################################
                '############################################

                ' Header schreiben
                Dim TextOut As String

                ' Every "</table>" is removed from AVAheader (case-insensitive), so the error rows
                ' can be appended inside the table before it is closed again.
                TextOut = Replace(AVAheader, "</table>", "", 1, -1, CompareMethod.Text)


                ' The extra rows appear only when at least one sheet row was listed; %567% and
                ' %568% are left as written in the HTML.
                If (ZählerFehler > 0) Then
                    TextOut = TextOut & ("<tr>")
                    TextOut = TextOut & ("<td>&nbsp;</td>")
                    TextOut = TextOut & ("<td>&nbsp;</td>")
                    TextOut = TextOut & ("</tr>")
                    TextOut = TextOut & ("<tr>")
                    TextOut = TextOut & (" <td>%567%&nbsp;&nbsp</td>")
                    TextOut = TextOut & (" <td width=""100%"">" & ZählerFehler.ToString.Replace(" ", "&nbsp;") & "&nbsp;&nbsp</td>")
                    TextOut = TextOut & ("</tr>")
                    TextOut = TextOut & ("<tr>")
                    TextOut = TextOut & (" <td>%568%&nbsp;&nbsp</td>")
                    TextOut = TextOut & (" <td>" & KontrolleFehler.ToString.Replace(" ", "&nbsp;") & "&nbsp;&nbsp</td>")
                    TextOut = TextOut & ("</tr>")
                End If

                TextOut = TextOut & ("</table>")

                Dim dr_BoQ As DataRow
                ' The summary HTML replaces the Root row's TextLongXML, which was "" until now.
                dr_BoQ = AVAdb.Rows(0) ' Root
                dr_BoQ("TextLongXML") = TextOut

                AVAdb.EndLoadData()

                ' The previous export is moved to the recycle bin rather than overwritten; if that
                ' fails the import stops with -12, after AVAdb is already filled but before the
                ' XML and settings are written.
                If (IO.File.Exists(AVAaktordner & "\" & AVAbereich & ".xml")) Then
                    Try
                        My.Computer.FileSystem.DeleteFile( _
                              (AVAaktordner & "\" & AVAbereich & ".xml"), _
                              Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                              Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                    Catch ex As Exception
                        EXCEL_Attribute = -12
                        Exit Function
                    End Try
                End If

                With AVAdb
                    .TableName = AVAbereich
                    ' The ID column is renamed to "ID" plus AVAversion on AVAdb itself, so the new
                    ' name remains after this method returns; WriteSchema stores the column types
                    ' in the same file.
                    .Columns("ID").ColumnName = "ID" & AVAversion
                    .WriteXml(AVAaktordner & "\" & AVAbereich & ".xml", XmlWriteMode.WriteSchema, True)
                End With
                '############################################
                '############################################
                '############################################


                ' Save General Parameter
                '############################################
                '############################################

                For n = 0 To UBound(AVAattribute)
                    ' Each AVAattribute slot is stored under section "FileSetting" with its index
                    ' as key, so later readers address the slots by number.
                    AVAiniLV.WertSchreiben("FileSetting", n.ToString, AVAattribute(n).ToString)
                Next
                '############################################
                '############################################

                Try
                    ' A non-empty zip of the same area name in Folder_Temp is copied next to the
                    ' XML and overwrites any existing one; errors here are ignored and do not
                    ' change the result.
                    If (IO.File.Exists(Folder_Temp & "\" & AVAbereich & ".zip") AndAlso _
                        My.Computer.FileSystem.GetFileInfo(Folder_Temp & "\" & AVAbereich & ".zip").Length > 0) Then
                        IO.File.Copy(Folder_Temp & "\" & AVAbereich & ".zip", AVAaktordner & "\" & AVAbereich & ".zip", True)
                    End If
                Catch ex As Exception
                End Try

                ' Save Datei
                '############################################
                '############################################

                AVAiniLV.WertSchreiben("FileInfo", "FullPath", AVAimport_File)
                ' The file info comes from AVAimport_File, not from nFile, together with its last
                ' write time in full and as separate date and time strings.
                AVAiniLV.WertSchreiben("FileInfo", "Name", IO.Path.GetFileNameWithoutExtension(AVAimport_File))
                AVAiniLV.WertSchreiben("FileInfo", "Date", IO.File.GetLastWriteTime(AVAimport_File).ToString)
                AVAiniLV.WertSchreiben("FileInfo", "ExportDate", Format(IO.File.GetLastWriteTime(AVAimport_File), "yyyy-MM-dd"))
                AVAiniLV.WertSchreiben("FileInfo", "ExportTime", Format(IO.File.GetLastWriteTime(AVAimport_File), "HH:mm:ss"))

                ' 1 is set only after every step above has run.
                EXCEL_Attribute = 1 ' Wenn alles Fehlerfrei

            End If



        Catch ex As Exception
            ' Any exception outside the Excel block, such as a missing header cell or an
            ' undersized AVAattribute, returns 0, the same value as a missing file.
            EXCEL_Attribute = 0 ' Bei Fehler
        Finally

        End Try
    End Function

End Class
