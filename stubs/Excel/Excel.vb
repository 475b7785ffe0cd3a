' Stand-in for Microsoft Excel's interop (Microsoft.Office.Interop.Excel and the one piece of
' Microsoft.Office.Core the editor uses). Excel is a host program that is not here; this file holds
' only the types and members the editor calls and hands the work on to ClosedXML: workbooks are
' opened, read, written and saved through it, and formulas are computed by its evaluator; the values
' of .xls, .xlt and .xlsb files are read through ExcelDataReader.
' CreateObject("Excel.Application") finds Application through its ProgId.
' There is no window: Hwnd is 0, and making the application visible writes each open workbook to
' %TEMP%\ExcelShown\<name>.xlsx, where a user would have seen it. The function names are English
' (LanguageID 1033); FormulaLocal takes the list and decimal separators of the current culture.

Imports System.Globalization
Imports System.IO
Imports ClosedXML.Excel

Namespace Microsoft.Office.Core

  Public Enum MsoAppLanguageID
    msoLanguageIDUI = 2
  End Enum

  Public Class LanguageSettings
    ''' <summary>The language of the stand-in: its function names are English.</summary>
    Default Public ReadOnly Property LanguageID(Id As MsoAppLanguageID) As Integer
      Get
        Return 1033
      End Get
    End Property
  End Class

End Namespace

Namespace Microsoft.Office.Interop.Excel

  Public Enum XlCalculation
    xlCalculationAutomatic = -4105
    xlCalculationManual = -4135
  End Enum

  Public Enum XlSheetVisibility
    xlSheetVisible = -1
    xlSheetHidden = 0
    xlSheetVeryHidden = 2
  End Enum

  Public Enum XlApplicationInternational
    xlDecimalSeparator = 3
    xlThousandsSeparator = 4
    xlListSeparator = 5
  End Enum

  <System.Runtime.InteropServices.ProgId("Excel.Application")>
  Public Class Application
    Private _visible As Boolean

    Public ReadOnly Property Workbooks As New Workbooks()
    Public Property DisplayAlerts As Boolean = True
    Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
    Public ReadOnly Property Version As String = "16.0"
    Public ReadOnly Property Name As String = "Microsoft Excel"
    Public ReadOnly Property Build As Integer = 0
    Public ReadOnly Property Hwnd As Integer = 0
    Public ReadOnly Property LanguageSettings As New Microsoft.Office.Core.LanguageSettings
    Public ReadOnly Property ActiveWorkbook As Workbook
      Get
        Return Workbooks.Active
      End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
      Get
        Return ActiveWorkbook?.ActiveSheet
      End Get
    End Property

    Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
      Get
        Return ActiveSheet.Cells(RowIndex, ColumnIndex)
      End Get
    End Property

    ''' <summary>Showing the application shows its workbooks: each is written to ShownFolder.</summary>
    Public Property Visible As Boolean
      Get
        Return _visible
      End Get
      Set(value As Boolean)
        _visible = value
        If value Then
          For Each wb As Workbook In Workbooks.List
            Directory.CreateDirectory(ShownFolder)
            wb.Book.SaveAs(Path.Combine(ShownFolder, Path.GetFileNameWithoutExtension(wb.Name) & ".xlsx"))
          Next
        End If
      End Set
    End Property

    Public Shared ReadOnly Property ShownFolder As String
      Get
        Return Path.Combine(Path.GetTempPath(), "ExcelShown")
      End Get
    End Property

    ''' <summary>The separators come from the regional settings, as Excel takes them from Windows.</summary>
    Public ReadOnly Property International(Index As XlApplicationInternational) As Object
      Get
        Dim c As CultureInfo = CultureInfo.CurrentCulture
        Select Case Index
          Case XlApplicationInternational.xlDecimalSeparator : Return c.NumberFormat.NumberDecimalSeparator
          Case XlApplicationInternational.xlThousandsSeparator : Return c.NumberFormat.NumberGroupSeparator
          Case XlApplicationInternational.xlListSeparator : Return c.TextInfo.ListSeparator
        End Select
        Throw New ArgumentException("International(" & Index.ToString() & ") is not in the stand-in.")
      End Get
    End Property

    ''' <summary>Closes every workbook without saving.</summary>
    Public Sub Quit()
      For Each wb As Workbook In Workbooks.List.ToArray()
        wb.Close(False)
      Next
    End Sub
  End Class

  Public Class Workbooks
    Friend ReadOnly List As New List(Of Workbook)

    Friend ReadOnly Property Active As Workbook
      Get
        Return If(List.Count = 0, Nothing, List(List.Count - 1))
      End Get
    End Property

    ''' <summary>A new workbook with one empty sheet.</summary>
    Public Function Add() As Workbook
      Dim book As New XLWorkbook()
      book.Worksheets.Add("Sheet1")
      Return Register(New Workbook(Me, book, "", "Book" & (List.Count + 1)))
    End Function

    ''' <summary>Opens .xlsx, .xlsm, .xltx and .xltm workbooks through ClosedXML, and the values of
    ''' .xls, .xlt and .xlsb ones through ExcelDataReader; the file itself is not held open.</summary>
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
      Dim full As String = Path.GetFullPath(Filename.Replace("\"c, Path.DirectorySeparatorChar))
      Dim data As New MemoryStream()
      Using fs As New FileStream(full, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        fs.CopyTo(data)
      End Using
      data.Position = 0
      Dim ext As String = Path.GetExtension(full).ToLowerInvariant()
      Dim book As XLWorkbook = If(ext = ".xls" OrElse ext = ".xlt" OrElse ext = ".xlsb", ReadValues(data), New XLWorkbook(data))
      Return Register(New Workbook(Me, book, full, Path.GetFileName(full)))
    End Function

    Private Shared Function ReadValues(data As Stream) As XLWorkbook
      Dim book As New XLWorkbook()
      Using reader As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(data)
        Do
          Dim ws As IXLWorksheet = book.Worksheets.Add(reader.Name)
          If reader.VisibleState = "hidden" Then ws.Visibility = XLWorksheetVisibility.Hidden
          If reader.VisibleState = "veryhidden" Then ws.Visibility = XLWorksheetVisibility.VeryHidden
          Dim r As Integer = 0
          While reader.Read()
            r += 1
            For c As Integer = 0 To reader.FieldCount - 1
              Dim v As Object = reader.GetValue(c)
              If v IsNot Nothing Then ws.Cell(r, c + 1).Value = XLCellValue.FromObject(v)
            Next
          End While
        Loop While reader.NextResult()
      End Using
      Return book
    End Function

    Private Function Register(wb As Workbook) As Workbook
      List.Add(wb)
      Return wb
    End Function
  End Class

  Public Class Workbook
    Friend ReadOnly Book As XLWorkbook
    Friend ReadOnly Owner As Workbooks
    Private ReadOnly FullName As String
    Private _active As Worksheet

    Friend Sub New(owner As Workbooks, book As XLWorkbook, fullName As String, name As String)
      Me.Owner = owner
      Me.Book = book
      Me.FullName = fullName
      Me.Name = name
      Sheets = New Sheets(Me)
      Dim first As IXLWorksheet = book.Worksheets.FirstOrDefault(Function(w) w.TabActive)
      If first Is Nothing Then first = book.Worksheets.First()
      _active = Sheets.Wrap(first)
    End Sub

    Friend ReadOnly Property Name As String
    Public ReadOnly Property Sheets As Sheets
    Public ReadOnly Property Worksheets As Sheets
      Get
        Return Sheets
      End Get
    End Property
    Public Property Saved As Boolean = True

    Public Property ActiveSheet As Worksheet
      Get
        Return _active
      End Get
      Friend Set(value As Worksheet)
        _active = value
        value.Sheet.SetTabActive()
      End Set
    End Property

    ''' <summary>Closes the workbook; SaveChanges True writes it to its file first.</summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
      If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Book.SaveAs(FullName)
      Owner.List.Remove(Me)
      Book.Dispose()
    End Sub
  End Class

  Public Class Sheets
    Private ReadOnly Parent As Workbook
    Private ReadOnly Wrapped As New Dictionary(Of IXLWorksheet, Worksheet)

    Friend Sub New(parent As Workbook)
      Me.Parent = parent
    End Sub

    Friend Function Wrap(ws As IXLWorksheet) As Worksheet
      If Not Wrapped.ContainsKey(ws) Then Wrapped(ws) = New Worksheet(Parent, ws)
      Return Wrapped(ws)
    End Function

    Public ReadOnly Property Count As Integer
      Get
        Return Parent.Book.Worksheets.Count
      End Get
    End Property

    ''' <summary>A sheet by its 1-based position or by its name (case ignored).</summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
      Get
        If TypeOf Index Is String Then
          Dim ws As IXLWorksheet = Nothing
          If Not Parent.Book.Worksheets.TryGetWorksheet(CStr(Index), ws) Then Throw New ArgumentException("No sheet " & CStr(Index))
          Return Wrap(ws)
        End If
        Return Wrap(Parent.Book.Worksheet(CInt(Index)))
      End Get
    End Property
  End Class

  Public Class Worksheet
    Friend ReadOnly Parent As Workbook
    Friend ReadOnly Sheet As IXLWorksheet

    Friend Sub New(parent As Workbook, sheet As IXLWorksheet)
      Me.Parent = parent
      Me.Sheet = sheet
    End Sub

    Public ReadOnly Property Name As String
      Get
        Return Sheet.Name
      End Get
    End Property

    Public Property Visible As XlSheetVisibility
      Get
        Select Case Sheet.Visibility
          Case XLWorksheetVisibility.Hidden : Return XlSheetVisibility.xlSheetHidden
          Case XLWorksheetVisibility.VeryHidden : Return XlSheetVisibility.xlSheetVeryHidden
        End Select
        Return XlSheetVisibility.xlSheetVisible
      End Get
      Set(value As XlSheetVisibility)
        Select Case value
          Case XlSheetVisibility.xlSheetHidden : Sheet.Visibility = XLWorksheetVisibility.Hidden
          Case XlSheetVisibility.xlSheetVeryHidden : Sheet.Visibility = XLWorksheetVisibility.VeryHidden
          Case Else : Sheet.Visibility = XLWorksheetVisibility.Visible
        End Select
      End Set
    End Property

    Public Sub Activate()
      Parent.ActiveSheet = Me
    End Sub

    ''' <summary>Copies the sheet into the workbook of Before, in front of that sheet; a name that
    ''' is taken there gets " (2)", " (3)", ... as in Excel.</summary>
    Public Sub Copy(Before As Worksheet)
      Dim book As XLWorkbook = Before.Parent.Book
      Dim newName As String = Sheet.Name
      Dim n As Integer = 1
      While book.Worksheets.Contains(newName)
        n += 1
        newName = Sheet.Name & " (" & n & ")"
      End While
      Sheet.CopyTo(book, newName, Before.Sheet.Position)
      Before.Parent.Saved = False
    End Sub

    ''' <summary>From the first to the last cell with contents; A1 on an empty sheet.</summary>
    Public ReadOnly Property UsedRange As Range
      Get
        Dim used As IXLRange = Sheet.RangeUsed()
        If used Is Nothing Then Return New Range(Me, 1, 1, 1, 1)
        Return New Range(Me, used.RangeAddress.FirstAddress.RowNumber, used.RangeAddress.FirstAddress.ColumnNumber,
                         used.RangeAddress.LastAddress.RowNumber, used.RangeAddress.LastAddress.ColumnNumber)
      End Get
    End Property

    Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
      Get
        Dim all As New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
        If RowIndex Is Nothing Then Return all
        Return all.Cell(CInt(RowIndex), CInt(ColumnIndex))
      End Get
    End Property

    ''' <summary>Range("A1") or Range("A1:C3").</summary>
    Public ReadOnly Property Range(Cell1 As Object) As Range
      Get
        Dim address As IXLRangeAddress = Sheet.Range(CStr(Cell1)).RangeAddress
        Return New Range(Me, address.FirstAddress.RowNumber, address.FirstAddress.ColumnNumber,
                         address.LastAddress.RowNumber, address.LastAddress.ColumnNumber)
      End Get
    End Property
  End Class

  ''' <summary>A box of cells on a sheet. Rows and Columns give the same box counted by rows or by
  ''' columns, or with an index the one row or column.</summary>
  Public Class Range
    Private Enum Counting
      Cells
      Rows
      Columns
    End Enum

    Private ReadOnly Sheet As Worksheet
    Friend ReadOnly R1, C1, R2, C2 As Integer
    Private ReadOnly CountBy As Counting

    Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
      Me.New(sheet, r1, c1, r2, c2, Counting.Cells)
    End Sub

    Private Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, countBy As Counting)
      Me.Sheet = sheet
      Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
      Me.CountBy = countBy
    End Sub

    Friend Function Cell(row As Integer, column As Integer) As Range
      Return New Range(Sheet, R1 + row - 1, C1 + column - 1, R1 + row - 1, C1 + column - 1)
    End Function

    Public ReadOnly Property Row As Integer
      Get
        Return R1
      End Get
    End Property

    Public ReadOnly Property Column As Integer
      Get
        Return C1
      End Get
    End Property

    Public ReadOnly Property Rows(Optional RowIndex As Object = Nothing) As Range
      Get
        If RowIndex Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, Counting.Rows)
        Dim r As Integer = R1 + CInt(RowIndex) - 1
        Return New Range(Sheet, r, C1, r, C2)
      End Get
    End Property

    Public ReadOnly Property Columns(Optional ColumnIndex As Object = Nothing) As Range
      Get
        If ColumnIndex Is Nothing Then Return New Range(Sheet, R1, C1, R2, C2, Counting.Columns)
        Dim c As Integer = C1 + CInt(ColumnIndex) - 1
        Return New Range(Sheet, R1, c, R2, c)
      End Get
    End Property

    Public ReadOnly Property Count As Integer
      Get
        Select Case CountBy
          Case Counting.Rows : Return R2 - R1 + 1
          Case Counting.Columns : Return C2 - C1 + 1
        End Select
        Return (R2 - R1 + 1) * (C2 - C1 + 1)
      End Get
    End Property

    ''' <summary>One cell's value, or a 1-based (row, column) array for several; dates come as Date.</summary>
    Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
      Get
        Return Read(False)
      End Get
      Set(v As Object)
        Write(v)
      End Set
    End Property

    ''' <summary>As Value, but dates come as serial numbers.</summary>
    Public Property Value2 As Object
      Get
        Return Read(True)
      End Get
      Set(v As Object)
        Write(v)
      End Set
    End Property

    ''' <summary>A formula in English syntax ("," between arguments, "." in numbers), checked at
    ''' once and refused when it can't be parsed, as Excel refuses it; text without "=" is a value.</summary>
    Public WriteOnly Property Formula As String
      Set(v As String)
        If v Is Nothing OrElse Not v.StartsWith("=") OrElse v.Length = 1 Then
          Write(v)
          Return
        End If
        Try
          Sheet.Sheet.Evaluate(v.Substring(1), First().Address.ToStringRelative())
        Catch ex As Exception
          Throw New ArgumentException("The formula can't be read: " & v, ex)
        End Try
        For Each c As IXLCell In AllCells()
          c.FormulaA1 = v.Substring(1)
        Next
        Sheet.Parent.Saved = False
      End Set
    End Property

    ''' <summary>A formula with the list and decimal separators of the current culture.</summary>
    Public WriteOnly Property FormulaLocal As String
      Set(v As String)
        Dim i As CultureInfo = CultureInfo.CurrentCulture
        Formula = ToEnglish(v, i.TextInfo.ListSeparator, i.NumberFormat.NumberDecimalSeparator)
      End Set
    End Property

    ''' <summary>Clears contents and formats.</summary>
    Public Sub Clear()
      For Each c As IXLCell In AllCells()
        c.Clear(XLClearOptions.All)
      Next
      Sheet.Parent.Saved = False
    End Sub

    Private Function AllCells() As IEnumerable(Of IXLCell)
      Return Sheet.Sheet.Range(R1, C1, R2, C2).Cells(False)
    End Function

    Private Function First() As IXLCell
      Return Sheet.Sheet.Cell(R1, C1)
    End Function

    Private Function Read(serialDates As Boolean) As Object
      If R1 = R2 AndAlso C1 = C2 Then Return ToObject(First(), serialDates)
      Dim values As Array = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
      For r As Integer = R1 To R2
        For c As Integer = C1 To C2
          values.SetValue(ToObject(Sheet.Sheet.Cell(r, c), serialDates), r - R1 + 1, c - C1 + 1)
        Next
      Next
      Return values
    End Function

    ''' <summary>What Excel hands out: Double, String, Boolean, Date, Nothing for a blank cell, and
    ''' for an error the Integer code of CVErr (e.g. -2146826281 for #DIV/0!).</summary>
    Private Shared Function ToObject(cell As IXLCell, serialDates As Boolean) As Object
      Dim v As XLCellValue = cell.Value
      Select Case v.Type
        Case XLDataType.Blank : Return Nothing
        Case XLDataType.Boolean : Return v.GetBoolean()
        Case XLDataType.Number : Return v.GetNumber()
        Case XLDataType.Text : Return v.GetText()
        Case XLDataType.DateTime : Return If(serialDates, CObj(v.GetDateTime().ToOADate()), v.GetDateTime())
        Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
      End Select
      Dim code As Integer
      Select Case v.GetError()
        Case XLError.NullValue : code = 2000
        Case XLError.DivisionByZero : code = 2007
        Case XLError.IncompatibleValue : code = 2015
        Case XLError.CellReference : code = 2023
        Case XLError.NameNotRecognized : code = 2029
        Case XLError.NumberInvalid : code = 2036
        Case Else : code = 2042
      End Select
      Return -2146828288 + code
    End Function

    ''' <summary>Text starting with "=" becomes a formula, as in Excel; Nothing empties the cells.</summary>
    Private Sub Write(v As Object)
      If TypeOf v Is String AndAlso CStr(v).StartsWith("=") AndAlso CStr(v).Length > 1 Then
        Formula = CStr(v)
        Return
      End If
      For Each c As IXLCell In AllCells()
        If v Is Nothing Then c.Clear(XLClearOptions.Contents) Else c.Value = XLCellValue.FromObject(v)
      Next
      Sheet.Parent.Saved = False
    End Sub

    ''' <summary>Turns the local list and decimal separators outside quoted text into "," and "."
    ''' in one pass, so that "1,5;2" becomes "1.5,2".</summary>
    Private Shared Function ToEnglish(formula As String, listFrom As String, decimalFrom As String) As String
      If listFrom = "," AndAlso decimalFrom = "." Then Return formula
      Dim sb As New System.Text.StringBuilder()
      Dim quoted As Boolean = False
      Dim i As Integer = 0
      While i < formula.Length
        If formula(i) = """"c Then quoted = Not quoted
        If Not quoted AndAlso String.CompareOrdinal(formula, i, listFrom, 0, listFrom.Length) = 0 Then
          sb.Append(",") : i += listFrom.Length
        ElseIf Not quoted AndAlso String.CompareOrdinal(formula, i, decimalFrom, 0, decimalFrom.Length) = 0 Then
          sb.Append(".") : i += decimalFrom.Length
        Else
          sb.Append(formula(i)) : i += 1
        End If
      End While
      Return sb.ToString()
    End Function
  End Class

End Namespace
