' Uses an Excel instance created through COM as a formula evaluator. ExcelStart creates the
' application with one new workbook and keeps the application, workbook and active sheet in module
' fields. ZelleRechnen writes a formula into cell A1 of that sheet and converts the result, and
' ExcelEnde closes the workbook, quits Excel and kills its process. ZelleRechnen, ExlTrenner and
' ExlFunction rely on ExcelStart having filled those fields first. ExlFunction and ExlSprache
' build formula text that matches the separators and language the running Excel reports.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Runtime.InteropServices.Marshal

' ReSharper disable once CheckNamespace
Module Module_ExcelFormel

  ''' <summary>
  ''' Win32 call whose ByRef argument receives the id of the process owning the window, which
  ''' killExcelInstanceById uses to end Excel.
  ''' </summary>
  Declare Function GetWindowThreadProcessId Lib "user32" _
     (ByVal hWnd As Integer, ByRef lpdwProcessId As IntPtr) As IntPtr

  ''' <summary>
  ''' Shared by every routine below; set only by ExcelStart and cleared by ExcelEnde.
  ''' </summary>
  Private ExlApp As Microsoft.Office.Interop.Excel.Application = Nothing
  Private ExlWbk As Microsoft.Office.Interop.Excel.Workbook = Nothing
  Private ExlWsh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
  ''' <summary>
  ''' Returns True only when the application, workbook and active sheet were all obtained; any
  ''' exception yields False. Alerts are switched off so closing and formula entry raise no dialogs.
  ''' </summary>
  Public Function ExcelStart() As Boolean
    Dim nRc As Boolean
    Try
      ExlApp = TryCast(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
      ExlWbk = ExlApp.Workbooks.Add()
      ExlWsh = TryCast(ExlWbk.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
      If ExlApp Is Nothing Or ExlWbk Is Nothing Or ExlWsh Is Nothing Then
        nRc = False
      Else
        ExlApp.DisplayAlerts = False
        nRc = True
      End If
    Catch ex As Exception
      nRc = False
    End Try
    Return nRc
  End Function

  ''' <summary>
  ''' Errors are skipped so each release step still runs when an earlier one fails. Marking the
  ''' workbook saved and closing with False discards it without a prompt.
  ''' </summary>
  Public Sub ExcelEnde()

    On Error Resume Next

    If Not (ExlWsh Is Nothing) Then
      ExlWsh = Nothing
    End If

    If Not (ExlWbk Is Nothing) Then
      ExlWbk.Saved = True
      ExlWbk.Close(False)
      ExlWbk = Nothing
    End If


    If Not (ExlApp Is Nothing) Then
      ExlApp.Quit()
      ' After Quit, the process behind the application window is ended by its process id.
      killExcelInstanceById(ExlApp.Hwnd)
      ExlApp = Nothing
    End If

  End Sub

  Private Sub killExcelInstanceById(ByVal ExlAppHwnd As Integer)

    On Error Resume Next

    Dim ThreadID As IntPtr

    ' ThreadID receives the process id, not the thread id; the function's return value is ignored.
    GetWindowThreadProcessId(ExlAppHwnd, ThreadID)
    Dim p As Process = Process.GetProcessById(ThreadID.ToInt32())
    p.Kill()
  End Sub

  ''' <summary>
  ''' Returns Nothing when Excel isn't started, a label string for error cells, the DoNotEditCell
  ''' markers unchanged, or the result typed by nTyp. Double and Decimal give a Double, Integer
  ''' gives a CInt value, and anything else gives a string. A1 is cleared first so no earlier result
  ''' carries over.
  ''' </summary>
  Public Function ZelleRechnen(nFormel As String, nTyp As String) As Object

    Dim nRc As Object = Nothing

    On Error Resume Next

    If ExlApp Is Nothing Or ExlWbk Is Nothing Or ExlWsh Is Nothing Then
      Return nRc
    End If

    ExlWsh.Range("A1").Clear()

    ' When a formula language is set, the formula is entered in local syntax; otherwise in English
    ' syntax with comma separators, matching ExlFunction.
    If ExcelFormelSprache <> "" Then
      ExlWsh.Range("A1").FormulaLocal = "=" & nFormel
    Else
      ExlWsh.Range("A1").Formula = "=" & nFormel
    End If

    If ExlWsh.Range("A1").Value2 Is Nothing Then
      nRc = "Error Unknown"
    Else
      ' Each known error code maps to its label; any unmatched code gives Error Unknown.
      If ZelleHatFehler(ExlWsh.Range("A1").Value2) Then
        If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826281 Then
          nRc = "Error Div0"
        Else
          If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826246 Then
            nRc = "Error NA"
          Else
            If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826259 Then
              nRc = "Error Name"
            Else
              If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826288 Then
                nRc = "Error Null"
              Else
                If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826252 Then
                  nRc = "Error Num"
                Else
                  If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826265 Then
                    nRc = "Error Ref"
                  Else
                    If DirectCast(ExlWsh.Range("A1").Value2, Integer) = -2146826273 Then
                      nRc = "Error Value"
                    Else
                      nRc = "Error Unknown"
                    End If
                  End If
                End If
              End If
            End If
          End If
        End If
      Else
        If CStr(ExlWsh.Range("A1").Value2) = "#DoNotEditCell#" Then
          nRc = "#DoNotEditCell#"
        Else
          If CStr(ExlWsh.Range("A1").Value2) = UCase("DoNotEditCell") Then
            nRc = UCase("DoNotEditCell")
          Else
            ' The comparison ignores case, so "double" also matches.
            If LCase(nTyp) = LCase("Double") OrElse LCase(nTyp) = LCase("Decimal") Then
              If Not IsNumeric(ExlWsh.Range("A1").Value2) Then
                nRc = "Error Double"
              Else
                nRc = CDbl(ExlWsh.Range("A1").Value2)
              End If
            Else
              If LCase(nTyp) = LCase("Integer") Then
                If Not IsNumeric(ExlWsh.Range("A1").Value2) Then
                  nRc = "Error Integer"
                Else
                  ' CInt rounds half to even, so the formula 5/2 gives 2 and 7/2 gives 4.
                  nRc = CInt(ExlWsh.Range("A1").Value2)
                End If
              Else
                nRc = CStr(ExlWsh.Range("A1").Value2)
              End If
            End If
          End If
        End If
      End If
    End If


    Return nRc

  End Function

  ''' <summary>
  ''' Error cells come back through Value2 as Integer, while numeric results arrive as Double, so an
  ''' Integer type marks an error.
  ''' </summary>
  Private Function ZelleHatFehler(obj As Object) As Boolean
    On Error Resume Next
    Return TypeOf obj Is Integer
  End Function

  Public Function ExlTrenner(nTyp As Microsoft.Office.Interop.Excel.XlApplicationInternational) As String

    On Error Resume Next

    ExlTrenner = ExlApp.International(nTyp).ToString
  End Function

  ''' <summary>
  ''' Reads entry nr from section MsExcel of the file named MsExcel. plus the UI language id in the
  ''' application folder, falls back to nDefault, and fills the separator placeholders.
  ''' </summary>
  Public Function ExlFunction(nLanguageIDUI As String, nr As Integer, nDefault As String) As String
    '                                           ! ,-Ersetzen- !
    '                           DirectRead.ini  %xlListSeparator%                %xlDecimalSeparator%
    'Excel 2016 DEU 3079        SUMMEWENN(r%xlListSeparator%k%xlListSeparator%s)      SUMMEWENN(r%xlListSeparator%k%xlListSeparator%s)
    'Excel 2016 USA 1033        SUMIF(r%xlListSeparator%k%xlListSeparator%s)          SUMIF(r,k,s)

    On Error Resume Next

    If ExcelFormelSprache = "" Then
      ' English syntax always uses a comma as the list separator, whatever the locale.
      ExlFunction = INIunicodeDirect.DirectRead(Folder_Application & "\MsExcel." & nLanguageIDUI, "MsExcel", CStr(nr), nDefault, 1024).Replace("%xlListSeparator%", ",").Replace("%xlDecimalSeparator%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator)).Replace("%xlThousandsSeparator%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlThousandsSeparator))
    Else
      ExlFunction = INIunicodeDirect.DirectRead(Folder_Application & "\MsExcel." & nLanguageIDUI, "MsExcel", CStr(nr), nDefault, 1024).Replace("%xlListSeparator%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlListSeparator)).Replace("%xlDecimalSeparator%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator)).Replace("%xlThousandsSeparator%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlThousandsSeparator))
    End If
  End Function
  Public Function ExlSprache() As String

    On Error Resume Next

    ExlSprache = ""
    ' If this read fails, the error is skipped and the string stays empty, so 1031 is returned.
    ExlSprache = ExlApp.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI).ToString
    If ExlSprache = "" Then ExlSprache = "1031"
  End Function
End Module
