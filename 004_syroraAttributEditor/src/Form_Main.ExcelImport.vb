' Imports the active sheet of a user-chosen Excel workbook into the grid DatagridViewAuswertung,
' updating existing rows and never adding new ones. The mouse-down handler checks the licence,
' then ExcelImportNachLizenz starts Excel over COM, reads the used range into an in-memory array,
' finds a key column and the data columns whose headers match visible, editable grid columns, and
' writes each changed cell into the grid rows that the key resolves to. When the sheet has an
' update column, the matched rows' "a1" values are written back into that column and Excel is left
' open and visible. Otherwise Excel is shut down as soon as the array has been read. FormSperren
' locks the form at the start of the import, and each exit path after that calls FormFrei.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports EvteRio.Windows.iGridLib
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Win32.SafeHandles
Imports Microsoft.Office.Core
Imports System.Resources

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the LGserver, LGlocal and BIMatLG licence types reach the import; any other value of
    ''' Licence shows message 141 and returns.
    ''' </summary>
    Private Sub But_Excel_imp_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_Excel_imp.MouseDown
        'Excel-import / -eX 
        On Error Resume Next

        Fokus.Focus()

        Select Case Licence
            Case LicType_Basic.LGserver
            Case LicType_Basic.LGlocal
            Case LicType_Basic.BIMatLG
            Case Else
                MsgBox(SprachInfo(141, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
        End Select
        ExcelImportNachLizenz()
    End Sub

    ''' <summary>
    ''' The Excel import past the licence gate of But_Excel_imp_MouseDown.
    ''' </summary>
    Private Sub ExcelImportNachLizenz()
        ' With this in effect, a failing statement is skipped and the next one runs, so missing
        ' Excel objects are caught by the explicit Nothing checks further down rather than by
        ' exceptions.
        On Error Resume Next

        ' The last-used import folder from the user ini is applied only if it still exists on
        ' disk; otherwise the dialog keeps its default folder.
        If System.IO.Directory.Exists(Ini_USER.WertLesen("Settings", "ExcelImportPath", "", 1024)) Then
            BrowseExcel.InitialDirectory = Ini_USER.WertLesen("Settings", "ExcelImportPath", "", 1024)
        End If
        BrowseExcel.Title = SprachInfo(80, "", "", "", "", "", "", "")
        BrowseExcel.Filter = SprachInfo(143, "", "", "", "", "", "", "") & " (*.xls,*.xlsx)|*.xls;*.xlsx"
        If BrowseExcel.ShowDialog = DialogResult.OK Then
            ' Locks the form and shows message 144 while the import runs; FormFrei releases it on
            ' every path after this point.
            FormSperren(SprachInfo(144, "", "", "", "", "", "", ""), But_Excel_imp, True, False)
            ' Remembers the chosen folder so the next import opens there.
            Ini_USER.WertSchreiben("Settings", "ExcelImportPath", Path.GetDirectoryName(BrowseExcel.FileName))
            ' CreateObject starts a separate Excel instance, and TryCast yields Nothing if it is
            ' not an Excel application; the version is read only when an instance exists.
            Dim MyXL As Microsoft.Office.Interop.Excel.Application = TryCast(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
            Dim Version As String = ""
            If Not MyXL Is Nothing Then
                Version = MyXL.Version
            End If
            MyXL.DisplayAlerts = False
            ' The third argument opens the workbook read-only, so the file on disk is not changed;
            ' any values written into the update column stay in the open instance.
            Dim myBook As Microsoft.Office.Interop.Excel.Workbook = MyXL.Workbooks.Open(BrowseExcel.FileName, , True)
            Info.Text = SprachInfo(145, "", "", "", "", "", "", "")
            Dim myWorksheet As Microsoft.Office.Interop.Excel.Worksheet = TryCast(myBook.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
            Dim SheetName As String = myWorksheet.Name
            Info.Text = SprachInfo(146, "", "", "", "", "", "", "")
            Dim myUsed As Microsoft.Office.Interop.Excel.Range = myWorksheet.UsedRange
            Dim UsedR As String = SprachInfo(147, "", "", "", "", "", "", "")
            If myWorksheet Is Nothing Then UsedR = SprachInfo(148, "", "", "", "", "", "", "")

            Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ..."
            ' Value() returns a 1-based two-dimensional array indexed (row, column) that is a copy
            ' of the cells, so every later read uses this snapshot and Excel can be closed before
            ' the rows are processed.
            Dim Data As System.Array = TryCast(myWorksheet.UsedRange.Value(), System.Array)

            Dim Dat_R As String = SprachInfo(147, "", "", "", "", "", "", "")
            If Data Is Nothing Then Dat_R = SprachInfo(148, "", "", "", "", "", "", "")
            Dim Hin As String = SprachInfo(150, "", "", "", "", "", "", "")
            ' Hin records whether cell A1 has non-blank content, and it is shown in the diagnostic
            ' message when the sheet cannot be read.
            Dim SingleCel As Microsoft.Office.Interop.Excel.Range = myWorksheet.Cells(1, 1)
            If Not IsNothing(SingleCel.Value2) Then
                If SingleCel.Value2.ToString.Trim <> "" Then
                    Hin = SprachInfo(151, "", "", "", "", "", "", "")
                End If
            End If
            Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ..."
            ' If Excel, the workbook, the sheet, its used range or the array is missing, or Hin
            ' equals the literal "leer", Excel is closed and its process ended. Message 94 then
            ' reports the version, file name, sheet name and the two availability texts.
            If MyXL Is Nothing OrElse myBook Is Nothing OrElse myWorksheet Is Nothing OrElse myUsed Is Nothing OrElse Data Is Nothing OrElse Hin = "leer" Then
                MyXL.DisplayAlerts = True
                myBook.Saved = True
                myBook.Close()
                MyXL.Quit()

                ' After Quit, KillExcelInstanceById is called with the same instance to end its
                ' process, so no hidden Excel stays running.
                _ExcelXML.KillExcelInstanceById(MyXL)
                MyXL = Nothing
                FormFrei()
                MsgBox(SprachInfo(94, "", Version, IO.Path.GetFileName(BrowseExcel.FileName), SheetName, UsedR, Dat_R, Hin), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If
            ' The upper bounds give the sheet size: a used range A1:D10 gives RowCnt 10 and ColCnt
            ' 4.
            Dim RowCnt As Integer = UBound(Data, 1)
            Dim ColCnt As Integer = UBound(Data, 2)
            ' ACols and DViewCol are parallel lists. Entry 0 is the key column, with 0 as a
            ' placeholder grid index. Each later entry pairs an Excel column with the grid column
            ' it feeds.
            Dim ACols As ArrayList = New ArrayList()
            Dim DViewCol As ArrayList = New ArrayList()
            Dim cName As String = ""
            'a1-Column
            Info.Text = SprachInfo(152, "", "", "", "", "", "", "")
            ' First choice for the key column is a header equal, ignoring case, to
            ' AllplKey_Allright_Bauteil_ID. cName stays that value, which later selects matching
            ' by grid row key.
            cName = AllplKey_Allright_Bauteil_ID
            For ci = 1 To ColCnt
                If Not Data(1, ci) Is Nothing Then
                    If LCase(Data(1, ci).ToString) = LCase(cName) Then
                        ACols.Add(ci)
                        DViewCol.Add(0)
                        Exit For
                    End If
                End If
            Next
            If ACols.Count = 0 Then
                cName = AllplKey_Allright_Bauteil_ID
                For ci = 1 To ColCnt
                    If Not Data(1, ci) Is Nothing Then
                        If LCase(Data(1, ci).ToString) = LCase(cName) Then
                            cName = AllplKey_Allright_Bauteil_ID
                            ACols.Add(ci)
                            DViewCol.Add(0)
                            Exit For
                        End If
                    End If
                Next
            End If
            'ID-Column 
            If ACols.Count = 0 Then
                ' A plain "ID" header is used the same way as the key column: cName is set to
                ' AllplKey_Allright_Bauteil_ID, so its values must have the key format.
                cName = "ID"
                For ci = 1 To ColCnt
                    If Not Data(1, ci) Is Nothing Then
                        If LCase(Data(1, ci).ToString) = LCase(cName) Then
                            cName = AllplKey_Allright_Bauteil_ID
                            ACols.Add(ci)
                            DViewCol.Add(0)
                            Exit For
                        End If
                    End If
                Next
            End If
            'ID-_ID column 
            If ACols.Count = 0 Then
                ' A header ending in "_ID" is cut before that suffix and compared with the grid
                ' header texts. "Material_ID" is compared as "material", and a match makes that
                ' grid column's Name the cName, so rows are resolved through GridrowAttrib instead
                ' of by key.
                cName = "ID"
                For ci = 1 To ColCnt
                    If Not Data(1, ci) Is Nothing Then
                        If Strings.Right(LCase(Data(1, ci).ToString), Len("_" & cName)) = LCase("_" & cName) Then
                            Dim Cha As String = Data(1, ci).ToString
                            Cha = Strings.Left(Cha, Len(Cha) - Len("_" & cName))
                            For cz = 0 To DatagridViewAuswertung.ColumnCount - 1
                                If LCase(DatagridViewAuswertung.Columns(cz).HeaderText) = LCase(Cha) Then
                                    cName = DatagridViewAuswertung.Columns(cz).Name
                                    ACols.Add(ci)
                                    DViewCol.Add(0)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            ' Without any key column the import cannot locate rows, so Excel is closed step by
            ' step (each step updates Info) and message 95 names the file and sheet.
            If ACols.Count = 0 Then
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ."
                MyXL.DisplayAlerts = True
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... .."
                myBook.Saved = True
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ..."
                myBook.Close(SaveChanges:=False)
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... ."
                MyXL.Quit()
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... .."
                _ExcelXML.KillExcelInstanceById(MyXL)
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... ..."
                MyXL = Nothing
                FormFrei()
                MsgBox(SprachInfo(95, "", IO.Path.GetFileName(BrowseExcel.FileName), SheetName, "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If
            ' cUpdate holds the Excel column whose header matches one of three localized update
            ' texts, or -1 if there is none.
            Dim cUpdate As Integer = -1
            'bearbeiten column
            For ci = 1 To ColCnt
                If Not Data(1, ci) Is Nothing Then
                    If LCase(Data(1, ci).ToString) = LCase(SprachInfo("ExcelImport_Allright_Bauteil_Update", "", "", "", "", "", "", "")) OrElse
                        LCase(Data(1, ci).ToString) = LCase(SprachInfo("ExcelImport_Allplan_Bauteil_Update", "", "", "", "", "", "", "")) OrElse
                        LCase(Data(1, ci).ToString) = LCase(SprachInfo("ExcelImport_ID_Update", "", "", "", "", "", "", "")) Then
                        cUpdate = ci
                        Exit For
                    End If
                End If
            Next
            ' Without an update column nothing is written back, so Excel is closed here and the
            ' import continues from the array alone; the form stays locked.
            If cUpdate = -1 Then
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ."
                MyXL.DisplayAlerts = True
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... .."
                myBook.Saved = True
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ..."
                myBook.Close(SaveChanges:=False)
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... ."
                MyXL.Quit()
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... .."
                _ExcelXML.KillExcelInstanceById(MyXL)
                Info.Text = SprachInfo(149, "", "", "", "", "", "", "") & " ... ... ..."
                MyXL = Nothing
            End If

            ' Each Excel column is paired with the first grid column whose header text matches its
            ' trimmed header, ignoring case. Columns whose names start with "a", the two layer
            ' columns, locked or reference columns and hidden columns can never receive imported
            ' values.
            For ci = 1 To ColCnt
                For cz = 0 To DatagridViewAuswertung.ColumnCount - 1
                    If Strings.Left(DatagridViewAuswertung.Columns(cz).Name, 1) = "a" Then Continue For
                    If DatagridViewAuswertung.Columns(cz).Name = ColLayerShort OrElse DatagridViewAuswertung.Columns(cz).Name = ColLayerName Then Continue For
                    ' The three pipe-separated lists are joined and the column name is searched as
                    ' "|name|" without regard to case, so only whole entries match.
                    If InStr("|" & LockedSpecial & LockedCol & RefCol & "|", "|" & DatagridViewAuswertung.Columns(cz).Name & "|", CompareMethod.Text) > 0 Then Continue For
                    If DatagridViewAuswertung.Columns(cz).Visible = False Then Continue For
                    If Not Data(1, ci) Is Nothing Then
                        If Trim(LCase(Data(1, ci).ToString)) = LCase(DatagridViewAuswertung.Columns(cz).HeaderText) Then
                            ACols.Add(ci)
                            DViewCol.Add(cz)
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Only the key column was found, so there is nothing to import: Excel is closed if it
            ' is still open (it is already closed when there is no update column), and message 96
            ' is shown.
            If ACols.Count = 1 Then
                If cUpdate > -1 Then
                    MyXL.DisplayAlerts = True
                    myBook.Saved = True
                    myBook.Close(SaveChanges:=False)
                    MyXL.Quit()
                    _ExcelXML.KillExcelInstanceById(MyXL)
                    MyXL = Nothing
                End If
                FormFrei()
                MsgBox(SprachInfo(96, "", IO.Path.GetFileName(BrowseExcel.FileName), SheetName, "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Exit Sub
            End If
            ' For App_Version below 2022, delimiter collects the grid column indices whose header
            ' is in Allpl_AttributeName with Allpl_Checkbox set. Columns 3 and 7 give ",3,7,", and
            ' these columns later accept only 0 or 1.
            Dim delimiter As String = ","
            If CInt(App_Version) < 2022 Then
                For ci = 0 To DatagridViewAuswertung.Columns.Count - 1
                    Dim cz As Integer = Array.IndexOf(Allpl_AttributeName, DatagridViewAuswertung.Columns(ci).HeaderText)
                    If cz > -1 Then
                        If Allpl_Checkbox(cz) = True Then
                            delimiter &= ci.ToString & ","
                        End If
                    End If
                Next
            End If
            Dim gridRow As Integer = -1
            Dim AttIDs As String = ""
            Dim count As Integer = 0
            Dim time As DateTime = DateTime.Now
            ' aIDs holds every key already handled, each followed by Chr(0), so that a repeated
            ' key can be found with one InStr.
            Dim aIDs As String = Chr(0)
            DatagridViewAuswertung.SuspendLayout()
            ' Row 1 holds the headers, so data starts at row 2.
            For ri = 2 To RowCnt '1-> Kopfleiste
                gridRow = -1
                AttIDs = ""
                ' The progress bar width is a share of its background: at row 50 of 200 it is a
                ' quarter of InfoProgressHG's width.
                Me.InfoProgress.Width = InfoProgressHG.Width * (CDbl(ri) / CDbl(RowCnt))
                Me.InfoProgress.Refresh()
                Dim dCell As Object = Data(ri, CInt(ACols(0)))
                If dCell Is Nothing Then
                    gridRow = -1
                Else
                    ' A key already seen, compared without regard to case, skips the whole row, so
                    ' only the first occurrence of a key is imported. Padding with Chr(0) on both
                    ' sides stops a key matching part of a longer one.
                    If InStr(Chr(0) & aIDs & Chr(0), Chr(0) & dCell.ToString & Chr(0), CompareMethod.Text) > 0 Then
                        System.Diagnostics.Debug.Print(dCell.ToString)
                        Continue For
                    End If
                    ' In attribute mode every value is recorded as seen, and GridrowAttrib gets
                    ' the cell value as its third argument only when it is numeric and non-blank,
                    ' otherwise 0. Its result is read as comma-separated grid row indices.
                    If cName <> AllplKey_Allright_Bauteil_ID Then
                        aIDs &= dCell.ToString & Chr(0)
                        If dCell.ToString.Trim <> "" AndAlso IsNumeric(dCell) Then
                            AttIDs = GridrowAttrib(cName, dCell, dCell)
                        Else
                            AttIDs = GridrowAttrib(cName, dCell, 0)
                        End If
                    Else
                        ' A key must have at least 17 characters: four numeric characters, three
                        ' that are not numeric together, then ten numeric characters at positions
                        ' 8 to 17. Values of any other shape match no row and are not recorded as
                        ' seen.
                        If Len(CStr(dCell)) >= 17 Then
                            If IsNumeric(Strings.Left(dCell, 4)) AndAlso
                                    Not IsNumeric(Mid(dCell, 5, 3)) AndAlso
                                    IsNumeric(Mid(dCell, 8, 10)) Then
                                aIDs &= dCell.ToString & Chr(0)
                                gridRow = Me.Gridrow(dCell)
                            Else
                                gridRow = -1
                            End If
                        Else
                            gridRow = -1
                        End If
                    End If
                    ' Both modes end in a list of row index texts. A key gives one entry (possibly
                    ' "-1"), and an empty GridrowAttrib result gives one empty entry, which is not
                    ' numeric and so counts as no row.
                    Dim itemsA() As String = {}
                    If cName = AllplKey_Allright_Bauteil_ID Then
                        itemsA = Split(gridRow.ToString, ",", -1, CompareMethod.Text)
                    Else
                        itemsA = Split(AttIDs, ",", -1, CompareMethod.Text)
                    End If
                    ' Rows are visited from the last index to the first. Entries that are not
                    ' numeric, and "-1", are skipped.
                    For ia = UBound(itemsA) To 0 Step -1
                        If IsNumeric(itemsA(ia)) Then
                            gridRow = CInt(itemsA(ia))
                        Else
                            gridRow = -1
                        End If
                        If gridRow > -1 Then
                            ' The row's "a1" value is written into the update cell in the live
                            ' sheet, not into the array. When one Excel row matches several grid
                            ' rows, the values are appended with commas.
                            If cUpdate > -1 Then
                                Dim sUpdate As String = ""
                                SingleCel = myWorksheet.Cells(ri, cUpdate)
                                If Not IsNothing(SingleCel.Value2) Then sUpdate = SingleCel.Value2
                                If sUpdate = "" Then
                                    sUpdate = DatagridViewAuswertung.Rows(gridRow).Cells("a1").Value
                                Else
                                    sUpdate = sUpdate & "," & DatagridViewAuswertung.Rows(gridRow).Cells("a1").Value
                                End If
                                SingleCel.Value2 = sUpdate
                            End If
                            ' Entry 0 is the key column, so copying starts at entry 1.
                            For zc = 1 To ACols.Count - 1
                                Dim TmcXL As Object = Data(ri, CInt(ACols(zc)))
                                Dim TmcDV As Object = DatagridViewAuswertung.Rows(gridRow).Cells(CInt(DViewCol(zc))).Value
                                '#####################################################################################################################
                                If DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Text" Then
                                    If IsNothing(TmcXL) Then TmcXL = ""
                                End If
                                'DoNotEditCell at list
                                If TmcXL.ToString.ToLower <> "DoNotEditCell".ToLower Then
                                    Dim pda As ArrayList = PulldownArray(CInt(DViewCol(zc)), True)
                                    ' Columns listed in delimiter have their pick list replaced by
                                    ' the allowed values 0 and 1, with the "DropDownList" marker
                                    ' first.
                                    If InStr(",,," & delimiter & ",,,", "," & DViewCol(zc).ToString & ",", CompareMethod.Text) > 0 Then
                                        pda.Clear()
                                        pda.Add("DropDownList")
                                        pda.Add("0")
                                        pda.Add("1")
                                    End If
                                    If DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Integer" OrElse DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Int32" Then
                                        ' A first entry of "DropDownList" marks a restricted list.
                                        ' It is blanked before the lookup so that the marker
                                        ' cannot count as a value. A numeric Excel value that is
                                        ' not in the list is dropped.
                                        If pda(0) = "DropDownList" Then
                                            If IsNumeric(TmcXL) Then
                                                pda(0) = ""
                                                Dim Ipda As Integer = pda.IndexOf(CInt(TmcXL).ToString)
                                                If Ipda < 0 OrElse pda(Ipda) <> TmcXL Then TmcXL = Nothing
                                            End If
                                        End If
                                    Else
                                        ' For non-integer columns with a pick list, the Excel text
                                        ' must appear in the list, otherwise it is dropped and the
                                        ' cell is left unchanged.
                                        If pda(0) = "DropDownList" Then
                                            pda(0) = ""
                                            Dim Ipda As Integer = pda.IndexOf(CStr(TmcXL))
                                            If Ipda < 0 OrElse pda(Ipda) <> TmcXL Then TmcXL = Nothing
                                        End If
                                    End If
                                End If
                                '#####################################################################################################################
                                If Not TmcXL Is Nothing Then
                                    If TmcXL.ToString.ToLower = "DoNotEditCell".ToLower Then
                                    Else
                                        ' Integer cells are written only when the grid value is
                                        ' not DBNull and the Excel value is non-blank, numeric and
                                        ' different. A DBNull grid cell is therefore never filled
                                        ' from the sheet. count counts each changed cell.
                                        If DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Integer" OrElse DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Int32" Then
                                            If IsDBNull(TmcDV) = False AndAlso TmcXL.ToString.Trim <> "" AndAlso IsNumeric(TmcXL) Then
                                                If CInt(TmcDV) <> CInt(TmcXL) Then
                                                    DatagridViewAuswertung.Rows(gridRow).Cells(CInt(DViewCol(zc))).Value = CInt(TmcXL)
                                                    count += 1
                                                End If
                                            End If
                                        ElseIf DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Double" OrElse DataGridViewFilter.Columns(CInt(DViewCol(zc))).Tag.ToString = "Decimal" Then
                                            ' Double and Decimal columns follow the same rule,
                                            ' comparing as Double: 2.5 against a grid value of
                                            ' 2.50 counts as equal and is not written.
                                            If IsDBNull(TmcDV) = False AndAlso TmcXL.ToString.Trim <> "" AndAlso IsNumeric(TmcXL) Then
                                                If CDbl(TmcDV) <> CDbl(TmcXL) Then
                                                    DatagridViewAuswertung.Rows(gridRow).Cells(CInt(DViewCol(zc))).Value = CDbl(TmcXL)
                                                    count += 1
                                                End If
                                            End If
                                        Else
                                            ' Any other type is compared as text, with DBNull
                                            ' treated as "", so an empty grid cell can receive
                                            ' text and a blank Excel cell can clear it.
                                            If IsDBNull(TmcDV) Then TmcDV = ""
                                            If CStr(TmcDV) <> CStr(TmcXL) Then
                                                DatagridViewAuswertung.Rows(gridRow).Cells(CInt(DViewCol(zc))).Value = CStr(TmcXL)
                                                count += 1
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' Layout is restored once after all writes, and FussRechnen(-1) runs once rather than
            ' for each cell.
            DatagridViewAuswertung.ResumeLayout()
            FussRechnen(-1)

            System.Diagnostics.Debug.Print(CInt(DateTime.Now.Subtract(time).TotalMilliseconds).ToString)
            FormFrei()
            ' Message 97 reports the number of changed cells with digit grouping, for example 1234
            ' as "1,234".
            MsgBox(SprachInfo(97, "", Format(count, "#,##0"), "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            ' With an update column Excel is not closed. Alerts are turned back on and the
            ' instance is made visible, so the user sees the written-back values in the read-only
            ' workbook.
            If cUpdate > -1 Then
                MyXL.DisplayAlerts = True
                MyXL.Visible = True
            End If
        End If
        ' This also runs when the file dialog is cancelled.
        FormFrei()
    End Sub
End Class
