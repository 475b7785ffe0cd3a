' Handles the form's reload and send buttons for the external export file and searches the
' evaluation grid for matching rows. The reload button checks that Allpl_ExportFile exists and
' asks for confirmation, then calls ButAllplanReload. That method hides the grids, locks the form,
' reads the export, rebuilds grid and tree, then shows the grids again and unlocks the form. The
' two drop-down buttons refill the shared SubMenu with items whose Tag holds a pipe-separated
' action for SubMenu_Click. The send button passes a mode string to AllplanSenden, chosen by which
' mouse button was pressed.
Imports System.IO
Imports EvteRio.Windows.iGridLib
Imports System.Data.OleDb

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' Public flag that is True while ButAllplanReload rebuilds grid and tree; it is reset before
    ''' the column display is refreshed, so code elsewhere can tell a reload from ordinary changes.
    ''' </summary>
    Public einlesen As Boolean

    ''' <summary>
    ''' Shared by both drop-down buttons; each handler clears and refills it before showing it, so
    ''' items from one menu are not carried into the other.
    ''' </summary>
    Private SubMenu As ContextMenuStrip

    ''' <summary>
    ''' Blanked after each reload before GridRowChange(-1), so the previous row identity does not
    ''' outlive the rebuilt grid.
    ''' </summary>
    Private aktRowID As String
    ''' <summary>
    ''' Set by the reload when it picks and highlights a default tree node.
    ''' </summary>
    Private SelNode_OBJselector As TreeNode

#End Region

    ''' <summary>
    ''' Returns the indices of all grid rows whose cell in nSuchSpalte equals the search value,
    ''' joined by commas, or "" when none match. The column's Tag names its type and chooses the
    ''' comparison: integer types against CLng(nValueDouble), floating types by exact Double
    ''' equality, anything else as text against nValueText. Example: an Int32 column holding 12 in
    ''' rows 0, 3 and 7, searched with 12, gives "0,3,7".
    ''' </summary>
    Public Function GridrowAttrib(ByVal nSuchSpalte As String, ByVal nValueText As String, ByVal nValueDouble As Double) As String

        ' Errors such as an unknown column name or a Nothing Tag are not raised to the caller, who
        ' gets whatever string was built so far.
        On Error Resume Next

        ' The empty string is both the no-match result and the marker that no separator is needed
        ' before the first index.
        GridrowAttrib = ""


        Select Case DatagridViewAuswertung.Columns(nSuchSpalte).Tag.ToString
            Case "Int32", "Int64", "Integer", "Long"
                ' A search value of 0 returns "" at once, so rows holding 0 can never be found in
                ' integer columns.
                If nValueDouble = 0 Then Exit Function

                For a As Integer = 0 To DatagridViewAuswertung.Rows.Count - 1
                    ' DBNull cells are skipped before the conversion, so empty cells neither match
                    ' nor break the cast.
                    If Not IsDBNull(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value) Then
                        ' CLng rounds halves to even, so a search value of 2.5 matches cells
                        ' holding 2.
                        If CType(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value, Long) = CLng(nValueDouble) Then
                            If GridrowAttrib = "" Then
                                GridrowAttrib = a.ToString
                            Else
                                GridrowAttrib = GridrowAttrib & "," & a.ToString
                            End If
                        End If
                    End If
                Next

            Case "Double", "Decimal"
                ' Same zero short-cut as above; the comparison below is exact, so a cell computed
                ' as 0.1 + 0.2 does not match a search for 0.3.
                If nValueDouble = 0 Then Exit Function

                For a As Integer = 0 To DatagridViewAuswertung.Rows.Count - 1
                    If Not IsDBNull(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value) Then
                        If CType(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value, Double) = nValueDouble Then
                            If GridrowAttrib = "" Then
                                GridrowAttrib = a.ToString
                            Else
                                GridrowAttrib = GridrowAttrib & "," & a.ToString
                            End If
                        End If
                    End If
                Next

            ' Every other Tag compares as text and ignores nValueDouble; an empty nValueText
            ' matches cells holding "" but not DBNull cells.
            Case Else
                For a As Integer = 0 To DatagridViewAuswertung.Rows.Count - 1
                    If Not IsDBNull(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value) Then
                        If CType(DatagridViewAuswertung.Rows(a).Cells(nSuchSpalte).Value, String) = nValueText Then
                            If GridrowAttrib = "" Then
                                GridrowAttrib = a.ToString
                            Else
                                GridrowAttrib = GridrowAttrib & "," & a.ToString
                            End If
                        End If
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Runs on any mouse button. A missing export file only shows a notice; otherwise the reload
    ''' happens only after a Yes answer.
    ''' </summary>
    Private Sub But_AllplanReload_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles But_AllplanReload.MouseDown

        On Error Resume Next

        If Not System.IO.File.Exists(Allpl_ExportFile) Then
            MsgBox("Allplan " & App_Version & ": " & SprachInfo(39, "", "", "", "", "", "", "") & vbCrLf & vbCrLf & SprachInfo(171, "", "", "", "", "", "", "") & ":" & vbCrLf & Allpl_ExportFile, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        If MsgBox("Allplan " & App_Version & ": " & SprachInfo(172, "", "", "", "", "", "", "") & vbCrLf & vbCrLf & SprachInfo(171, "", "", "", "", "", "", "") & ":" & vbCrLf & Allpl_ExportFile, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.Yes Then
            ' Resets the added-file state before reloading; the reload drop-down enables its save
            ' item only while this field is empty.
            Allpl_ExportFileAdd = ""

            ButAllplanReload()

            ' Only when both AVAprj and AVAlv are set is flag 4 of AVAtoDo raised and
            ' AVAtoDoAktion run after the reload.
            If Not AVAprj = "" AndAlso Not AVAlv = "" Then
                AVAtoDo(4) = True
                AVAtoDoAktion()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the reload drop-down: save, open and add items, plus a delete item only when the
    ''' export file exists. Tags such as "AllplanReload|open" tell SubMenu_Click which action was
    ''' chosen.
    ''' </summary>
    Private Sub But_AllplanReloadX_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles But_AllplanReloadX.MouseDown

        On Error Resume Next

        Fokus.Focus()

        SubMenu.Items.Clear()
        SubMenu.Items.Add(SprachInfo(173, "", "", "", "", "", "", ""), My.Resources.Res_Images.AllplanSave, AddressOf SubMenu_Click)
        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanReload|save"
        If Not Allpl_ExportFileAdd = "" Then SubMenu.Items(SubMenu.Items.Count - 1).Enabled = False
        ' Separators share the click handler but carry no Tag.
        SubMenu.Items.Add("-", Nothing, AddressOf SubMenu_Click)
        SubMenu.Items.Add(SprachInfo(174, "", "", "", "", "", "", ""), My.Resources.Res_Images.AllplanOpen, AddressOf SubMenu_Click)
        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanReload|open"
        SubMenu.Items.Add(SprachInfo(175, "", "", "", "", "", "", ""), My.Resources.Res_Images.AllplanAdd, AddressOf SubMenu_Click)
        SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanReload|add"
        If File.Exists(Allpl_ExportFile) Then
            SubMenu.Items.Add("-", Nothing, AddressOf SubMenu_Click)
            SubMenu.Items.Add(SprachInfo(612, "", "", "", "", "", "", ""), My.Resources.Res_Images.AllplanDeleteX, AddressOf SubMenu_Click)
            SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanReload|delete"
        End If

        ' The menu opens at the cursor, converted to button coordinates; Math.Abs keeps both
        ' offsets non-negative.
        Dim pt As Point = But_AllplanReloadX.PointToClient(System.Windows.Forms.Cursor.Position)

        SubMenu.Show(But_AllplanReloadX, Math.Abs(pt.X), Math.Abs(pt.Y))
    End Sub

    ''' <summary>
    ''' The form stays locked from FormSperren to FormFrei, so the user cannot act while the export
    ''' is read into InfoTMP and grid, selector tree and form are rebuilt in that order.
    ''' </summary>
    Public Sub ButAllplanReload()

        On Error Resume Next

        Fokus.Focus()

        einlesen = True

        FilterSym.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        FilterGlob.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        FussSym.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        DataGridViewFilter.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        ' All grids stay hidden during the rebuild and are shown again in reverse order
        ' afterwards.
        DatagridViewAuswertung.Visible = False
        DataGridViewFuss.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        DatagridViewSUB.Visible = False 'Wegen Verdeckung Uberschrift Spalte
        FormSperren(SprachInfo(31, "", "", "", "", "", "", "") & " ...", But_AllplanReload, True, False)
        AllplanExportDatei(InfoTMP)
        Info.Text = SprachInfo(32, "", "", "", "", "", "", "") & " ..."
        DatagridInit()
        objSel()
        objAllpl()
        FormInit(True)
        einlesen = False

        SpaltenAnzeige("")
        SpaltenAktualisieren(False, False)
        DatagridViewSUB.Visible = True 'Wegen Verdeckung Uberschrift Spalte
        DataGridViewFuss.Visible = True 'Wegen Verdeckung Uberschrift Spalte
        DatagridViewAuswertung.Visible = True
        DataGridViewFilter.Visible = True 'Wegen Verdeckung Uberschrift Spalte
        FussSym.Visible = True 'Wegen Verdeckung Uberschrift Spalte
        FilterGlob.Visible = True 'Wegen Verdeckung Uberschrift Spalte
        FilterSym.Visible = True 'Wegen Verdeckung Uberschrift Spalte

        ' Resets the current-row state to "no row", because row positions from before the reload
        ' may no longer apply.
        aktRowID = ""
        GridRowChange(-1)

        ' If the tree has no selection, the first root whose column name is set is picked, in the
        ' order ColTyp, ColObj, ColIFC, and coloured as selected by hand.
        If IsNothing(OBJselector.SelectedNode) Then
            If Not ColTyp = "" Then
                OBJselector.SelectedNode = OBJselector.Nodes("Typ000000")
            ElseIf Not ColObj = "" Then
                OBJselector.SelectedNode = OBJselector.Nodes("Obj000000")
            ElseIf Not ColIFC = "" Then
                OBJselector.SelectedNode = OBJselector.Nodes("IFC000000")
            End If
            OBJselector.SelectedNode.BackColor = SystemColors.Highlight
            OBJselector.SelectedNode.ForeColor = Color.White
            SelNode_OBJselector = OBJselector.SelectedNode
        End If

        FormFrei()
    End Sub

    'Button ##################################################################
    Private Sub But_AllplanSendenX_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles But_AllplanSendenX.MouseDown

        ' Builds the send drop-down: two mode items, then a clear item when the selected cells
        ' qualify.
        On Error Resume Next

        Fokus.Focus()

        SubMenu.Items.Clear()

        ' The check images mirror Allpl_EnumDelete; each item's Tag carries the value to set,
        ' "False" for the first and "True" for the second.
        If Not Allpl_EnumDelete Then
            SubMenu.Items.Add(SprachInfo(176, "", "", "", "", "", "", ""), My.Resources.Res_Images.check_on, AddressOf SubMenu_Click)
            SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanSenden|False"
            SubMenu.Items.Add(SprachInfo(177, "", "", "", "", "", "", ""), My.Resources.Res_Images.check_of, AddressOf SubMenu_Click)
            SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanSenden|True"
        Else
            SubMenu.Items.Add(SprachInfo(176, "", "", "", "", "", "", ""), My.Resources.Res_Images.check_of, AddressOf SubMenu_Click)
            SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanSenden|False"
            SubMenu.Items.Add(SprachInfo(177, "", "", "", "", "", "", ""), My.Resources.Res_Images.check_on, AddressOf SubMenu_Click)
            SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanSenden|True"
        End If

        ' zST ends as the one column index shared by every selected cell, or -1 when they span
        ' columns; zInt gathers each selected row's "a1" value. Example: cells in column 5 of rows
        ' whose a1 is 10 and 14 give zST = 5 and zInt = "10,14"; a further cell in column 6 sets
        ' zST to -1 and ends the loop.
        Dim zST As Integer = -1
        Dim zInt As String = ""
        If DatagridViewAuswertung.SelectedCells.Count >= 1 Then
            For a As Integer = 0 To DatagridViewAuswertung.SelectedCells.Count - 1
                If a = 0 Then
                    zST = DatagridViewAuswertung.SelectedCells(a).ColumnIndex
                ElseIf zST <> DatagridViewAuswertung.SelectedCells(a).ColumnIndex Then
                    zST = -1
                    Exit For
                End If
                If zInt = "" Then
                    zInt = DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedCells(a).RowIndex).Value.ToString
                Else
                    zInt = zInt & "," & DatagridViewAuswertung.Item("a1", DatagridViewAuswertung.SelectedCells(a).RowIndex).Value.ToString
                End If
            Next
        End If

        ' Clearing is offered only for columns not starting with "a", not listed in LockedSpecial,
        ' LockedCol or RefCol, and not the layer name or layer short column.
        If zST > -1 Then
            If Strings.Left(DatagridViewAuswertung.Columns(zST).Name, 1) = "a" Then
                zST = -1
            ElseIf InStr("|" & LockedSpecial & LockedCol & RefCol & "|", "|" & DatagridViewAuswertung.Columns(zST).Name & "|", CompareMethod.Text) > 0 Then
                zST = -1
            ElseIf DatagridViewAuswertung.Columns(zST).Name = ColLayerName Then
                zST = -1
            ElseIf DatagridViewAuswertung.Columns(zST).Name = ColLayerShort Then
                zST = -1
            Else
                SubMenu.Items.Add("-")
                ' One row uses text 178 with the header; several rows use text 179, which also
                ' gets the row count. Both tags read like "AllplanClear|5|10,14": column index,
                ' then the a1 values.
                If Split(zInt, ",", -1, CompareMethod.Text).Count = 1 Then
                    SubMenu.Items.Add(SprachInfo(178, "", DatagridViewAuswertung.Columns(zST).HeaderText, "", "", "", "", ""), My.Resources.Res_Images.AllplanDelete, AddressOf SubMenu_Click)
                    SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanClear|" & zST & "|" & zInt
                Else
                    SubMenu.Items.Add(SprachInfo(179, "", DatagridViewAuswertung.Columns(zST).HeaderText, Split(zInt, ",", -1, CompareMethod.Text).Count, "", "", "", ""), My.Resources.Res_Images.AllplanDelete, AddressOf SubMenu_Click)
                    SubMenu.Items(SubMenu.Items.Count - 1).Tag = "AllplanClear|" & zST & "|" & zInt
                End If
            End If
        End If


        Dim pt As Point = But_AllplanSendenX.PointToClient(System.Windows.Forms.Cursor.Position)

        SubMenu.Show(But_AllplanSendenX, Math.Abs(pt.X), Math.Abs(pt.Y))

    End Sub

    ''' <summary>
    ''' A right click sends in "Debug" mode; any other button sends in "Standard" mode.
    ''' </summary>
    Private Sub But_AllplanSenden_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles But_AllplanSenden.MouseDown
        On Error Resume Next

        Fokus.Focus()

        If e.Button = Windows.Forms.MouseButtons.Right Then
            AllplanSenden("Debug")
            Exit Sub
        End If

        AllplanSenden("Standard")

    End Sub

End Class
