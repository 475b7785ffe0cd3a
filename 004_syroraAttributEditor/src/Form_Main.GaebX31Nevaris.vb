' Two export routines for the main form work from the AVA grid and the data table dm.
' GAEB_EXPx31ItemInfo builds one item's QtyDeterm XML fragment out of fixed-width takeoff text
' rows. GAEB_EXPnevaris writes the matching item rows into an XLSX workbook, saves it and then
' opens it, opens its folder or does neither. Both match a grid row to dm rows by comparing column
' b6 with the row's WBSzeroFalse text, and both read the field names in expFields. Both bump the
' class counter ExportMengenRows for every quantity row they emit, and run under On Error Resume
' Next, so a failing step is skipped and the run goes on.
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports EvteRio.Windows.iGridLib
Imports System.IO
Imports System
Imports System.Data
Imports System.Data.OleDb                                             'oleDB Namespace
Imports System.ComponentModel                                         'Systemkomponenten()
Imports System.Threading                                             'Threaden()
Imports System.Collections                                           'ArrayList colletion()
Imports System.Globalization                                         'Umrechnen nach EN/de
Imports NanoXLSX
Imports syroraXLSX

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "GAEB 90/2000 Export"
	''' <summary>
	''' Returns the item's quantity block as text: "&lt;QtyDeterm&gt;", then one
	''' QDetermItem/QTakeoff element per row, then "&lt;/QtyDeterm&gt;". nGaebCheck and nGaebInfos
	''' are read by the same index: index 2 is the master-data keyword, 3 to 9 are info lines, 10 is
	''' the Ansatz column and 16 exports zero quantities.
	''' </summary>
	Private Function GAEB_EXPx31ItemInfo(ByVal AvaGridRow As iGRow, ByVal nGaebCheck() As Boolean, ByVal nGaebInfos() As String) As String
		On Error Resume Next
		'Langtext als Dateiinfos zeilenweise in Zeile 9..... schreiben
		Dim InfoString As String = ""
		Dim FeldInhalt As String = ""
		' The first row written carries GAEB_BlattNr(ieExpSprung) and later rows carry
		' GAEB_BlattNr(0); with no export index selected (expIndex = -1) index 0 is used
		' throughout.
		Dim ieExpSprung As Integer = expSprung
		If expIndex = -1 Then ieExpSprung = 0
		
		GAEB_EXPx31ItemInfo = "<QtyDeterm>"
		
        ' Info 0 marks an item with a single quantity, which is written as one fixed row with
        ' quantity zero; any other value takes its quantities from the grid or from dm.
        If CInt(AvaGridRow.Cells("Info").Value) = 0 Then '0=Position mit Menge
            Dim StammString As String = ""

            If nGaebCheck(2) Then 'StichwortKA in 1 LV gefunden
                StammString = Strings.Left(nGaebInfos(2), 9)
            End If
            ' Left caps the keyword at 9 characters and the padding fills it to exactly 9, so the
            ' "91" marker always starts at column 30 (13 + 9 + 7 spaces before it).
            StammString &= New String(" ", 9 - StammString.Length)
			
			GAEB_EXPx31ItemInfo &= vbCrLf & "<QDetermItem>"
			' The literal "910=" plus blanks is the marker "91", a fixed quantity "0" and "=",
			' followed by padding. It takes the place of the computed quantity field built in the
			' other branches.
			GAEB_EXPx31ItemInfo &= vbCrLf & "<QTakeoff Row=" & Chr(34) & New String(" ", 13) & StammString & New String(" ", 7) & "910=                                    " & GAEB_BlattNr(ieExpSprung) & "     " & Chr(34) & "/>"
            'Ansatz wird bei Nummernlf mit 0 aufgefüllt da fest
			GAEB_EXPx31ItemInfo &= vbCrLf & "</QDetermItem>"
			
			' ExportMengenRows is only incremented here; the caller decides when it is reset and
			' checked.
			ExportMengenRows += 1 'mind. 1 Mengenzeile vorhanden
		Else '<> 0=Position mit Mengen je Attributwert
			If nGaebCheck(2) Then 'Stichwort KA in 1 LV gefunden
				Dim StammString As String = Strings.Left(nGaebInfos(2), 9)
				StammString &= New String(" ", 9 - StammString.Length)
				
				' Same 29-character prefix as the single-quantity row, so "91" again starts at
				' column 30.
				InfoString = New String(" ", 13) & StammString & New String(" ", 7) & "91"
				' Quantities are written with a point as the decimal mark whatever the local
				' separator is. For example, 12.5 with DecimalSeparator "," formats to "12,500"
				' and becomes "12.500".
				FeldInhalt = Replace(Format(AvaGridRow.Cells("UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, ".", 1, -1, CompareMethod.Text)
				' The padding makes the quantity, "=" and blanks together 38 characters, so with
				' "91" the field is 40 wide; "12.500" is followed by "=" and 31 blanks.
				InfoString &= FeldInhalt & "=" & New String(" ", 37 - FeldInhalt.Length)
				InfoString &= GAEB_BlattNr(ieExpSprung) & "     "
				
				GAEB_EXPx31ItemInfo &= vbCrLf & "<QDetermItem>"
				GAEB_EXPx31ItemInfo &= vbCrLf & "<QTakeoff Row=" & Chr(34) & InfoString & Chr(34) & "/>"
				GAEB_EXPx31ItemInfo &= vbCrLf & "</QDetermItem>"
				ExportMengenRows += 1 'mind. 1 Mengenzeile vorhanden
            Else 'NichtStammdatenInfos in LV eingetragen
                Dim BlattnrInfo As Boolean = True 'im 1.Zeile Blattnr ausgeben
                ' Doubling single quotes keeps the WBS text valid inside the Select filter
                ' literal; each matching dm row produces its own quantity row.
                Dim nrows() As DataRow = dm.Select("([b6] = '" & AvaGridRow.Cells("WBSzeroFalse").Text.Replace("'", "''") & "')") 'Zeile in Datentabelle suchen
                If nrows.Length > 0 Then
                    ' Rows with a nonzero value in the first export field are always written; zero
                    ' rows only when check 16 is set.
                    For Each nrow As DataRow In nrows
                        '<0 oder >0 immer drucken, =0 als Infotext drucken
                        If nrow(expFields(0)) <> 0 OrElse (nrow(expFields(0)) = 0 AndAlso nGaebCheck(16) = True) Then
                            ' Indexes 3 to 9 are optional info lines written before the quantity
                            ' row. For i 3 and 4 the text is expFields(i) itself; from 5 on it is
                            ' the dm row's value in that field. A non-blank nGaebInfos(i) is put
                            ' in front as a label.
                            For i As Integer = 3 To 9
                                If nGaebCheck(i) Then
                                    Dim InfoZeile As Array
                                    If nGaebInfos(i).Trim = "" Then
                                        If i <= 4 Then
                                            InfoZeile = GAEB_InfoZeile(expFields(i), 56)
                                        Else
                                            InfoZeile = GAEB_InfoZeile(nrow(expFields(i)).ToString, 56)
                                        End If
                                    Else
                                        If i <= 4 Then
                                            InfoZeile = GAEB_InfoZeile(nGaebInfos(i).Trim & " " & expFields(i), 56)
                                        Else
                                            InfoZeile = GAEB_InfoZeile(nGaebInfos(i).Trim & " " & nrow(expFields(i)).ToString, 56)
                                        End If
                                    End If
                                    ' GAEB_InfoZeile splits the text into pieces of up to 56
                                    ' characters; element 0 is never written, and a result with
                                    ' UBound 0 adds no row.
                                    If UBound(InfoZeile) > 0 Then
                                        For nIZ As Integer = 1 To UBound(InfoZeile)
                                            'Zeilen für 1 Infozeile
                                            InfoString = "  "
                                            InfoString &= New String(" ", 9)
                                            InfoString &= " "
                                            InfoString &= "*"
                                            ' An info row is 13 characters of prefix ending in
                                            ' "*", then text padded to 56 characters. The sheet
                                            ' number therefore starts at column 70, the same
                                            ' column as in the quantity rows.
                                            Dim nInfotext As String = InfoZeile(nIZ).ToString & New String(" ", 56 - InfoZeile(nIZ).ToString.Length)
                                            ' nConvertFrom and nConvertTo are used as pairs by
                                            ' index, so nConvertTo needs at least as many entries
                                            ' as nConvertFrom; the replacements run in array
                                            ' order, case-insensitively.
                                            For iConvert As Integer = 0 To UBound(nConvertFrom)
                                                nInfotext = Replace(nInfotext, nConvertFrom(iConvert), nConvertTo(iConvert), 1, -1, CompareMethod.Text)
                                            Next
                                            InfoString &= nInfotext
                                            ' Only the very first row of the item, info or
                                            ' quantity, carries the selected sheet number;
                                            ' BlattnrInfo is cleared after it.
                                            If BlattnrInfo Then
                                                InfoString &= GAEB_BlattNr(ieExpSprung)
                                            Else
                                                InfoString &= GAEB_BlattNr(0)
                                            End If
                                            BlattnrInfo = False
                                            InfoString &= New String(" ", 5)
                                            GAEB_EXPx31ItemInfo &= vbCrLf & "<QDetermItem>"
                                            GAEB_EXPx31ItemInfo &= vbCrLf & "<QTakeoff Row=" & Chr(34) & InfoString & Chr(34) & "/>"
                                            GAEB_EXPx31ItemInfo &= vbCrLf & "</QDetermItem>"
                                        Next
                                    End If
								End If
							Next
							' Quantity row layout: 13 blanks, then a 9-character Ansatz slot, then
							' 7 blanks and "91", which puts the marker at column 30 like the other
							' branches.
							InfoString = "  "
							InfoString &= New String(" ", 9)
							InfoString &= " "
							InfoString &= " "
							If nGaebCheck(10) Then 'AnsatzInfo vorhanden
                                ' Double quotes are stripped from the Ansatz after cutting it to 9
                                ' characters, and the result is padded back to 9.
                                Dim nAnsatz As String = Strings.Left(nrow(expFields(9)).ToString, 9).Replace("""", "")
                                nAnsatz &= New String(" ", 9 - nAnsatz.Length)
                                For iConvert As Integer = 0 To UBound(nConvertFrom)
                                    nAnsatz = Replace(nAnsatz, nConvertFrom(iConvert), nConvertTo(iConvert), 1, -1, CompareMethod.Text)
                                Next
                                InfoString &= nAnsatz
							Else
								InfoString &= New String(" ", 9)
							End If
							InfoString &= " "
							InfoString &= New String(" ", 6)
							InfoString &= "91"
                            ' A zero quantity is written as plain "0" rather than "0.000".
                            If nrow(expFields(0)) = 0 Then
                                FeldInhalt = "0"
                            Else
                                FeldInhalt = Replace(Format(nrow(expFields(0)), "###0.000").ToString, DecimalSeparator, ".", 1, -1, CompareMethod.Text)
                            End If
							InfoString &= FeldInhalt & "=" & New String(" ", 37 - FeldInhalt.Length)
							If BlattnrInfo Then
								InfoString &= GAEB_BlattNr(ieExpSprung)
							Else
								InfoString &= GAEB_BlattNr(0)
							End If
                            BlattnrInfo = False
							InfoString &= New String(" ", 5)
							
							GAEB_EXPx31ItemInfo &= vbCrLf & "<QDetermItem>"
							GAEB_EXPx31ItemInfo &= vbCrLf & "<QTakeoff Row=" & Chr(34) & InfoString & Chr(34) & "/>"
							GAEB_EXPx31ItemInfo &= vbCrLf & "</QDetermItem>"
							
							ExportMengenRows += 1 'mind. 1 Mengenzeile vorhanden
						End If
					Next
				End If
			End If
		End If
		
		' The closing tag is appended in every branch, so the result is an empty QtyDeterm block
		' when nothing matched.
		GAEB_EXPx31ItemInfo &= vbCrLf & "</QtyDeterm>"
		
	End Function
	
    ''' <summary>
    ''' Writes all visible "Item" rows of AVAgrid whose Structure starts with nToExport into an XLSX
    ''' sheet named NEVARIS, with the columns Nummer, Ansatz and Bezeichnung. It then saves the
    ''' file, removes it if saving fails or no quantity rows were written, and handles it according
    ''' to nSaveType.
    ''' </summary>
    Private Sub GAEB_EXPnevaris(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String, ByVal nExportCheck() As Boolean, ByVal nExportInfos() As String, ByVal nToExport As String, ByVal nSaveType As Integer)
        '.nevf odergleichwertig in Nevarisformat exportieren
        'nSaveType: 0='nur Speichern, 1=Excel, 2=Pfad
        On Error Resume Next
        nFileTyp = nFileTyp.ToLower
        ' Column B gets the text Ansatz (b12) instead of the numeric quantity (b13) only when
        ' check 10 is set and master-data export (check 2) is not.
        Dim ieAnsatzExportAllways As Boolean = nExportCheck(10)
        If nExportCheck(2) Then ieAnsatzExportAllways = False
        Dim AvaZeile As String = ""
        Dim Zeile As String = ""
        Dim Sprungcount As Integer = 0 'Springen über Zeilen in Excel möglich

        ' The extension is appended only when the name does not already end with it, compared
        ' case-insensitively, e.g. "Test" plus "xlsx" gives "Test.xlsx".
        If Strings.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then nFileName &= "." & nFileTyp
        'Pfad wird im gleichen Pfad wie Kundentemplates gespeichert
        EXPOini.WertSchreiben(nExportTyp, "Path", Path.GetDirectoryName(nFileName))
        If File.Exists(nFileName) Then File.Delete(nFileName)
        ' The file still existing after Delete means it could not be removed, for example because
        ' it is open, so the export stops before any work is done.
        If File.Exists(nFileName) Then
            MsgBox(SprachInfo(310) & vbCrLf & nFileName, MsgBoxStyle.Information, App_Title) 'Datei " & nFileName & " konnte nicht erstellt werden,    möglicherweise ist sie bereits geöffnet"
            Exit Sub
        End If
        Me.Info.Tag = SprachInfo(364)
        ' Locks the form for the duration of the export; FormFrei releases it after saving.
        FormSperren(Info.Tag.ToString, Nothing, False, False) 'beginnt mit Textbearbeitung
        '------------------------Datei exportieren
        Dim nNevarisXLSX As NanoXLSX.Workbook = New NanoXLSX.Workbook(nFileName, "NEVARIS")
        'Spaltenformatierung
        Dim nNumberFormat1s As New NanoXLSX.Styles.NumberFormat() : nNumberFormat1s.Number = NanoXLSX.Styles.NumberFormat.FormatNumber.custom : nNumberFormat1s.CustomFormatID = 165 : nNumberFormat1s.CustomFormatCode = "#,##0.000"
        ' Format code "@" makes cells text, so Ansatz strings are not converted to numbers; format
        ' 165 shows quantities with three decimals.
        Dim nNumberFormatAnsatz As New NanoXLSX.Styles.NumberFormat() : nNumberFormatAnsatz.Number = NanoXLSX.Styles.NumberFormat.FormatNumber.custom : nNumberFormatAnsatz.CustomFormatID = 166 : nNumberFormatAnsatz.CustomFormatCode = "@" 'Format als Text
        '1.Kopfzeilestyle
        Dim nHead1Style As New NanoXLSX.Styles.Style() : nHead1Style.CurrentFill.SetColor("00000000", NanoXLSX.Styles.Fill.FillType.fillColor) : nHead1Style.CurrentFont.ColorValue = "00FFFFFF" : nHead1Style.CurrentFont.Bold = True : nHead1Style.CurrentCellXf.HorizontalAlign = NanoXLSX.Styles.CellXf.HorizontalAlignValue.left : nHead1Style.CurrentNumberFormat = nNumberFormatAnsatz
        Dim nHead2Style As New NanoXLSX.Styles.Style() : nHead2Style.CurrentFill.SetColor("00000000", NanoXLSX.Styles.Fill.FillType.fillColor) : nHead2Style.CurrentFont.ColorValue = "00FFFFFF" : nHead2Style.CurrentFont.Bold = True : nHead2Style.CurrentCellXf.HorizontalAlign = NanoXLSX.Styles.CellXf.HorizontalAlignValue.right : nHead2Style.CurrentNumberFormat = nNumberFormatAnsatz
        '2.Datenzeilen
        Dim nRowStyle As New NanoXLSX.Styles.Style() : nRowStyle.CurrentCellXf.HorizontalAlign = NanoXLSX.Styles.CellXf.HorizontalAlignValue.left : nRowStyle.CurrentNumberFormat = nNumberFormatAnsatz
        Dim nRowStyle2 As New NanoXLSX.Styles.Style() : nRowStyle2.CurrentCellXf.HorizontalAlign = NanoXLSX.Styles.CellXf.HorizontalAlignValue.right : nRowStyle2.CurrentNumberFormat = nNumberFormat1s
        '3.TabellenKopfzeilen einfügen
        nNevarisXLSX.CurrentWorksheet.AddCell("Nummer", 0, 0, nHead1Style)
        ' The Ansatz header is right-aligned when column B holds numbers and left-aligned when it
        ' holds text, matching the data cells below it.
        If ieAnsatzExportAllways = False Then
            nNevarisXLSX.CurrentWorksheet.AddCell("Ansatz", 1, 0, nHead2Style)
        Else
            nNevarisXLSX.CurrentWorksheet.AddCell("Ansatz", 1, 0, nHead1Style)
        End If
        nNevarisXLSX.CurrentWorksheet.AddCell("Bezeichnung", 2, 0, nHead1Style)
        nNevarisXLSX.CurrentWorksheet.SetAutoFilter(0, 2)
        ' The split at B2 freezes the header row and the Nummer column.
        nNevarisXLSX.CurrentWorksheet.SetSplit(1, 1, True, New NanoXLSX.Address("B2"), NanoXLSX.Worksheet.WorksheetPane.bottomRight)
        '4.Spaltenbreite einstellen
        nNevarisXLSX.CurrentWorksheet.Columns(0).Width = 20 : nNevarisXLSX.CurrentWorksheet.Columns(1).Width = 10 : nNevarisXLSX.CurrentWorksheet.Columns(2).Width = 40

        ' Row 0 holds the headers, so Sprungcount is raised before each data row is added and the
        ' first item lands in row 1.
        Sprungcount = 0
        ExportMengenRows = 0
        With AVAgrid
            For IZ As Integer = 0 To .Rows.Count - 1
                ' Progress in percent: row index 49 of 200 rows shows (50 / 200) * 100 = 25%.
                ' DoEvents lets the label repaint during the loop.
                Info.Text = Me.Info.Tag.ToString & " (" & CInt(((IZ + 1) / .Rows.Count * 100)) & "%)"
                Application.DoEvents()
                If .Rows(IZ).Visible = True AndAlso Strings.Left(.Cells(IZ, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower AndAlso .Cells(IZ, "Type").Text.ToLower = "Item".ToLower Then
                    ' The item number comes from WBSzeroFalse for ONORM or when that column is
                    ' visible, otherwise from WBSzeroTrue. The dm lookup below always uses
                    ' WBSzeroFalse.
                    If AVAbereich = "ONORM" Then 'keine WBSnullen!  
                        AvaZeile = .Cells(IZ, "WBSzeroFalse").Text
                    Else
                        If .Cols("WBSzeroFalse").Visible = True Then 'keine WBSnullen!  
                            AvaZeile = .Cells(IZ, "WBSzeroFalse").Text
                        Else
                            AvaZeile = .Cells(IZ, "WBSzeroTrue").Text
                        End If
                    End If
                    ' A zero-quantity item is written with check 16 as a single row with quantity
                    ' 0 and no description; without check 16 it is skipped entirely.
                    If .Cells(IZ, "UnitQuantityRevit").Value = 0 AndAlso nExportCheck(16) = True Then 'Texte für Angebotsvergleich
                        If AvaZeile.Trim <> "" Then 'ohne Ansatzinfokeine Mengenzeile
                            Sprungcount += 1
                            nNevarisXLSX.CurrentWorksheet.AddCell(AvaZeile, 0, Sprungcount, nRowStyle)
                            If ieAnsatzExportAllways = False Then
                                nNevarisXLSX.CurrentWorksheet.AddCell(0.0, 1, Sprungcount, nRowStyle2)
                            Else
                                nNevarisXLSX.CurrentWorksheet.AddCell("0", 1, Sprungcount, nRowStyle)
                            End If
                            nNevarisXLSX.CurrentWorksheet.AddCell("", 2, Sprungcount, nRowStyle)
                            ExportMengenRows += 1 'mind. 1 Mengenzeile
                        End If
                    Else 'Normalsituation
                        If .Cells(IZ, "UnitQuantityRevit").Value <> 0 Then
                            If AvaZeile.Trim <> "" Then 'ohne Ansatzinfokeine Mengenzeile
                                If nExportCheck(2) Then 'Stammdatenblock übertragen
                                    Sprungcount += 1
                                    nNevarisXLSX.CurrentWorksheet.AddCell(AvaZeile, 0, Sprungcount, nRowStyle)
                                    nNevarisXLSX.CurrentWorksheet.AddCell(CDbl(.Cells(IZ, "UnitQuantityRevit").Value), 1, Sprungcount, nRowStyle2)
                                    nNevarisXLSX.CurrentWorksheet.AddCell("", 2, Sprungcount, nRowStyle)
                                    ExportMengenRows += 1 'mind. 1 Mengenzeile
                                Else 'NichtStammdatenInfos in LV eingetragen
                                    ' One spreadsheet row is written per matching dm row: b13 or
                                    ' b12 goes to column B and b14 to Bezeichnung.
                                    Dim nrows() As DataRow = dm.Select("([b6] = '" & .Cells(IZ, "WBSzeroFalse").Text.Replace("'", "''") & "')") 'Info oder nicht in LV?
                                    If nrows.Length > 0 Then
                                        For Each nrow As DataRow In nrows
                                            '<0 oder >0 immer drucken,  =0 nur auf Wunsch
                                            If nrow(expFields(0)) <> 0 OrElse (nrow(expFields(0)) = 0 AndAlso nExportCheck(16) = True) Then
                                                Sprungcount += 1
                                                nNevarisXLSX.CurrentWorksheet.AddCell(AvaZeile, 0, Sprungcount, nRowStyle)
                                                If ieAnsatzExportAllways = False Then
                                                    nNevarisXLSX.CurrentWorksheet.AddCell(CDbl(nrow("b13")), 1, Sprungcount, nRowStyle2)
                                                Else
                                                    nNevarisXLSX.CurrentWorksheet.AddCell(nrow("b12").ToString, 1, Sprungcount, nRowStyle)
                                                End If
                                                nNevarisXLSX.CurrentWorksheet.AddCell(nrow("b14").ToString, 2, Sprungcount, nRowStyle)
                                                ExportMengenRows += 1 'mind. 1 Mengenzeile vorhanden
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End With
        ' Clearing Err first means the following check sees only errors raised by Save.
        Err.Clear()
        nNevarisXLSX.Save() 'und speichern
        Dim nSaveFailed As Boolean = (Err.Number <> 0)
        ' The form is released before any message is shown, whether the save succeeded or not.
        FormFrei() 'Gridändern aktivieren
        If nSaveFailed Then
            MsgBox(SprachInfo(310) & vbCrLf & nFileName, MsgBoxStyle.Information, App_Title) 'Datei konnte nicht erstellt werden
            If File.Exists(nFileName) Then File.Delete(nFileName)
            Exit Sub
        End If
        '--------------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------------
        'Nevaris-Datei ggfls. öffnen
        If ExportMengenRows = 0 Then
            ' A workbook with no quantity rows is deleted so that no empty file remains.
            MsgBox(SprachInfo(365), MsgBoxStyle.Information, App_Title) 'Die Datei für Nevaris enthält keine Positionen
            If File.Exists(nFileName) Then File.Delete(nFileName)
        Else
            ' nSaveType 0 keeps the file only, 1 opens it in Excel and 2 opens its folder in the
            ' shell.
            If nSaveType = 0 Then
                Exit Sub
            ElseIf nSaveType = 1 Then
                ' XLSX Öffnen
                Dim pcs As Process
                Dim ProcessInfo As New ProcessStartInfo()
                ProcessInfo.FileName = "excel.exe"
                ' The path is quoted so that names containing spaces reach Excel as one argument.
                ProcessInfo.Arguments = Chr(34) & nFileName & Chr(34)
                ProcessInfo.UseShellExecute = True
                ProcessInfo.WindowStyle = ProcessWindowStyle.Normal
                pcs = Process.Start(ProcessInfo)
            ElseIf nSaveType = 2 Then
                Process.Start(Path.GetDirectoryName(nFileName))
            End If
        End If
    End Sub

#End Region

	''' <summary>
	''' Paired search and replacement strings applied to info and Ansatz text in
	''' GAEB_EXPx31ItemInfo; nConvertTo is read at the same indexes as nConvertFrom.
	''' </summary>
	Private nConvertFrom() As String
	Private nConvertTo() As String
	
End Class
