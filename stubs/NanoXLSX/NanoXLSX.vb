' A small stand-in for the NanoXLSX library, which no registry here serves. It offers only the
' members the program calls (GAEB_EXPnevaris in 004_syroraAttributEditor/src/Form_Main.GaebX31Nevaris.vb) and
' hands on to ClosedXML, which writes the workbook: typed cell values, fill and font colour, bold,
' horizontal alignment, number format code, auto filter, frozen panes and column widths.
' Cell and column numbers are zero-based here, as the callers pass them.
Imports ClosedXML.Excel

''' <summary>A workbook with one worksheet, written to its file by Save.</summary>
Public Class Workbook
    Private ReadOnly mFileName As String
    Private ReadOnly mBook As XLWorkbook

    Public Sub New(fileName As String, sheetName As String)
        mFileName = fileName
        mBook = New XLWorkbook()
        CurrentWorksheet = New Worksheet(mBook.AddWorksheet(sheetName))
    End Sub

    Public ReadOnly Property CurrentWorksheet As Worksheet

    Public Sub Save()
        CurrentWorksheet.ApplyAutoFilter()
        mBook.SaveAs(mFileName)
    End Sub
End Class

''' <summary>A cell address in A1 notation, e.g. "B2".</summary>
Public Structure Address
    Public ReadOnly Property Text As String

    Public Sub New(address As String)
        Text = address
    End Sub
End Structure

Public Class Worksheet
    ''' <summary>The pane that is active after a split; frozen rows and columns leave the lower right one.</summary>
    Public Enum WorksheetPane
        bottomRight
    End Enum

    Private ReadOnly mSheet As IXLWorksheet
    Private mFilterFirstColumn As Integer = -1
    Private mFilterLastColumn As Integer = -1

    Friend Sub New(sheet As IXLWorksheet)
        mSheet = sheet
    End Sub

    ''' <summary>Writes a value at the zero-based column and row and gives the cell the style.</summary>
    Public Sub AddCell(value As Object, columnNumber As Integer, rowNumber As Integer, style As Styles.Style)
        Dim nCell As IXLCell = mSheet.Cell(rowNumber + 1, columnNumber + 1)
        If value Is Nothing OrElse TypeOf value Is DBNull Then
            nCell.Value = Blank.Value
        ElseIf TypeOf value Is String Then
            nCell.Value = CStr(value)
        ElseIf TypeOf value Is Boolean Then
            nCell.Value = CBool(value)
        ElseIf TypeOf value Is Date Then
            nCell.Value = CDate(value)
        ElseIf IsNumeric(value) Then
            nCell.Value = CDbl(value)
        Else
            nCell.Value = value.ToString()
        End If
        If style IsNot Nothing Then style.ApplyTo(nCell.Style)
    End Sub

    ''' <summary>Puts an auto filter on the zero-based columns, from the first row down to the last one written.</summary>
    Public Sub SetAutoFilter(startColumn As Integer, endColumn As Integer)
        mFilterFirstColumn = Math.Min(startColumn, endColumn)
        mFilterLastColumn = Math.Max(startColumn, endColumn)
    End Sub

    Friend Sub ApplyAutoFilter()
        If mFilterFirstColumn < 0 Then Exit Sub
        Dim nLastRow As Integer = 1
        Dim nLastUsed As IXLRow = mSheet.LastRowUsed()
        If nLastUsed IsNot Nothing Then nLastRow = nLastUsed.RowNumber()
        mSheet.Range(1, mFilterFirstColumn + 1, nLastRow, mFilterLastColumn + 1).SetAutoFilter()
    End Sub

    ''' <summary>
    ''' Splits the sheet after the given number of columns from the left and rows from the top;
    ''' topLeftCell is the first cell shown in the scrolling pane.
    ''' </summary>
    Public Sub SetSplit(columnCount As Integer, rowCount As Integer, freeze As Boolean, topLeftCell As Address, activePane As WorksheetPane)
        If Not freeze Then Throw New NotSupportedException("Only frozen splits are written.")
        ' ClosedXML starts the scrolling pane at the first cell after the frozen rows and columns.
        If Not mSheet.Cell(topLeftCell.Text).Address.Equals(mSheet.Cell(rowCount + 1, columnCount + 1).Address) Then
            Throw New NotSupportedException("The scrolling pane must start right after the frozen rows and columns.")
        End If
        mSheet.SheetView.Freeze(rowCount, columnCount)
    End Sub

    ''' <summary>The column with the zero-based number.</summary>
    Public ReadOnly Property Columns(columnNumber As Integer) As Column
        Get
            Return New Column(mSheet.Column(columnNumber + 1))
        End Get
    End Property
End Class

Public Class Column
    Private ReadOnly mColumn As IXLColumn

    Friend Sub New(column As IXLColumn)
        mColumn = column
    End Sub

    ''' <summary>Width in characters of the default font.</summary>
    Public Property Width As Double
        Get
            Return mColumn.Width
        End Get
        Set(value As Double)
            mColumn.Width = value
        End Set
    End Property
End Class

Namespace Styles

    ''' <summary>A cell style; its parts are applied to each cell added with it.</summary>
    Public Class Style
        Public Property CurrentFill As New Fill()
        Public Property CurrentFont As New Font()
        Public Property CurrentCellXf As New CellXf()
        Public Property CurrentNumberFormat As New NumberFormat()

        Friend Sub ApplyTo(target As IXLStyle)
            If CurrentFill IsNot Nothing Then CurrentFill.ApplyTo(target.Fill)
            If CurrentFont IsNot Nothing Then CurrentFont.ApplyTo(target.Font)
            If CurrentCellXf IsNot Nothing Then CurrentCellXf.ApplyTo(target.Alignment)
            If CurrentNumberFormat IsNot Nothing Then CurrentNumberFormat.ApplyTo(target.NumberFormat)
        End Sub

        ''' <summary>
        ''' A colour given as AARRGGBB or RRGGBB hex. The alpha byte, which spreadsheet programs
        ''' ignore, is written as opaque so that every reader shows the colour.
        ''' </summary>
        Friend Shared Function ToColor(hex As String) As XLColor
            Dim nHex As String = hex.Trim().TrimStart("#"c)
            If nHex.Length = 8 Then nHex = nHex.Substring(2)
            If nHex.Length <> 6 Then Throw New FormatException("Colour must be RRGGBB or AARRGGBB: " & hex)
            Return XLColor.FromHtml("#" & nHex)
        End Function
    End Class

    Public Class Fill
        Public Enum FillType
            fillColor
        End Enum

        Private mColor As String

        ''' <summary>Fills the cell with a solid colour (AARRGGBB hex).</summary>
        Public Sub SetColor(value As String, filledBy As FillType)
            mColor = value
        End Sub

        Friend Sub ApplyTo(target As IXLFill)
            If mColor Is Nothing Then Exit Sub
            target.PatternType = XLFillPatternValues.Solid
            target.BackgroundColor = Style.ToColor(mColor)
        End Sub
    End Class

    Public Class Font
        ''' <summary>Font colour as AARRGGBB hex; empty keeps the default colour.</summary>
        Public Property ColorValue As String = ""
        Public Property Bold As Boolean

        Friend Sub ApplyTo(target As IXLFont)
            If ColorValue <> "" Then target.FontColor = Style.ToColor(ColorValue)
            target.Bold = Bold
        End Sub
    End Class

    Public Class CellXf
        Public Enum HorizontalAlignValue
            none
            left
            right
        End Enum

        Public Property HorizontalAlign As HorizontalAlignValue = HorizontalAlignValue.none

        Friend Sub ApplyTo(target As IXLAlignment)
            Select Case HorizontalAlign
                Case HorizontalAlignValue.left : target.Horizontal = XLAlignmentHorizontalValues.Left
                Case HorizontalAlignValue.right : target.Horizontal = XLAlignmentHorizontalValues.Right
            End Select
        End Sub
    End Class

    Public Class NumberFormat
        Public Enum FormatNumber
            none
            custom
        End Enum

        Public Property Number As FormatNumber = FormatNumber.none
        ''' <summary>
        ''' The ID the caller picks for its format (164 or more). ClosedXML numbers custom formats
        ''' itself when it writes them, so only the code below reaches the file.
        ''' </summary>
        Public Property CustomFormatID As Integer
        Public Property CustomFormatCode As String = ""

        Friend Sub ApplyTo(target As IXLNumberFormat)
            If Number = FormatNumber.custom Then target.Format = CustomFormatCode
        End Sub
    End Class

End Namespace
