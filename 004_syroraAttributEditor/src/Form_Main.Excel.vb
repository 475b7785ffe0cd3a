Imports System.IO

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Excel export of the attribute table: the rows the table shows and its visible columns in
    ''' their shown order, header first, as SpreadsheetML through _ExcelXML in the first free
    ''' export###.xml of the temporary folder (as G31 exports the AVA tree). Each column's data
    ''' type (its Tag) gives the cell type, as in the list generator's report. The file is then
    ''' handed to excel.exe.
    ''' </summary>
    Private Sub But_Excel_exp_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_Excel_exp.MouseDown
        On Error Resume Next
        Fokus.Focus()
        If DatagridViewAuswertung.Rows.Count = 0 Then Exit Sub
        FormSperren(SprachInfo(139), But_Excel_exp, True, False)

        Dim Spalten As List(Of DataGridViewColumn) = DatagridViewAuswertung.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim ExcelOutFile As String = ""
        For Index As Integer = 1 To 999
            If File.Exists(Folder_Temp & "\export" & Format(Index, "000") & ".xml") Then File.Delete(Folder_Temp & "\export" & Format(Index, "000") & ".xml")
            If Not File.Exists(Folder_Temp & "\export" & Format(Index, "000") & ".xml") Then ExcelOutFile = Folder_Temp & "\export" & Format(Index, "000") : Exit For
        Next

        Dim MUexc As String = ""
        If ExcelxmlSTART(Folder_Application, ExcelOutFile, 0, GetDecimalChar(True), "syrora GmbH", "Report") = True Then
            For Zeile As Integer = -1 To DatagridViewAuswertung.Rows.Count - 1
                InfoProgress.Width = InfoProgressHG.Width * ((Zeile + 2) / (DatagridViewAuswertung.Rows.Count + 1))
                InfoProgress.Refresh()
                ExcelxmlZEILE(ExcelZellenTyp.excelXNEW)
                For Each Spalte As DataGridViewColumn In Spalten
                    Dim Typ As ExcelZellenTyp
                    Select Case If(Spalte.Tag, "").ToString
                        Case "String", "Text", "Memo", "Hyperlink" : Typ = ExcelZellenTyp.excelTEXT
                        Case "Int32", "Int64", "Integer", "Long" : Typ = ExcelZellenTyp.excelLONG
                        Case "Double", "Decimal" : Typ = ExcelZellenTyp.excelDECI
                        Case Else : Typ = ExcelZellenTyp.excelDATE
                    End Select
                    If Zeile = -1 Then
                        ExcelxmlZEILE(Typ, Spalte.HeaderText, 1)
                    Else
                        ExcelxmlZEILE(Typ, DatagridViewAuswertung.Rows(Zeile).Cells(Spalte.Index).Value)
                    End If
                Next
                ExcelxmlZEILE(ExcelZellenTyp.ExcelXEND)
            Next
            MUexc = ExcelxmlENDE(Folder_Application, True, True)
            If MUexc = "" Then FormFrei() : MsgBox(SprachInfo(345), vbInformation, App_Title) : Exit Sub
        Else
            FormFrei() : MsgBox(SprachInfo(346), vbInformation, App_Title) : Exit Sub
        End If
        FormFrei()

        Dim xStartProcess As New ProcessStartInfo
        xStartProcess.FileName = "excel.exe"
        xStartProcess.Arguments = """" & MUexc & """"
        xStartProcess.UseShellExecute = True
        xStartProcess.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(xStartProcess)
    End Sub

End Class
