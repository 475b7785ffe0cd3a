' Shows a comparison dialog of stored values (formula, filter, sort and several ID strings)
' against the current values of an edit form, and lets the user confirm or cancel. The caller must
' run Initialize first: it stores the edit form and the main form, lays out the controls and fills
' the four-column grid. After the form is displayed, the Shown handler splits the remaining grid
' width between the stored and current columns. The checkbox cells use their Tag as an on/off
' switch: CellClick toggles only cells whose Tag is True and mirrors rows 0 and 1, and
' CellPainting hides cells whose Tag is False. The outcome goes back through the shared TempString
' variable, "ok" for confirm and "" for cancel.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.DataGridViewColumn
Imports System.Windows.Forms.DataGridViewCell

Public Class Form_MultiUse

    'Update 13.03. 19

    'mouse
    Dim nStartPos As Point
    Dim nDragPos As Point

    'sonstiges
    Dim Rahmen As Integer = 10
    Dim einlesen As Boolean = False

    'grid / new design 2016
    Dim SuchZeile As Integer = 0
    Private HandlerKeyPress As Boolean = False
    Private HandlerColumn As Integer = -1
    Private HandlerRow As Integer = -1
    Dim ComboOwnBeforeEdit As String = ""

    Dim TreeviewSelector As TreeNode = Nothing
    Dim VorschlagsKnoten As String = ""

    ''' <summary>
    ''' Both forms are set by Initialize. xForm supplies the current values and the formula panel
    ''' height; mForm supplies the grid header and row heights and the selection counts.
    ''' </summary>
    Dim xForm As AttributEditor.Form_MultiEdit
    Dim mForm As Form_Main


    ' nNodeTag = Leerstring + gewählter Knoten bei Doppelklick in MultiEdit
    Public Function Initialize(nForm1 As Form, nForm2 As Form, nNodeTag As ArrayList, nDoubleClick As Boolean) As Boolean

        ' Any exception in this block makes Initialize return False, possibly after part of the
        ' layout is done. The two forms are assigned to typed fields, so a form of another type
        ' fails here. Indices 0 to 7 of nNodeTag are read: 0 formula, 1 filter, 2 sort, 3 to 7 the
        ' stored ID strings. A list with fewer than eight entries also ends in False.
        Try
            '1
            '*******************************************************************************************************************
            '*** Nachbereitung
            '*******************************************************************************************************************
            xForm = nForm1
            mForm = nForm2

            '2
            '*******************************************************************************************************************
            '*** Feste Texte einblenden
            '*******************************************************************************************************************

            If nDoubleClick = True Then
                ' Double-click mode is 100 pixels taller, leaving room for the formula box above
                ' the grid.
                Me.Width = 640
                Me.Height = 340

                Me.HeaderLabel.Text = SprachInfo(556)
                Me.ToolTipInfo.SetToolTip(Me.FilterOk, SprachInfo(556) & " " & SprachInfo(403) & " ...")
            Else
                Me.Width = 640
                Me.Height = 240

                Me.HeaderLabel.Text = SprachInfo(557) & "?"
                Me.ToolTipInfo.SetToolTip(Me.FilterOk, SprachInfo(557) & " " & SprachInfo(403) & " ...")
            End If

            '5
            '*******************************************************************************************************************
            '*** Texte einläsen
            '*******************************************************************************************************************

            Allg_Formel.Text = nNodeTag(0).ToString

            Attribute_Label.Text = SprachInfo(409)

            HeaderLabel.Text = SprachInfo(560)

            Allg_FormelLabel.Text = SprachInfo(386)

            Me.ToolTipInfo.SetToolTip(Me.FilterCancel, SprachInfo(402))


            '6
            '*******************************************************************************************************************
            '*** Fenstererstellung
            '*******************************************************************************************************************

            '* Sichtbarkeit
            HeaderLabel.Left = 0
            ' The header spans the full client width and takes its height from the Header control.
            HeaderLabel.Top = 0
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            ' Cancel sits in the bottom-right corner, and the anchors keep it there if the form is
            ' resized.
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterCancel.Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right

            ' OK is placed one Cancel-width to the left, plus one pixel. This assumes both buttons
            ' are equally wide. For example, client width 624 and width 80 give Cancel.Left 544
            ' and OK.Left 465.
            FilterOk.Left = FilterCancel.Left - FilterCancel.Width + 1
            FilterOk.Top = Me.ClientRectangle.Height - FilterOk.Height
            FilterOk.Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right

            FilterHG.Height = FilterCancel.Height - 1
            FilterLinie.Height = 1

            '* Sonstiges
            Allg_FormelLabel.Top = HeaderLabel.Height + Rahmen
            Allg_FormelLabel.Left = Rahmen

            Allg_FormelP.Top = Allg_FormelLabel.Top + Allg_FormelLabel.Height
            Allg_FormelP.Left = Rahmen
            Allg_FormelP.Width = Me.ClientRectangle.Width - Rahmen - Rahmen
            ' The panel height is copied from the edit form's formula panel, so both boxes show
            ' the same number of lines.
            Allg_FormelP.Height = xForm.Allg_FormelP.Height

            ' The textbox sits 1 pixel inside its panel on every side, hence width and height
            ' minus 2, leaving a one-pixel frame.
            Allg_Formel.Top = 1
            Allg_Formel.Left = 1
            Allg_Formel.Width = Allg_FormelP.Width - 2
            Allg_Formel.Height = Allg_FormelP.Height - 2
            Allg_Formel.Multiline = True

            '//////////////////////////////////////////////////////////////////////////////////
            If nDoubleClick = True Then
                ' The grid panel starts one margin below the formula panel and reaches down to one
                ' margin above FilterLinie. For example, with FilterLinie.Top 300 and
                ' Attribute_HG.Top 150, the height is 140. FilterLinie.Top is not set in this
                ' method.
                Attribute_Label.Top = Allg_FormelP.Top + Allg_FormelP.Height + Rahmen
                Attribute_Label.Left = Rahmen

                Attribute_HG.Top = Attribute_Label.Top + Attribute_Label.Height
                Attribute_HG.Left = Rahmen
                Attribute_HG.Width = Me.ClientRectangle.Width - Rahmen - Rahmen
                Attribute_HG.Height = FilterLinie.Top - Attribute_HG.Top - Rahmen

                Attribute.Top = 1
                Attribute.Left = 1
                Attribute.Width = Attribute_HG.Width - 2
                Attribute.Height = Attribute_HG.Height - 2
            Else
                ' Without a double-click, the grid takes the formula box's place and the formula
                ' controls are hidden. The formula comparison is then shown as the first grid row
                ' instead.
                Attribute_Label.Top = Allg_FormelLabel.Top
                Attribute_Label.Left = Rahmen

                Attribute_HG.Top = Allg_FormelLabel.Top + Allg_FormelLabel.Height
                Attribute_HG.Left = Rahmen
                Attribute_HG.Width = Me.ClientRectangle.Width - Rahmen - Rahmen
                Attribute_HG.Height = FilterLinie.Top - Attribute_HG.Top - Rahmen

                Attribute.Top = 1
                Attribute.Left = 1
                Attribute.Width = Attribute_HG.Width - 2
                Attribute.Height = Attribute_HG.Height - 2

                Allg_FormelLabel.Visible = False
                Allg_FormelP.Visible = False
            End If


            '2020
            With Attribute
                ' Layout stays suspended until ResumeLayout(True) at the end of this block. An
                ' exception in between skips the resume.
                .SuspendLayout()
                ' Header and row heights are taken from the main form's grid, so both grids look
                ' alike.
                .ColumnHeadersHeight = mForm.DatagridViewAuswertung.ColumnHeadersHeight
                .RowTemplate.Height = mForm.DatagridViewAuswertung.RowTemplate.Height

                ' Existing columns and rows are cleared first, so a repeated Initialize does not
                ' add duplicates.
                .Columns.Clear()
                .Rows.Clear()
                .BackgroundColor = Me.BackColor
                .MultiSelect = False


                Dim nGridColumn As DataGridViewColumn = Nothing
                Dim nIndex As Integer

                '//////////////////////////////////////////////////////////////////////////////////
                'CheckBox
                nGridColumn = GetColType(2)
                nGridColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                nGridColumn.FillWeight = 2
                nGridColumn.Name = "aCHECK"
                nGridColumn.HeaderText = ""
                nGridColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Format = False
                nGridColumn.Width = 18
                nGridColumn.Resizable = DataGridViewTriState.[False]
                .Columns.Add(nGridColumn)

                '//////////////////////////////////////////////////////////////////////////////////
                'SpalteTyp
                nGridColumn = GetColType(0)
                nGridColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                nGridColumn.FillWeight = 2
                nGridColumn.Name = "aColType"
                nGridColumn.HeaderText = ""
                nGridColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Format = ""
                nGridColumn.Width = 200
                .Columns.Add(nGridColumn)

                '//////////////////////////////////////////////////////////////////////////////////
                'SpalteGespeichert
                nGridColumn = GetColType(0)
                nGridColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                nGridColumn.FillWeight = 2
                nGridColumn.Name = "aColGesp"
                nGridColumn.HeaderText = SprachInfo(558) '"Ursprung"
                nGridColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Format = ""
                nGridColumn.Width = 200
                .Columns.Add(nGridColumn)

                '//////////////////////////////////////////////////////////////////////////////////
                'SpalteAktuell
                nGridColumn = GetColType(0)
                nGridColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                nGridColumn.FillWeight = 2
                nGridColumn.Name = "aColAkt"
                nGridColumn.HeaderText = SprachInfo(559) '"Editiert"
                nGridColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                nGridColumn.DefaultCellStyle.Format = ""
                nGridColumn.Width = 200
                .Columns.Add(nGridColumn)

                '//////////////////////////////////////////////////////////////////////////////////
                If nDoubleClick = False Then
                    nIndex = .Rows.Add() 'Formel
                    With .Rows(nIndex)
                        .Cells("aCHECK").Value = False
                        ' The Tag marks whether the checkbox is active: with False, CellClick
                        ' ignores the cell and CellPainting hides it.
                        .Cells("aCHECK").Tag = False
                        .Cells("aColType").Value = "Formel"
                        .Cells("aColGesp").Value = nNodeTag(0).ToString
                        .Cells("aColAkt").Value = xForm.Allg_Formel.Text

                        ' Tooltips repeat the cell text, so long formulas stay readable in narrow
                        ' columns.
                        .Cells("aColGesp").ToolTipText = .Cells("aColGesp").Value
                        .Cells("aColAkt").ToolTipText = .Cells("aColAkt").Value
                    End With
                End If

                nIndex = .Rows.Add() 'Filter
                With .Rows(nIndex)
                    ' The filter box starts checked only when the count of selected rows in the
                    ' main grid equals its row count. For example, 5 of 5 gives True and 3 of 5
                    ' gives False. An empty grid (0 of 0) also gives True.
                    If mForm.DatagridViewAuswertung.SelectedRows.Count = mForm.DatagridViewAuswertung.Rows.Count Then
                        .Cells("aCHECK").Value = True
                        .Cells("aCHECK").Tag = True
                    Else
                        .Cells("aCHECK").Value = False
                        .Cells("aCHECK").Tag = False
                    End If
                    .Cells("aColType").Value = SprachInfo(336)
                    .Cells("aColGesp").Value = nNodeTag(1).ToString
                    .Cells("aColAkt").Value = xForm.xFilter


                    .Cells("aColGesp").ToolTipText = .Cells("aColGesp").Value
                    .Cells("aColAkt").ToolTipText = .Cells("aColAkt").Value
                End With

                nIndex = .Rows.Add() 'Sortierung
                With .Rows(nIndex)
                    If mForm.DatagridViewAuswertung.SelectedRows.Count = mForm.DatagridViewAuswertung.Rows.Count Then
                        .Cells("aCHECK").Value = True
                        .Cells("aCHECK").Tag = True
                    Else
                        .Cells("aCHECK").Value = False
                        .Cells("aCHECK").Tag = False
                    End If
                    .Cells("aColType").Value = SprachInfo(543)
                    ' ASC and DESC are replaced by arrows for display on both sides. For example,
                    ' "Name ASC, Date DESC" becomes "Name ↑, Date ↓".
                    .Cells("aColGesp").Value = nNodeTag(2).ToString.Replace("ASC", "↑").Replace("DESC", "↓")
                    .Cells("aColAkt").Value = xForm.xSort.Replace("ASC", "↑").Replace("DESC", "↓")

                    .Cells("aColGesp").ToolTipText = .Cells("aColGesp").Value
                    .Cells("aColAkt").ToolTipText = .Cells("aColAkt").Value

                End With

                ' The ID rows are always checked and active. Hyphens are removed from both sides
                ' so the two strings compare in the same form, for example "12-34" shows as
                ' "1234".
                nIndex = .Rows.Add() 'ID
                With .Rows(nIndex)
                    .Cells("aCHECK").Value = True
                    .Cells("aCHECK").Tag = True
                    .Cells("aColType").Value = AllplKey_Allright_Bauteil_ID
                    .Cells("aColGesp").Value = nNodeTag(3).ToString.Replace("-", "")
                    .Cells("aColAkt").Value = xForm.xAllplanBauteilID.ToString.Replace("-", "")
                End With

                nIndex = .Rows.Add() 'Parent
                With .Rows(nIndex)
                    .Cells("aCHECK").Value = True
                    .Cells("aCHECK").Tag = True
                    .Cells("aColType").Value = "Allplan_Parent"
                    .Cells("aColGesp").Value = nNodeTag(4).ToString.Replace("-", "")
                    .Cells("aColAkt").Value = xForm.xAllplanParent.ToString.Replace("-", "")
                End With

                nIndex = .Rows.Add() 'Room
                With .Rows(nIndex)
                    .Cells("aCHECK").Value = True
                    .Cells("aCHECK").Tag = True
                    .Cells("aColType").Value = "Allplan_Room"
                    .Cells("aColGesp").Value = nNodeTag(5).ToString.Replace("-", "")
                    .Cells("aColAkt").Value = xForm.xAllplanRoom.ToString.Replace("-", "")
                End With

                nIndex = .Rows.Add() 'Wall
                With .Rows(nIndex)
                    .Cells("aCHECK").Value = True
                    .Cells("aCHECK").Tag = True
                    .Cells("aColType").Value = "Allplan_Wall"
                    .Cells("aColGesp").Value = nNodeTag(6).ToString.Replace("-", "")
                    .Cells("aColAkt").Value = xForm.xAllplanWall.ToString.Replace("-", "")
                End With

                nIndex = .Rows.Add() 'Child
                With .Rows(nIndex)
                    .Cells("aCHECK").Tag = True
                    .Cells("aCHECK").Value = True
                    .Cells("aColType").Value = "Allplan_Child"
                    .Cells("aColGesp").Value = nNodeTag(7).ToString.Replace("-", "")
                    .Cells("aColAkt").Value = xForm.xAllplanChild.ToString.Replace("-", "")
                End With

                '//////////////////////////////////////////////////////////////////////////////////
                If nDoubleClick = True Then
                    ' The checkbox column is visible only in double-click mode. Its values are
                    ' still filled in the other mode.
                    .Columns("aCHECK").Visible = True
                Else
                    .Columns("aCHECK").Visible = False
                End If


                ' The type column is sized to its content; the Shown handler then shares the
                ' remaining width.
                .AutoResizeColumn(.Columns("aColType").Index)
                .ResumeLayout(True)
            End With


            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Function GetColType(Optional ByVal nSonder As Integer = 0) As DataGridViewColumn
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Type code 0 gives a text column, 1 a ComboOwn column and 2 a checkbox column. Any other
        ' code returns Nothing, and Initialize then fails on the first property access and returns
        ' False.
        If nSonder = 0 Then 'Textbox
            GetColType = New DataGridViewTextBoxColumn()
        ElseIf nSonder = 1 Then
            GetColType = New MyAtribEditorControls.DataGridViewComboOwnColumn()
        ElseIf nSonder = 2 Then
            GetColType = New DataGridViewCheckBoxColumn()
        End If

    End Function


    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub Form_FillEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '-----------------------------------------------------------------------------------------------------------------------
        'Autoresize 2020
        '11.02.19
        On Error Resume Next

        ' This runs after display, when the grid width is final. nw starts as the grid width minus
        ' the row headers. It then loses the width of every visible column except the last two,
        ' and the width of the grid's second child control when that is visible. For example,
        ' width 600, row headers 40 and columns 18 and 120 give nw 422, so 211 and 211. With nw
        ' 421, CInt(210.5) rounds to even, 210, so the columns get 210 and 211.
        With Attribute
            Dim nw As Integer = .Width - .RowHeadersWidth
            For i As Integer = 0 To .Columns.Count - 3
                If .Columns(i).Visible = True Then nw -= .Columns(i).Width
            Next
            If .Controls(1).Visible Then nw -= .Controls(1).Width
            .Columns("aColGesp").Width = CInt(nw / 2)
            .Columns("aColAkt").Width = nw - CInt(nw / 2)
        End With
    End Sub


    '-----------------------------------------------------------------------------------------------------------------------
#Region "Mouse"
    Private Sub HeaderLabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Only a left-button press starts a drag. Both positions are kept in screen coordinates,
        ' so moving the form does not change the reference.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = Me.PointToScreen(New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Sub HeaderLabel_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' The form moves by the cursor's screen offset since MouseDown. For example, start
        ' (100,100), drag point (150,110) and cursor now at (170,130) give the location (120,120).
        ' The form is drawn semi-transparent while dragging.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim nEndPos As Point = Me.PointToScreen(New System.Drawing.Point(e.X, e.Y))
            Me.Location = New System.Drawing.Point(nStartPos.X + nEndPos.X - nDragPos.X, nStartPos.Y + nEndPos.Y - nDragPos.Y)
            Me.Opacity = 0.7
        End If
    End Sub

    Private Sub HeaderLabel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Full opacity is restored on any button release, even when no drag took place.
        Me.Opacity = 1
    End Sub


    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub FilterCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterCancel.MouseDown
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' The caller reads TempString after the form closes, "" for cancel. Both buttons act on
        ' MouseDown of any mouse button, not on Click.
        TempString = ""
        Me.Close()
    End Sub

    Private Sub FilterOk_MouseDown(sender As Object, e As MouseEventArgs) Handles FilterOk.MouseDown
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' "ok" tells the caller that the user confirmed.
        TempString = "ok"
        Me.Close()
    End Sub

#End Region

    '2019
    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub Attribute_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Attribute.CellClick
        '-----------------------------------------------------------------------------------------------------------------------
        On Error Resume Next


        ' Toggling is done here by hand and only for cells whose Tag is True. Clicking row 0 or
        ' row 1 sets the other of the two to the same new value, so the two always change
        ' together.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = Attribute.Columns("aCHECK").Index Then
            If Attribute.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = True Then
                If Attribute.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                    Attribute.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
                    If e.RowIndex = 0 Then Attribute.Rows(1).Cells(e.ColumnIndex).Value = True
                    If e.RowIndex = 1 Then Attribute.Rows(0).Cells(e.ColumnIndex).Value = True
                Else
                    Attribute.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
                    If e.RowIndex = 0 Then Attribute.Rows(1).Cells(e.ColumnIndex).Value = False
                    If e.RowIndex = 1 Then Attribute.Rows(0).Cells(e.ColumnIndex).Value = False
                End If
            End If
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub Attribute_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Attribute.CellPainting
        '-----------------------------------------------------------------------------------------------------------------------
        'Damit man die CheckBox unsichtbar schalten kann

        If e.RowIndex >= 0 AndAlso e.ColumnIndex = Attribute.Columns("aCHECK").Index Then

            ' For cells whose Tag is False, only the background is painted. Setting Handled
            ' suppresses the default drawing, so the checkbox does not appear. These are the
            ' formula row and the filter and sort rows when not every main-grid row is selected.
            If Attribute.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = False Then
                e.PaintBackground(e.ClipBounds, True)
                e.Handled = True
            End If

        End If

    End Sub
End Class
