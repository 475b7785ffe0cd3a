' Compares the WBS codes used in mapping definitions with the codes in an old and a new lookup
' file, and lets the user write the new codes back into the mapping file. Initialize stores the
' three INI paths and the two loop limits and lays out the controls. The Load handler then reads
' every mapping row, merges rows that share a WBS code, looks each code up in the GAEBiniACT and
' GAEBiniNEW files, and colours the cells by whether the old and new values match. speichern and
' the Excel export both read those cell back colours, so the colours are the state shared between
' loading, saving and exporting.
Imports EvteRio.Windows.iGridLib
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient

Public Class Form_Tabelle

    ''' <summary>
    ''' Set while Initialize positions the controls and cleared when it finishes.
    ''' </summary>
    Private einlesen As Boolean = False
    Private nStartPos As Point    'Startposition des Formulars
    Private nDragPos As Point      'ursprüngliche Mausposition
    Dim Rahmen As Integer = 10

    ''' <summary>
    ''' The three INI readers start with empty paths. Initialize must set them before the form is
    ''' shown, because the Load handler reads from them.
    ''' </summary>
    Private xMAPPiniACT As New INIunicode("")
    Private xGAEBiniACT As New INIunicode("")
    Private xGAEBiniNEW As New INIunicode("")
    ''' <summary>
    ''' Upper bounds for the outer (mapping number) and inner (row number) loops in the Load
    ''' handler. Each loop also stops early at the first empty entry.
    ''' </summary>
    Private xMaxMappings As Integer
    Private xMaxMappingZeilen As Integer

    ''' <summary>
    ''' Returns False if any step throws. In that case einlesen stays True and the layout may be
    ''' only partly applied.
    ''' </summary>
    Public Function Initialize(ByVal MAPPiniACT As String, ByVal GAEBiniACT As String, ByVal GAEBiniNEW As String, ByVal nMaxMappings As Integer, ByVal nMaxMappingZeilen As Integer) As Boolean
        Try
            einlesen = True

            Me.Width = 400
            Me.Height = 520

            xMAPPiniACT.Pfad = MAPPiniACT
            xGAEBiniACT.Pfad = GAEBiniACT
            xGAEBiniNEW.Pfad = GAEBiniNEW
            xMaxMappingZeilen = nMaxMappingZeilen
            xMaxMappings = nMaxMappings

            HeaderLabel.Text = SprachInfo(561, "", AVAbereich, "", "", "", "", "")
            ToolTipInfo.SetToolTip(ButCancel, "Dialog schließen")

            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            ' Cancel sits in the bottom-right corner, and OK goes directly to its left,
            ' overlapping it by one pixel. Both are anchored bottom-right, so they follow the
            ' corner when the form is resized.
            ButCancel.Left = Me.ClientRectangle.Width - ButCancel.Width
            ButCancel.Top = Me.ClientRectangle.Height - ButCancel.Height
            ButCancel.Anchor = AnchorStyles.Bottom + AnchorStyles.Right

            ButOk.Left = ButCancel.Left - ButCancel.Width + 1
            ButOk.Top = Me.ClientRectangle.Height - ButOk.Height
            ButOk.Anchor = AnchorStyles.Bottom + AnchorStyles.Right

            FilterHG.Height = ButCancel.Height - 1
            FilterLinie.Height = 1

            B_Excel.Top = ButCancel.Top
            B_Excel.Left = 0

            ButOk.Focus()

            einlesen = False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the grid from the INI files. Because of On Error Resume Next, a failing read or cell
    ''' access skips that statement and does not abort the load.
    ''' </summary>
    Private Sub Form_Tabelle_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next

        Dim c As String
        c = ""
        Dim ExcelTab As String
        ExcelTab = ""

        Dim gefunden As Boolean
        gefunden = False

        'Und jetzt die Tabelle fühlen
        Layout_Tabelle(False, TabellenGRID)
        With TabellenGRID
            .BeginUpdate()
            .ReadOnly = True

            ' KEY, WBSsort, ID and Filter are bookkeeping columns, shown only when App_Debug is
            ' set. Right-clicking Cancel toggles KEY, ID and Filter at run time.
            With .Cols.Add("KEY", "Key")
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .Visible = App_Debug
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("WBSsort", "WBSsort")
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .Visible = App_Debug
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("ID", "ID")
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .Visible = App_Debug
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("Filter", SprachInfo(336) & " " & SprachInfo(55))   'Mapping Name
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .Visible = App_Debug
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            ' Counts how many mapping rows were merged into this grid row. Each new row starts at
            ' 1 and is incremented for each further mapping row with the same WBS code.
            With .Cols.Add("Info", SprachInfo(336) & " " & SprachInfo(54))   'Anzahl Mappings
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                .ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter
                .CellStyle.FormatString = "{0:#,#}"
                .Visible = True
                .DefaultCellValue = ""
                .Tag = "Integer"
            End With
            With .Cols.Add("WBSakt", SprachInfo(336) & " " & SprachInfo(272))   'WBSakt
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("UNITakt", SprachInfo(336) & " " & SprachInfo(276))  'UNTAakt
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("WBSnew", SprachInfo(171) & " " & SprachInfo(272))      'WBSneu
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .DefaultCellValue = ""
                .Tag = "Text"
            End With
            With .Cols.Add("UNITnew", SprachInfo(171) & " " & SprachInfo(276))  'UNTAneu
                .AllowMoving = False
                .SortOrder = iGSortOrder.Ascending
                .DefaultCellValue = ""
                .Tag = "Text"
            End With

            ' Mapping keys have the form "n.0.Name" for the mapping's name and "n.m.WBS" for its
            ' rows. The outer loop ends at the first mapping without a name, and the inner loop
            ' ends at the first empty WBS value.
            For lZl1 As Integer = 1 To xMaxMappings
                ExcelTab = xMAPPiniACT.WertLesen("Mapping", lZl1.ToString & ".0.Name", "", 1024)
                If ExcelTab = "" Then
                    Exit For
                End If
                For lZl2 As Integer = 1 To xMaxMappingZeilen
                    c = xMAPPiniACT.WertLesen("Mapping", CStr(lZl1) & "." & CStr(lZl2) & ".WBS", "", 1024).Trim()
                    If c = "" Then
                        Exit For
                    End If

                    gefunden = False
                    ' Linear search for an existing row with the same current WBS code, so each
                    ' distinct code appears only once in the grid.
                    For lZl3 As Integer = 0 To .Rows.Count - 1
                        If c = .Cells(lZl3, "WBSakt").Text Then
                            ' The ID cell accumulates every mapping position that uses this code.
                            ' For example, if mapping 2 row 3 and mapping 5 row 1 both use the
                            ' code, ID becomes "2.3 | 5.1". speichern later splits this list.
                            .Cells(lZl3, "ID").Value = .Cells(lZl3, "ID").Text & " | " & CStr(lZl1) & "." & CStr(lZl2)
                            ' The mapping name is added only if it is not already in the list.
                            ' Wrapping both sides in " | " means "Tab1" is not wrongly found
                            ' inside "Tab10". The comparison ignores case.
                            If InStr(" | " & .Cells(lZl3, "Filter").Text & " | ", " | " & ExcelTab & " | ", vbTextCompare) = 0 Then
                                .Cells(lZl3, "Filter").Value = .Cells(lZl3, "Filter").Text & " | " & ExcelTab
                            End If
                            .Cells(lZl3, "Info").Value = .Cells(lZl3, "Info").Value + 1
                            gefunden = True
                            Exit For
                        End If
                    Next
                    If Not gefunden Then
                        ' A newly created row is looked up in the old file by its WBS code to get
                        ' its key, sort value and unit. Both current cells start light red and
                        ' keep that colour unless the second pass finds a new entry.
                        Dim Row As iGRow = .Rows.Add()
                        Row.Cells("KEY").Value = xGAEBiniACT.WertLesen("wbs2id", c, "", 1024)
                        Row.Cells("WBSsort").Value = xGAEBiniACT.WertLesen("wbs2sort", c, "", 1024)
                        Row.Cells("ID").Value = CStr(lZl1) & "." & CStr(lZl2)
                        Row.Cells("Filter").Value = ExcelTab
                        Row.Cells("Info").Value = 1
                        Row.Cells("WBSakt").Value = c
                        Row.Cells("UNITakt").Value = xGAEBiniACT.WertLesen("wbs2qu", c, "", 1024)
                        Row.Cells("WBSnew").Value = ""
                        Row.Cells("UNITnew").Value = ""
                        Row.Cells("WBSakt").BackColor = Color.FromArgb(255, 150, 150)
                        Row.Cells("UNITakt").BackColor = Color.FromArgb(255, 150, 150)
                    End If
                Next
            Next

            ' Second pass: uses the KEY from the old file to find the new WBS code and unit.
            ' WBSakt turns green if the old and new codes are equal and yellow if they differ.
            ' UNITakt turns green only when the units match; otherwise it keeps its previous
            ' colour.
            For lZl As Integer = 0 To .Rows.Count - 1
                c = xGAEBiniNEW.WertLesen("id2wbs", .Cells(lZl, "KEY").Text, "", 1024).Trim()
                If c <> "" Then
                    .Cells(lZl, "WBSnew").Value = c
                    .Cells(lZl, "UNITnew").Value = xGAEBiniNEW.WertLesen("id2qu", .Cells(lZl, "KEY").Text, "", 1024).Trim()
                    If .Cells(lZl, "WBSakt").Text = .Cells(lZl, "WBSnew").Text Then
                        .Cells(lZl, "WBSakt").BackColor = Color.FromArgb(200, 255, 150)
                    Else
                        .Cells(lZl, "WBSakt").BackColor = Color.FromArgb(255, 255, 150)
                    End If
                    If .Cells(lZl, "UNITakt").Text = .Cells(lZl, "UNITnew").Text Then
                        .Cells(lZl, "UNITakt").BackColor = Color.FromArgb(200, 255, 150)
                    End If
                End If
            Next

            ' Fits each column to its content but caps the width at 600 pixels, so long Filter or
            ' ID lists do not push the other columns out of view.
            For lZl As Integer = 0 To .Cols.Count - 1
                .Cols(lZl).AutoWidth()
                If .Cols(lZl).Width > 600 Then
                    .Cols(lZl).Width = 600
                End If
            Next
            ' Sorts by the hidden WBSsort value from the old file, not by the visible code.
            ' Clearing CurRow leaves no row preselected.
            .SortObject.Clear()
            .SortObject.Add("WBSsort")
            .Sort()
            .CurRow = Nothing
            .EndUpdate()
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Resets the grid to an empty, uniformly styled state. It must run before columns are added,
    ''' because it clears both columns and rows. With nMultiselect, it enables extended selection
    ''' and adds two scroll-bar buttons bound to CustomAction1 and CustomAction2.
    ''' </summary>
    Public Sub Layout_Tabelle(ByVal nMultiselect As Boolean,
                            ByVal nTabelle As iGrid)
        On Error Resume Next

        With nTabelle
            .BeginUpdate()
            .Cols.Clear()
            .Rows.Clear()
            ' Both row heights are one pixel below the grid's preferred height for its current
            ' font.
            .DefaultRow.NormalCellHeight = .GetPreferredRowHeight(True, True) - 1
            .DefaultRow.Height = .GetPreferredRowHeight(True, True) - 1
            .RowResizeMode = iGRowResizeMode.DoubleBuffered

            .RowHeader.Visible = True
            .RowHeader.Width = 20
            .RowMode = True
            .RowModeHasCurCell = False
            .SelRowsBackColorNoFocus = SystemColors.Highlight
            .SelRowsForeColorNoFocus = SystemColors.HighlightText
            .RowHeader.Appearance = iGControlPaintAppearance.Office2007

            .Header.Appearance = iGControlPaintAppearance.Office2007
            .ScrollBarSettings.Appearance = iGControlPaintAppearance.Default

            .Header.AutoHeightEvents = iGAutoHeightEvents.Resize

            .FrozenArea.ColsEdge.Width = 1
            .FrozenArea.ColsEdge.Color = SystemColors.ControlDark

            ' use the default column appearance for new columns that will be added
            .DefaultCol.AllowMoving = True
            .DefaultCol.AllowSizing = True

            .ShowControlsInAllCells = False
            .SingleClickEdit = True
            .StretchComboButton = True

            .FocusRect = True
            .FocusRectColor1 = SystemColors.Highlight
            .FocusRectColor2 = SystemColors.Highlight

            .GridLines.Horizontal.Color = SystemColors.Control
            .GridLines.HorizontalLastRow.Color = SystemColors.Control
            .GridLines.Vertical.Color = SystemColors.Control
            .GridLines.VerticalLastCol.Color = SystemColors.Control

            If nMultiselect Then
                .SelectionMode = iGSelectionMode.MultiExtended

                .VScrollBar.Visibility = iGScrollBarVisibility.Always
                .VScrollBar.CustomButtons.Add(iGScrollBarCustomButtonAlign.TopLeft, iGActions.CustomAction1, "Alle Zeilen anwählen")
                .VScrollBar.CustomButtons.Add(iGScrollBarCustomButtonAlign.TopLeft, iGActions.CustomAction2, "Alle Zeilen abwählen")
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Lets the user drag the borderless form by its header. MouseDown stores the form position and
    ''' the mouse position in screen coordinates, and MouseMove adds the mouse offset to the stored
    ''' form position.
    ''' </summary>
    Private Sub HeaderLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next
        If e.Button = MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub HeaderLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = MouseButtons.Left Then
            Dim nMousePos As Point = PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(nStartPos.X + (nMousePos.X - nDragPos.X), nStartPos.Y + (nMousePos.Y - nDragPos.Y))
            ' The form stays semi-transparent while dragging and becomes opaque again on MouseUp.
            Me.Opacity = 0.7
        End If
    End Sub
    Private Sub HeaderLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next
        Me.Opacity = 1
    End Sub


    ''' <summary>
    ''' A right click toggles the bookkeeping columns instead of closing. Any other button clears
    ''' TempString before closing.
    ''' </summary>
    Private Sub ButCancel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButCancel.MouseDown
        On Error Resume Next
        If e.Button = MouseButtons.Right Then
            TabellenGRID.Cols("KEY").Visible = Not TabellenGRID.Cols("KEY").Visible
            TabellenGRID.Cols("ID").Visible = Not TabellenGRID.Cols("ID").Visible
            TabellenGRID.Cols("Filter").Visible = Not TabellenGRID.Cols("Filter").Visible
        Else
            TempString = ""
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves before setting TempString to "ok" and closing, so the mapping file is already written
    ''' when the form is gone.
    ''' </summary>
    Private Sub ButOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButOk.MouseDown
        On Error Resume Next
        Call speichern()
        TempString = "ok"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes back only rows whose WBSakt cell is yellow, meaning a new code was found that differs
    ''' from the current one. Red rows and green rows are left untouched.
    ''' </summary>
    Public Sub speichern()
        On Error Resume Next
        With TabellenGRID
            For lZl1 As Integer = 0 To .Rows.Count - 1
                If .Cells(lZl1, "WBSakt").BackColor = Color.FromArgb(255, 255, 150) Then
                    ' Splitting on "|" leaves surrounding spaces, which Trim removes. For example,
                    ' "2.3 | 5.1" produces the keys "2.3.WBS" and "5.1.WBS", and both receive the
                    ' same WBSnew value.
                    Dim sSplit() As String = Split(.Cells(lZl1, "ID").Text, "|")
                    For lZl2 As Integer = 0 To UBound(sSplit)
                        xMAPPiniACT.WertSchreiben("Mapping", sSplit(lZl2).ToString.Trim & ".WBS", .Cells(lZl1, "WBSnew").Text)
                    Next
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Exports the grid as an Excel XML file and opens it. The export does nothing when the grid
    ''' has no rows.
    ''' </summary>
    Private Sub B_Excel_MouseDown(sender As Object, e As MouseEventArgs) Handles B_Excel.MouseDown
        On Error Resume Next

        TabellenGRID.Focus()
        With TabellenGRID
            Dim lzl As Integer
            If .Rows.Count = 0 Then
                Exit Sub
            End If

            Dim nExportFile As String = ""
            Dim lCount As Long = 1
            ' Tries export001 to export999 in the temp folder, deleting each existing file first.
            ' The first number whose file no longer exists afterwards is used, so a file that
            ' cannot be deleted moves the search on to the next number.
            Do
                If File.Exists(Folder_Temp & "\export" & Format(lCount, "000") & ".xml") Then
                    File.Delete(Folder_Temp & "\export" & Format(lCount, "000") & ".xml")
                End If

                If Not File.Exists(Folder_Temp & "\export" & Format(lCount, "000") & ".xml") Then
                    nExportFile = Folder_Temp & "\export" & Format(lCount, "000")
                    Exit Do
                End If
                lCount = lCount + 1
            Loop Until lCount > 999

            ' The name passed here has no extension. After ExcelxmlENDE, nExportFile is replaced
            ' by the path it returns, and the file check below uses that path.
            If _ExcelXML.ExcelxmlSTART(Folder_Application, nExportFile, 0, GetDecimalChar(True), "syrora GmbH", "Report") Then
                ' Row -1 writes the column captions with style 1. Each row is framed by an
                ' excelXNEW and an ExcelXEND call, and the hidden WBSsort column is not exported.
                For lZl = -1 To .Rows.Count - 1
                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW, "", 0, "")
                    If lZl = -1 Then
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("KEY").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("ID").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("Filter").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, .Cols("Info").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("WBSakt").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("UNITakt").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("WBSnew").Text, 1, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cols("UNITnew").Text, 1, "")
                    Else
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "KEY").Text, 0, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "ID").Text, 0, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "Filter").Text, 0, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, .Cells(lZl, "Info").Text, 0, "")
                        ' Each current-value cell colour maps to its own style code (light red 2,
                        ' yellow 4, green 3), and any other colour uses style 0. This keeps the
                        ' grid's colour coding in the exported sheet.
                        If .Cells(lZl, "WBSakt").BackColor = Color.FromArgb(255, 150, 150) Then
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "WBSakt").Text, 2, "")
                        Else
                            If .Cells(lZl, "WBSakt").BackColor = Color.FromArgb(255, 255, 150) Then
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "WBSakt").Text, 4, "")
                            Else
                                If .Cells(lZl, "WBSakt").BackColor = Color.FromArgb(200, 255, 150) Then
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "WBSakt").Text, 3, "")
                                Else
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "WBSakt").Text, 0, "")
                                End If
                            End If
                        End If

                        ' Same colour-to-style mapping as above, applied to the current unit.
                        If .Cells(lZl, "UNITakt").BackColor = Color.FromArgb(255, 150, 150) Then
                            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "UNITakt").Text, 2, "")
                        Else
                            If .Cells(lZl, "UNITakt").BackColor = Color.FromArgb(255, 255, 150) Then
                                _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "UNITakt").Text, 4, "")
                            Else
                                If .Cells(lZl, "UNITakt").BackColor = Color.FromArgb(200, 255, 150) Then
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "UNITakt").Text, 3, "")
                                Else
                                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "UNITakt").Text, 0, "")
                                End If
                            End If
                        End If
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "WBSnew").Text, 0, "")
                        _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, .Cells(lZl, "UNITnew").Text, 0, "")
                    End If
                    _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND, "", 0, "")
                Next
                nExportFile = _ExcelXML.ExcelxmlENDE(Folder_Application, True, False, 1, 0, "")
            End If

            ' Opens the file only if it exists. If ExcelxmlSTART failed, nExportFile still has no
            ' extension, and no file is opened. The path is quoted so folders with spaces reach
            ' excel.exe as one argument.
            If File.Exists(nExportFile) Then
                Dim pProzess As Process
                Dim pStart As ProcessStartInfo = New ProcessStartInfo

                pStart.FileName = "excel.exe"
                pStart.Arguments = Chr(34) & nExportFile & Chr(34)
                pStart.UseShellExecute = True
                pStart.WindowStyle = ProcessWindowStyle.Normal
                pProzess = Process.Start(pStart)
            End If
        End With
    End Sub
End Class
