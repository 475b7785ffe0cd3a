Imports System.IO
Imports System.Globalization
Imports System.Text

''' <summary>
''' Writes an Excel workbook as SpreadsheetML (Excel's XML format, a single .xml file Excel opens
''' as a workbook): ExcelxmlSTART opens the file with one sheet, ExcelxmlZEILE adds the cells
''' row by row (excelXNEW opens a row, ExcelXEND closes it, the other types write one cell),
''' ExcelxmlENDE closes the sheet and returns the file written. One workbook is written at a time.
''' </summary>
Public Module _ExcelXML

    ''' <summary>
    ''' The kind of an ExcelxmlZEILE entry: a row start or end, or a cell of text, whole number,
    ''' number with the program's decimal digits (DECI) or as it is (DOUB), or date.
    ''' </summary>
    Public Enum ExcelZellenTyp As Integer
        excelXNEW = 0
        ExcelXEND = 1
        excelTEXT = 2
        excelLONG = 3
        excelDECI = 4
        excelDOUB = 5
        excelDATE = 6
    End Enum

    Private Schreiber As StreamWriter
    Private Datei As String = ""
    Private Dezimalzeichen As String = "."
    Private ZeileOffen As Boolean

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function GetWindowThreadProcessId(hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    ''' <summary>
    ''' Opens nFileName &amp; ".xml" (an existing file is replaced) with the sheet nSheetName and
    ''' nAuthor in the document properties. nDecimalChar is the decimal mark of the values handed
    ''' over as text. nSheetNr is the sheet's position, 0 for the first. False when the file
    ''' cannot be written.
    ''' </summary>
    Public Function ExcelxmlSTART(nFolderApplication As String, nFileName As String, nSheetNr As Integer, nDecimalChar As String, nAuthor As String, nSheetName As String) As Boolean
        Try
            If Schreiber IsNot Nothing Then Schreiber.Dispose()
            Datei = nFileName & ".xml"
            Dezimalzeichen = If(nDecimalChar = "", ".", nDecimalChar)
            ZeileOffen = False
            Schreiber = New StreamWriter(Datei, False, New UTF8Encoding(False))
            Schreiber.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            Schreiber.WriteLine("<?mso-application progid=""Excel.Sheet""?>")
            Schreiber.WriteLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:x=""urn:schemas-microsoft-com:office:excel"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            Schreiber.WriteLine(" <DocumentProperties xmlns=""urn:schemas-microsoft-com:office:office""><Author>" & XmlText(nAuthor) & "</Author><Created>" & Date.Now.ToString("yyyy-MM-ddTHH:mm:ssZ") & "</Created></DocumentProperties>")
            Schreiber.WriteLine(" <Styles>")
            Schreiber.WriteLine("  <Style ss:ID=""Default"" ss:Name=""Normal""><Alignment ss:Vertical=""Bottom""/></Style>")
            Schreiber.WriteLine("  <Style ss:ID=""sHeader""><Font ss:Bold=""1""/><Interior ss:Color=""#D9D9D9"" ss:Pattern=""Solid""/></Style>")
            Schreiber.WriteLine("  <Style ss:ID=""sLong""><NumberFormat ss:Format=""0""/></Style>")
            Schreiber.WriteLine("  <Style ss:ID=""sDeci""><NumberFormat ss:Format=""0." & New String("0"c, Math.Max(1, DecimalDigits)) & """/></Style>")
            Schreiber.WriteLine("  <Style ss:ID=""sDate""><NumberFormat ss:Format=""Short Date""/></Style>")
            Schreiber.WriteLine(" </Styles>")
            Schreiber.WriteLine(" <Worksheet ss:Name=""" & XmlText(If(nSheetName = "", "Sheet" & (nSheetNr + 1), nSheetName)) & """>")
            Schreiber.WriteLine("  <Table>")
            Return True
        Catch ex As Exception
            Schreiber = Nothing
            Datei = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a row start (excelXNEW), a row end (ExcelXEND) or a cell of the given kind. nStyle 1
    ''' writes the cell as a header (bold, as text). nFormula, when given, is the cell's formula
    ''' in R1C1 notation. An empty value, or one that is not of the kind, gives an empty cell.
    ''' </summary>
    Public Sub ExcelxmlZEILE(nTyp As ExcelZellenTyp, Optional nWert As Object = Nothing, Optional nStyle As Integer = 0, Optional nFormula As String = "")
        If Schreiber Is Nothing Then Exit Sub
        Select Case nTyp
            Case ExcelZellenTyp.excelXNEW
                If ZeileOffen Then Schreiber.WriteLine("   </Row>")
                Schreiber.WriteLine("   <Row>")
                ZeileOffen = True
                Exit Sub
            Case ExcelZellenTyp.ExcelXEND
                If ZeileOffen Then Schreiber.WriteLine("   </Row>")
                ZeileOffen = False
                Exit Sub
        End Select
        If Not ZeileOffen Then
            Schreiber.WriteLine("   <Row>")
            ZeileOffen = True
        End If

        Dim Text As String = If(nWert Is Nothing OrElse IsDBNull(nWert), "", nWert.ToString)
        ' vbEmpty (VariantType.Empty) stands for an empty cell.
        If TypeOf nWert Is VariantType AndAlso CType(nWert, VariantType) = VariantType.Empty Then Text = ""
        Dim Formel As String = If(nFormula = "", "", " ss:Formula=""" & XmlText(nFormula) & """")
        Dim Stil As String = ""
        Dim Typ As String = "String"
        Dim Inhalt As String = Text

        If nStyle = 1 Then
            Stil = " ss:StyleID=""sHeader"""
        ElseIf Text.Trim <> "" Then
            Select Case nTyp
                Case ExcelZellenTyp.excelLONG, ExcelZellenTyp.excelDECI, ExcelZellenTyp.excelDOUB
                    Dim Zahl As Double
                    If ZahlLesen(nWert, Text, Zahl) Then
                        Typ = "Number"
                        If nTyp = ExcelZellenTyp.excelLONG Then
                            Inhalt = Math.Round(Zahl, 0, MidpointRounding.AwayFromZero).ToString(CultureInfo.InvariantCulture)
                            Stil = " ss:StyleID=""sLong"""
                        Else
                            Inhalt = Zahl.ToString("R", CultureInfo.InvariantCulture)
                            If nTyp = ExcelZellenTyp.excelDECI Then Stil = " ss:StyleID=""sDeci"""
                        End If
                    End If
                Case ExcelZellenTyp.excelDATE
                    If IsDate(Text) Then
                        Typ = "DateTime"
                        Inhalt = CDate(Text).ToString("yyyy-MM-ddTHH:mm:ss.000")
                        Stil = " ss:StyleID=""sDate"""
                    End If
            End Select
        End If

        If Inhalt = "" AndAlso Formel = "" Then
            Schreiber.WriteLine("    <Cell" & Stil & "/>")
        ElseIf Inhalt = "" Then
            Schreiber.WriteLine("    <Cell" & Stil & Formel & "/>")
        Else
            Schreiber.WriteLine("    <Cell" & Stil & Formel & "><Data ss:Type=""" & Typ & """>" & XmlText(Inhalt) & "</Data></Cell>")
        End If
    End Sub

    Private Function ZahlLesen(nWert As Object, nText As String, ByRef nZahl As Double) As Boolean
        If TypeOf nWert Is Double OrElse TypeOf nWert Is Decimal OrElse TypeOf nWert Is Integer OrElse TypeOf nWert Is Long OrElse TypeOf nWert Is Single OrElse TypeOf nWert Is Short Then
            nZahl = CDbl(nWert)
            Return True
        End If
        Dim Text As String = nText.Trim
        If Dezimalzeichen <> "." Then Text = Text.Replace(".", "").Replace(Dezimalzeichen, ".")
        Return Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, nZahl)
    End Function

    ''' <summary>
    ''' Ends the workbook. nSave False throws the file away. nAutoFilter puts a filter on the
    ''' first row; nFreezeRows and nFreezeCols keep that many rows and columns in view; a
    ''' nPassword protects the sheet. Returns the file written, or "" when nothing was written.
    ''' </summary>
    Public Function ExcelxmlENDE(nFolderApplication As String, nSave As Boolean, nAutoFilter As Boolean, Optional nFreezeRows As Integer = 1, Optional nFreezeCols As Integer = 0, Optional nPassword As String = "") As String
        If Schreiber Is Nothing Then Return ""
        Try
            If ZeileOffen Then Schreiber.WriteLine("   </Row>")
            ZeileOffen = False
            Schreiber.WriteLine("  </Table>")
            Schreiber.WriteLine("  <WorksheetOptions xmlns=""urn:schemas-microsoft-com:office:excel"">")
            If nFreezeRows > 0 OrElse nFreezeCols > 0 Then
                Schreiber.WriteLine("   <FreezePanes/><FrozenNoSplit/>")
                If nFreezeRows > 0 Then Schreiber.WriteLine("   <SplitHorizontal>" & nFreezeRows & "</SplitHorizontal><TopRowBottomPane>" & nFreezeRows & "</TopRowBottomPane>")
                If nFreezeCols > 0 Then Schreiber.WriteLine("   <SplitVertical>" & nFreezeCols & "</SplitVertical><LeftColumnRightPane>" & nFreezeCols & "</LeftColumnRightPane>")
                Schreiber.WriteLine("   <ActivePane>" & If(nFreezeRows > 0 AndAlso nFreezeCols > 0, 0, If(nFreezeRows > 0, 2, 1)) & "</ActivePane>")
            End If
            If nPassword <> "" Then Schreiber.WriteLine("   <ProtectObjects>True</ProtectObjects><ProtectScenarios>True</ProtectScenarios>")
            Schreiber.WriteLine("  </WorksheetOptions>")
            If nAutoFilter Then Schreiber.WriteLine("  <AutoFilter x:Range=""R1C1:R1C256"" xmlns=""urn:schemas-microsoft-com:office:excel""/>")
            Schreiber.WriteLine(" </Worksheet>")
            Schreiber.WriteLine("</Workbook>")
            Schreiber.Dispose()
            Schreiber = Nothing
            If Not nSave Then
                File.Delete(Datei)
                Return ""
            End If
            Return Datei
        Catch ex As Exception
            If Schreiber IsNot Nothing Then Schreiber.Dispose()
            Schreiber = Nothing
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Ends the Excel process behind an Excel application object (found through its window), for
    ''' an Excel that Quit leaves running. Nothing happens when it has no window or no process.
    ''' </summary>
    Public Sub KillExcelInstanceById(nExcel As Object)
        Try
            Dim Fenster As Integer = CInt(nExcel.Hwnd)
            If Fenster = 0 Then Exit Sub
            Dim ProzessID As Integer
            GetWindowThreadProcessId(New IntPtr(Fenster), ProzessID)
            If ProzessID <= 0 Then Exit Sub
            Dim p As Process = Process.GetProcessById(ProzessID)
            If p.ProcessName.ToLower.StartsWith("excel") Then p.Kill()
        Catch ex As Exception
        End Try
    End Sub

End Module
