' Sends attribute values edited in the evaluation grid back to Allplan, and lets the user pick
' grid entries whose identifiers are then passed one by one to SetAllplanSelect. AllplanSenden
' walks the visible data columns and turns each row whose a0 list names that column into a
' tab-separated identifier/value line. It writes one temporary allpl.xac file per column, hands it
' to SetAllplanValueString, and on success updates a0 in the table dt before refiltering the grid.
' The But_AllplanFill mouse-down handler builds a menu whose item tags name a source column, and
' AllplanFill gathers identifiers from that column of the selected rows. Both long operations lock
' the form with FormSperren, poll InfoBoxCancel on every step and end with FormFrei. Option
' Compare Text makes the file's =, <> and InStr string comparisons case-insensitive.
Option Compare Text

Imports System.IO
Imports System.IO.File
Imports System.Data.OleDb
Imports EvteRio.Windows.iGridLib
Imports syrora.Allgemein
Imports syrora.Export

Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the a1 value of the grid's current row once a send has finished; it is handed to
    ''' Filtern.
    ''' </summary>
    Dim SortRow As String
    ''' <summary>
    ''' Polled at the start of every column or identifier step; when set, the user is asked whether
    ''' to stop, and answering No clears it so the loop goes on.
    ''' </summary>
    Dim InfoBoxCancel As Boolean

#Region " AVA "
    ''' <summary>
    ''' Builds and sends one attribute file per data column. nTyp "debug" shows the file text when
    ''' exactly one component was updated in total.
    ''' </summary>
    Private Sub AllplanSenden(nTyp As String)
        ' With this active, a runtime error in any statement makes execution resume at the next
        ' statement instead of leaving the method.
        On Error Resume Next
        Dim Err As Integer
        Dim listComponentID As String = ""
        Dim ok As Integer = 0

        ' Fixed temp path reused for every column; a leftover file from an earlier run is removed
        ' first.
        Dim AttributeValueAssignmentFile As String = Folder_Temp & "\allpl.xac"
        If File.Exists(AttributeValueAssignmentFile) Then
            File.Delete(AttributeValueAssignmentFile)
        End If

        Dim Zaehler_ListComponentID As Integer = 0
        ' Called with an empty identifier; -2 ends the method silently, and any result other than
        ' 1 shows an error including Allpl_ErrInfo.
        ok = SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197), SprachInfo(198)) 'select new content

        If ok = -2 Then Exit Sub
        If ok <> 1 Then
            MsgBox("Allplan " & App_Version & ": " & SprachInfo(191) & vbNewLine & SprachInfo(192) & vbNewLine & Allpl_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        ' The form is only locked after both early exits above, so those exits leave nothing to
        ' unlock; FormFrei at the end releases it.
        Call FormSperren(SprachInfo(193) & " ...", But_AllplanSenden, True, True)

        With DatagridViewAuswertung
            ' Starts at 1, so column 0 is never sent; if only one column exists the loop body does
            ' not run.
            For spC As Integer = 1 To .Columns.Count - 1

                If InfoBoxCancel Then
                    If MsgBox(SprachInfo(140), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                        Exit For
                    Else
                        InfoBoxCancel = False
                    End If
                End If

                Dim Bool_Allpl_Check As Boolean = False

                ' Marks columns whose header appears in Allpl_AttributeName with a true
                ' Allpl_Checkbox entry at the same index; only integer columns use this flag.
                Dim Index_Attribute As Integer = Array.IndexOf(Allpl_AttributeName, DatagridViewAuswertung.Columns(spC).HeaderText)
                If Index_Attribute > -1 AndAlso Allpl_Checkbox(Index_Attribute) Then
                    Bool_Allpl_Check = True
                End If

                ' Progress is the column index over Count - 1; with 5 columns, spC = 2 gives half
                ' of InfoProgressHG's width.
                InfoProgress.Width = CInt(InfoProgressHG.Width * ((spC) / (.Columns.Count - 1)))
                InfoProgress.Refresh()

                ' Columns named with a leading "a" (either case, under Option Compare Text) and
                ' the layer-name column are not sent from here.
                If .Columns(spC).Visible AndAlso Strings.Left(.Columns(spC).Name, 1) <> "a" AndAlso .Columns(spC).Name <> ColLayerName Then

                    ' The first line holds the identifier key and the column header; every line
                    ' added below is a row's a1 value, a tab and the value to write.
                    Dim file_Content As String = AllplKey_Allright_Bauteil_ID & vbTab & .Columns(spC).HeaderText & vbNewLine

                    Dim file_write As Boolean = False

                    ' Identifiers actually written for this column, pipe-delimited, starting with
                    ' a bare pipe.
                    listComponentID = "|"

                    For slR As Integer = 0 To .Rows.Count - 1
                        ' a0 holds a comma list of column names for the row; padding with commas
                        ' and searching for ",name," matches whole entries only, so column b1 is
                        ' not found in "b3,b12" while b12 is.
                        If InStr(",,," & .Item("a0", slR).Value.ToString.Trim & ",,,", "," & .Columns(spC).Name & ",") > 0 Then
                            ' a1 is the identifier written at the start of each data line.
                            Dim write_value As String = .Item("a1", slR).Value.ToString
                            Dim cell_Content As String = .Item(spC, slR).Value.ToString
                            ' Compared with the length after the Select to learn whether this row
                            ' added a line.
                            Dim len_Before As Integer = file_Content.Length


#Region "Type"
                            ' The column Tag holds the type name; each branch adds at most one
                            ' line, except the enum case with Allpl_EnumDelete, which adds two.
                            Select Case DatagridViewAuswertung.Columns(spC).Tag.ToString
                                Case "String", "Text", "Memo", "Hyperlink"
                                    ' For pull-down columns, element 0 is the marker
                                    ' "DropDownList" and the choices follow, so the list position
                                    ' minus one is the value sent: with
                                    ' {"DropDownList","red","green"}, "green" gives 1, and a cell
                                    ' not in the list gives -2 and is sent as "<delete>".
                                    Dim CeStr As System.Collections.ArrayList = PulldownArray(spC, False)
                                    If Not IsNothing(CeStr) AndAlso
                                       CeStr.Count >= 1 AndAlso
                                       CeStr(0) = "DropDownList" Then

                                        ' The trade column sends the cell text itself rather than
                                        ' a list index, with blank sent as -1; Exit Select skips
                                        ' the index lookup.
                                        If .Columns(spC).HeaderText = AllplKey_Trade Then

                                            If cell_Content.Trim = "" Then
                                                file_Content &= write_value & vbTab & "-1" & vbNewLine
                                            Else
                                                file_Content &= write_value & vbTab & cell_Content & vbNewLine
                                            End If


                                            Exit Select
                                        End If


                                        Dim Cont_Index As Integer = CeStr.IndexOf(cell_Content)
                                        Cont_Index -= 1
                                        If Cont_Index >= 0 Then
                                            ' With Allpl_EnumDelete set, a "<delete>" line for the
                                            ' same identifier is written before the index line.
                                            If Allpl_EnumDelete Then
                                                file_Content &= write_value & vbTab & "<delete>" & vbNewLine
                                            End If

                                            file_Content &= write_value & vbTab & Cont_Index & vbNewLine
                                        Else
                                            file_Content &= write_value & vbTab & "<delete>" & vbNewLine
                                        End If
                                    Else

                                        ' Before version 2018, the IFC column sends the position
                                        ' of the cell text within the footer column's Tag, a
                                        ' Chr(0)-separated list; no match writes no line, so the
                                        ' row is not counted.
                                        If .Columns(spC).Name = ColIFC AndAlso
                                            CInt(App_Version) < 2018 Then

                                            Dim Cont As String = TryCast(DataGridViewFuss.Columns(spC).Tag, String)
                                            If Cont.Trim <> "" Then
                                                Dim KeyVal As String() = Split(Cont, Chr(0))
                                                For i = 0 To UBound(KeyVal)
                                                    If KeyVal(i) = cell_Content Then
                                                        file_Content &= write_value & vbTab & i & vbNewLine
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Else

                                            ' Empty text is sent as "<delete>"; other text is sent
                                            ' unchanged.
                                            If cell_Content = "" Then
                                                file_Content &= write_value & vbTab & "<delete>" & vbNewLine
                                            Else
                                                file_Content &= write_value & vbTab & cell_Content & vbNewLine
                                            End If

                                        End If


                                    End If

                                Case "Int32", "Int64", "Integer", "Long"

                                    ' A non-numeric integer cell is sent as 0.
                                    If Not IsNumeric(cell_Content) Then
                                        file_Content &= write_value & vbTab & "0" & vbNewLine
                                    Else

                                        ' Checkbox attributes pass only 0 or 1; -1 becomes
                                        ' "<undefined>" from version 2022 on, and any other number
                                        ' writes no line, so that row is neither sent nor counted.
                                        If Bool_Allpl_Check Then
                                            If CInt(cell_Content) = 0 OrElse
                                               CInt(cell_Content) = 1 Then

                                                file_Content &= write_value & vbTab & cell_Content & vbNewLine

                                            ElseIf CInt(cell_Content) = -1 AndAlso
                                                    CInt(App_Version) >= 2022 Then

                                                file_Content &= write_value & vbTab & "<undefined>" & vbNewLine
                                            End If

                                        Else
                                            file_Content &= write_value & vbTab & cell_Content & vbNewLine
                                        End If

                                    End If

                                Case "Double", "Decimal"
                                    If Not IsNumeric(cell_Content) Then
                                        file_Content &= write_value & vbTab & "0" & vbNewLine
                                    Else
                                        ' The local decimal separator is turned into a point, e.g.
                                        ' "3,5" becomes "3.5" when GetDecimalChar returns ",".
                                        file_Content &= write_value & vbTab & Strings.Replace(cell_Content, GetDecimalChar, ".") & vbNewLine
                                    End If

                                ' Every other tag is treated as a date: invalid dates are sent as
                                ' "<delete>", valid ones are formatted with the FormatDate
                                ' pattern.
                                Case Else 'Datum
                                    If Not IsDate(cell_Content) Then
                                        file_Content &= .Item("a1", slR).Value.ToString & vbTab & "<delete>" & vbNewLine
                                    Else
                                        file_Content &= .Item("a1", slR).Value.ToString & vbTab & Format(CDate(cell_Content), SprachInfo("FormatDate")) & vbNewLine
                                    End If
                            End Select
#End Region

                            ' Set only for matched rows where a branch above added a line.
                            If file_Content.Length > len_Before Then file_write = True

                            ' Each identifier is listed once per column; the pipe-delimited search
                            ' keeps W1 from matching inside |W10|.
                            If file_Content.Length > len_Before AndAlso InStr("|||" & listComponentID & "|||", "|" & write_value & "|") = 0 Then
                                listComponentID &= write_value & "|"
                            End If
                        End If
                    Next

                    ' Only columns with at least one data line beyond the header produce a file.
                    If file_write Then

                        Dim encod As System.Text.Encoding = System.Text.Encoding.Default
                        ' An export file name ending in x selects UTF-16 (Encoding.Unicode);
                        ' otherwise the system default encoding is used.
                        If Strings.Right(Allpl_ExportFile, 1).ToLower = "x".ToLower Then encod = System.Text.Encoding.Unicode


                        ' The previous column's file is removed, so after the loop the file holds
                        ' the last column written.
                        If File.Exists(AttributeValueAssignmentFile) Then
                            File.Delete(AttributeValueAssignmentFile)
                        End If

                        If Not File.Exists(AttributeValueAssignmentFile) Then
                            Using sw = New System.IO.StreamWriter(AttributeValueAssignmentFile, False, encod)
                                sw.Write(file_Content)
                            End Using

                            If File.Exists(AttributeValueAssignmentFile) Then
                                Err = 0
                                ' A result of 1 counts as success; only then is the table updated,
                                ' and on any other result the a0 entries stay unchanged.
                                Err = SetAllplanValueString(AttributeValueAssignmentFile, Allpl_ErrInfo) 'Sende Attribute

                                If Err = 1 Then

                                    Dim aComponentID As String() = Split(listComponentID, "|")
                                    For i = 0 To UBound(aComponentID)
                                        If aComponentID(i).Trim <> "" Then

                                            ' A row is updated only when exactly one table row has
                                            ' this a1 value.
                                            Dim foundRows() As DataRow = dt.Select("a1 = '" & aComponentID(i).Trim & "'")
                                            If foundRows.Length = 1 Then
                                                Dim foundRow As DataRow = foundRows(0)
                                                ' Passes a0 and this column's name through
                                                ' EditStringClear; for the short layer column the
                                                ' layer-name column, which the loop skips, is passed
                                                ' through it as well.
                                                foundRow("a0") = EditStringClear(foundRow("a0").ToString, .Columns(spC).Name)

                                                If .Columns(spC).Name = ColLayerShort Then foundRow("a0") = EditStringClear(foundRow("a0").ToString, ColLayerName)
                                                ' Counts updates over all columns, so one row
                                                ' changed in two columns gives 2, and the debug
                                                ' display below does not run.
                                                Zaehler_ListComponentID += 1
                                            End If


                                        End If
                                    Next

                                Else
                                    Debug.Print("Error AVAImport")
                                End If
                            End If

                        End If


                    End If
                End If
            Next
        End With

        ' In debug mode with exactly one update, the last file is shown with "<delete>" replaced
        ' by "gelöscht", then deleted; with App_Debug the file is kept, otherwise it is removed.
        If nTyp.ToLower = "debug".ToLower AndAlso
                Zaehler_ListComponentID = 1 AndAlso
                File.Exists(AttributeValueAssignmentFile) Then

            Dim encod2 As System.Text.Encoding = System.Text.Encoding.Default
            ' Read back with the same encoding rule used when writing.
            If Strings.Right(Allpl_ExportFile, 1).ToLower = "x".ToLower Then encod2 = System.Text.Encoding.Unicode
            Dim ContentOrgFile1 As String = File.ReadAllText(AttributeValueAssignmentFile, encod2)
            listComponentID = ContentOrgFile1.Replace("<delete>", "gelöscht")
            MsgBox(listComponentID, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            File.Delete(AttributeValueAssignmentFile)

        ElseIf App_Debug AndAlso
                File.Exists(AttributeValueAssignmentFile) Then
            'AVA-Datei zur Analyse liegen lassen...
        Else
            If File.Exists(AttributeValueAssignmentFile) Then
                File.Delete(AttributeValueAssignmentFile)
            End If
        End If

        ' Stays empty when no row is selected; otherwise the a1 value of the current cell's row is
        ' captured after the table edits.
        SortRow = ""
        If DatagridViewAuswertung.SelectedRows.Count > 0 Then
            If Not IsNothing(DatagridViewAuswertung.CurrentCell.RowIndex) AndAlso
            Not DatagridViewAuswertung.CurrentCell.RowIndex < 0 Then
                SortRow = DatagridViewAuswertung.Rows(DatagridViewAuswertung.CurrentCell.RowIndex).Cells("a1").Value.ToString
            End If
        End If

        ' Refilters with the captured identifier, then unlocks the form.
        Call Filtern(SortRow, False, False)

        Call FormFrei()

    End Sub
#End Region


    ''' <summary>
    ''' Builds SubMenu from the current selections. The a1 entry is always first, and a2, a5, a6 and
    ''' a7 entries (a7 only when Special_ColIsVisible) are added the first time any selected row has
    ''' a non-empty value there. Each item's Tag is "AllplanFill|" plus the column.
    ''' </summary>
    Private Sub But_AllplanFill_MouseDown(sender As Object, e As MouseEventArgs) Handles But_AllplanFill.MouseDown
        On Error Resume Next

        Dim A2_isvorhanden As Boolean = False
        Dim A5_isvorhanden As Boolean = False
        Dim A6_isvorhanden As Boolean = False
        Dim A7_isvorhanden As Boolean = False

        SubMenu.Items.Clear()

        SubMenu.Items.Add(SprachInfo(194) & ": " & DatagridViewAuswertung.Columns("a1").HeaderText, Nothing, AddressOf SubMenu_Click)
        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|a1"

        With DatagridViewAuswertung
            If .SelectedRows.Count > 0 Then
                For i = 0 To .SelectedRows.Count - 1
                    If Not A2_isvorhanden AndAlso .SelectedRows(i).Cells("a2").Value.ToString <> "" Then
                        A2_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(194) & ": " & DatagridViewAuswertung.Columns("a2").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|a2"
                        ' The scan stops early only once all four optional entries are present.
                        If A5_isvorhanden And A6_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If Not A5_isvorhanden AndAlso .SelectedRows(i).Cells("a5").Value.ToString <> "" Then
                        A5_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(194) & ": " & DatagridViewAuswertung.Columns("a5").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|a5"
                        If A2_isvorhanden And A6_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If Not A6_isvorhanden AndAlso .SelectedRows(i).Cells("a6").Value.ToString <> "" Then
                        A6_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(194) & ": " & DatagridViewAuswertung.Columns("a6").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|a6"
                        If A2_isvorhanden And A5_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If (Special_ColIsVisible = True) AndAlso
                       Not A7_isvorhanden AndAlso
                       .SelectedRows(i).Cells("a7").Value.ToString <> "" Then
                        A7_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(194) & ": " & DatagridViewAuswertung.Columns("a7").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|a7"
                        If A2_isvorhanden And A5_isvorhanden And A6_isvorhanden Then
                            Exit For
                        End If
                    End If

                Next
            End If
        End With

        ' Flags are cleared so the sub grid's selection is checked on its own.
        A2_isvorhanden = False
        A5_isvorhanden = False
        A6_isvorhanden = False
        A7_isvorhanden = False

        With DatagridViewSUB
            If .SelectedRows.Count > 0 Then
                ' Sub-grid items use an "x" prefix in the tag so AllplanFill reads
                ' DatagridViewSUB; their labels use the evaluation grid's headers.
                SubMenu.Items.Add("-", Nothing, AddressOf SubMenu_Click)

                SubMenu.Items.Add(SprachInfo(195) & ": " & DatagridViewAuswertung.Columns("a1").HeaderText, Nothing, AddressOf SubMenu_Click)
                SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|x1"
                For i = 0 To .SelectedRows.Count - 1
                    If Not A2_isvorhanden AndAlso .SelectedRows(i).Cells("a2").Value.ToString <> "" Then
                        A2_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(195) & ": " & DatagridViewAuswertung.Columns("a2").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|x2"
                        If A5_isvorhanden And A6_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If Not A5_isvorhanden AndAlso .SelectedRows(i).Cells("a5").Value.ToString <> "" Then
                        A5_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(195) & ": " & DatagridViewAuswertung.Columns("a5").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|x5"
                        If A2_isvorhanden And A6_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If Not A6_isvorhanden AndAlso .SelectedRows(i).Cells("a6").Value.ToString <> "" Then
                        A6_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(195) & ": " & DatagridViewAuswertung.Columns("a6").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|x6"
                        If A2_isvorhanden And A5_isvorhanden And A7_isvorhanden Then
                            Exit For
                        End If
                    End If

                    If (Special_ColIsVisible = True) AndAlso
                       Not A7_isvorhanden AndAlso
                       .SelectedRows(i).Cells("a7").Value.ToString <> "" Then
                        A7_isvorhanden = True
                        SubMenu.Items.Add(SprachInfo(195) & ": " & DatagridViewAuswertung.Columns("a7").HeaderText, Nothing, AddressOf SubMenu_Click)
                        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanFill|x7"
                        If A2_isvorhanden And A5_isvorhanden And A6_isvorhanden Then
                            Exit For
                        End If
                    End If

                Next
            End If
        End With

        ' With only the a1 entry there is nothing to choose, so the fill runs at once; otherwise
        ' the menu opens at the click point on the button.
        If SubMenu.Items.Count = 1 Then
            Call AllplanFill("a1")
        Else
            Call SubMenu.Show(But_AllplanFill, e.Location)
        End If

    End Sub
    ''' <summary>
    ''' Chooses the grid from nCol, gathers identifiers from the selected rows and calls
    ''' SetAllplanSelect once per identifier.
    ''' </summary>
    Private Sub AllplanFill(nCol As String)
        On Error Resume Next
        Fokus.Focus()

        Dim Err As Integer
        Dim listComponentID As String = ""
        Dim ok As Integer = 0

        ' Same preliminary call and exits as in AllplanSenden, made before the form is locked.
        ok = SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197), SprachInfo(198)) 'select new content

        If ok = -2 Then Exit Sub
        If ok <> 1 Then
            MsgBox("Allplan " & App_Version & ": " & SprachInfo(191) & vbNewLine & SprachInfo(192) & vbNewLine & Allpl_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        Dim myGrid As DataGridView = DatagridViewAuswertung

        ' "b4" selects MengeAVA; a leading x selects DatagridViewSUB and becomes a, so "x5" reads
        ' column a5.
        If nCol = "b4" Then
            myGrid = MengeAVA
        ElseIf Strings.Left(nCol, 1).ToLower = "x".ToLower Then
            myGrid = DatagridViewSUB
            nCol = Strings.Replace(nCol, "x", "a")
        End If
        ' Leaves before locking when there is nothing to fill.
        If myGrid.Rows.Count = 0 OrElse
            myGrid.SelectedRows.Count = 0 Then Exit Sub

        Call FormSperren(SprachInfo(196) & " ...", But_AllplanFill, True, True)

        With myGrid
            If .SelectedRows.Count > 0 Then

                Dim FillElements As New ArrayList
                For slR As Integer = 0 To .SelectedRows.Count - 1
                    If .Item(nCol, .SelectedRows(slR).Index).Value.ToString.Trim <> "" Then
                        ' Columns ending in 5 or 6 hold slash-separated lists, so "W1/W2" adds W1
                        ' and W2 separately.
                        If Strings.Right(nCol, 1) = "5" Or Strings.Right(nCol, 1) = "6" Then
                            Dim ColListE() As String = Split(.Item(nCol, .SelectedRows(slR).Index).Value.ToString, "/")
                            For z As Integer = 0 To UBound(ColListE)
                                If ColListE(z) <> "" Then
                                    FillElements.Add(ColListE(z).Trim)
                                End If
                            Next
                        Else
                            FillElements.Add(.Item(nCol, .SelectedRows(slR).Index).Value.ToString.Trim)
                        End If
                    End If
                Next

                ' Two identifier codes from SprachInfo joined by a pipe and matched against
                ' characters 5 to 7 of each element.
                Dim lstNichtBearbeiten As String = SprachInfo("Comp_ID_MainWall") & "|" & SprachInfo("Comp_ID_RoomGroup")

                ' The For bound is evaluated once, so a1 values appended inside this loop are not
                ' visited by it; matching elements are expanded into the a1 values of table rows
                ' whose a2 equals them.
                For fE As Integer = 0 To FillElements.Count - 1
                    If Mid(FillElements(fE), 5, 3) <> "" AndAlso InStr("|||" & lstNichtBearbeiten & "|||", Mid(FillElements(fE), 5, 3)) > 0 Then
                        Dim foundRows() As DataRow = dt.Select("a2 = '" & FillElements(fE) & "'")
                        For Each foundRow As DataRow In foundRows
                            FillElements.Add(foundRow("a1".ToString.Trim))
                        Next
                    End If
                Next
                ' Runs backwards so RemoveAt does not shift elements not yet checked; every
                ' element matching the code rule is dropped, including appended ones if they
                ' match.
                For fE As Integer = FillElements.Count - 1 To 0 Step -1
                    If Mid(FillElements(fE), 5, 3) <> "" AndAlso InStr("|||" & lstNichtBearbeiten & "|||", Mid(FillElements(fE), 5, 3)) > 0 Then
                        FillElements.RemoveAt(fE)
                    End If
                Next

                ' Sorted with the default comparer; duplicates are kept and selected again.
                FillElements.Sort()

                Dim AllplanInfotext1 As String = SprachInfo(197)
                Dim AllplanInfotext2 As String = SprachInfo(198)

                For fE As Integer = 0 To FillElements.Count - 1
                    If InfoBoxCancel Then
                        If MsgBox(SprachInfo(140), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
                            Exit For
                        Else
                            InfoBoxCancel = False
                        End If
                    End If

                    ' With 4 elements, fE = 0 fills a quarter of the bar.
                    InfoProgress.Width = CInt(InfoProgressHG.Width * ((fE + 1) / (FillElements.Count)))
                    InfoProgress.Refresh()
                    Err = SetAllplanSelect(FillElements(fE), Allpl_ErrInfo, AllplanInfotext1, AllplanInfotext2) 'Select new content

                    ' -2 unlocks the form before leaving; other failures are only logged and the
                    ' loop goes on.
                    If Err = -2 Then
                        Call FormFrei()
                        Exit Sub
                    End If
                    If Err <> 1 Then
                        Debug.Print("Error FindAndMarkElementsByComponentID")
                    End If
                Next

            End If
        End With

        ' Releases the lock taken by FormSperren.
        Call FormFrei()
    End Sub
End Class
