' Shows a movable popup that lets the user pick a layer from the global Allpl_ arrays, laid out in
' an iGrid as a three-level tree of main group, subgroup and layer rows. Initialize must run
' before the form is shown: it stores the caller's grid, cell and geometry in fields, places the
' form next to a DataGridView cell or at given coordinates, fills the tree, and preselects the
' layer already in the cell or the passed search string. Enter in the search box steps through
' matching rows, using SuchZeile as the position to resume from, and expands each match's parent
' rows. Double-clicking a layer row writes the abbreviation and full name back to the caller's
' grid row, or to TempLayerShort/TempLayerName when no row index was given, and closes the form.
Imports EvteRio.Windows.iGridLib

Public Class Form_Layer

#Region "Deklarationen"

    ''' <summary>
    ''' nStartPos is the form location when the left button went down on the header, and nDragPos is
    ''' the screen point of that press; MouseMove adds the mouse's offset from nDragPos to
    ''' nStartPos.
    ''' </summary>
    Private nStartPos As Drawing.Point, nDragPos As Drawing.Point
    Private TreeviewSelector As TreeNode = Nothing
    ''' <summary>
    ''' Row index where the next Enter search begins, so repeated Enter presses move on to the next
    ''' match; it is reset to 0 by text changes and by any key other than Enter.
    ''' </summary>
    Private SuchZeile As Integer = 0

    ''' <summary>
    ''' Caller context stored by Initialize. xRowIndex &gt; -1 means cell mode, where the form is
    ''' placed beside that grid cell and the choice is written back into it; otherwise
    ''' xLeft/xTop/xHeight/xWidth place the form and the choice goes to the Temp variables.
    ''' </summary>
    Private xDatagridViewAuswertung As DataGridView
    Private xColumnIndex, xRowIndex As Integer
    Private xLeft, xTop, xHeight, xWidth As Integer

#End Region

#Region "Form - Events"

    ''' <summary>
    ''' Returns False when any step throws, or in cell mode when the form ends up with Left or Top
    ''' equal to 0. nSuchString is used for preselection only when the cell holds no abbreviation.
    ''' </summary>
    Public Function Initialize(ByVal nDatagridViewAuswertung As DataGridView, ByVal nColumnIndex As Integer, ByVal nRowIndex As Integer, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nHeight As Integer, ByVal nWidth As Integer, Optional ByVal nSuchString As String = "") As Boolean

        Try

            xDatagridViewAuswertung = nDatagridViewAuswertung
            xColumnIndex = nColumnIndex
            xRowIndex = nRowIndex
            xLeft = nLeft
            xTop = nTop
            xHeight = nHeight
            xWidth = nWidth

            HeaderLabel.Text = SprachInfo(456, "", "", "", "", "", "", "") ' "Layer"

            ' ToolTips belegen
            ToolTipInfo.SetToolTip(FilterCancel, SprachInfo(402, "", "", "", "", "", "", "")) '"Dialog Schliessen"
            ToolTipInfo.SetToolTip(Suche, SprachInfo(415, "", "", "", "", "", "", "") & " ...") ' "Suchen ..."

            ' Die Überschrift
            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            HeaderLabel.Width = ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            FilterHG.Height = FilterCancel.Height - 1
            FilterLinie.Height = 1

            FilterCancel.Left = (Me.ClientRectangle.Width - FilterCancel.Width)
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height

            ' Centers the search box vertically inside the cancel button's height and uses the
            ' same gap as its left inset. For example, with a 24 px button and a 20 px box, sx =
            ' 2, so the box starts 2 px below the button's top, at Left 3, and its width is
            ' FilterCancel.Left - 6.
            Dim sx As Integer = (FilterCancel.Height - Suche.Height) / 2
            Suche.Top = FilterCancel.Top + sx
            Suche.Left = sx + 1
            Suche.Width = FilterCancel.Left - sx - sx - 2
            Suche.BackColor = Color.White
            ' The background panel is one pixel larger on every side than the search box, giving
            ' it a frame.
            SucheHG.Top = Suche.Top - 1
            SucheHG.Left = Suche.Left - 1
            SucheHG.Width = Suche.Width + 2
            SucheHG.Height = Suche.Height + 2

            Dim xCellLeft, xCellWidth As Integer
            Dim xPointReferenzfenster As Point
            If xRowIndex > -1 Then   ' abhängig vom aufrufenden Fenster
                ' Cell mode: the form is placed to the right of the cell, its top just below the
                ' column headers, and its height matches the grid body.
                xCellLeft = xDatagridViewAuswertung.Location.X + xDatagridViewAuswertung.GetCellDisplayRectangle(xColumnIndex, xRowIndex, True).Location.X - 1
                xCellWidth = xDatagridViewAuswertung.Columns(nColumnIndex).Width
                ' Position des übergebenen Fenster auf dem Desktop ermitteln
                xPointReferenzfenster = xDatagridViewAuswertung.PointToScreen(New Point(0, 0))
                Me.Top = xPointReferenzfenster.Y + xDatagridViewAuswertung.ColumnHeadersHeight
                Me.Left = xPointReferenzfenster.X + xCellLeft + xCellWidth
                Me.Width = 400
                Me.Height = xDatagridViewAuswertung.Height - xDatagridViewAuswertung.ColumnHeadersHeight

                ' If the popup would reach past the grid's right edge, it flips to the left of the
                ' cell. For example, with a cell at 300, a cell width of 100 and a form width of
                ' 400, 800 exceeds a 700 px grid, so Left becomes screen X + 300 - 400.
                If xCellLeft + xCellWidth + Me.Width > xDatagridViewAuswertung.Width Then Me.Left = xPointReferenzfenster.X + xCellLeft - Me.Width

            Else
                Me.Width = 400
                ' Free mode: a height of 0 falls back to 500. A width of 0 makes xLeft the form's
                ' left edge; otherwise the form is right-aligned to xLeft + xWidth. For example,
                ' 100 + 600 - 400 gives Left 300.
                If xHeight = 0 Then Me.Height = 500 Else Me.Height = xHeight
                If xWidth = 0 Then
                    Me.Left = xLeft
                Else
                    Me.Left = (xLeft + xWidth) - Me.Width
                End If
                Me.Top = xTop
            End If

            ' Suchliste
            SuchList.BeginUpdate()
            SuchList.Items.Clear()
            SuchList.EndUpdate()

            ' Themen auflisten
            With Layer
                .BeginUpdate()
                .Rows.Clear()
                .Cols.Clear()
                .TreeLines.Visible = True
                .ReadOnly = True

                Dim xCol As iGCol
                Dim xWidthAll As Integer
                Dim xValue, xFilter As String

                ' Only Layer and LayerFullName are visible outside debug mode; the hidden columns
                ' carry the group names and the ID, which search, preselection and tooltips read.
                xCol = .Cols.Add("Layer", SprachInfo(456, "", "", "", "", "", "", "")) '"Layer"
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = True
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                xCol = .Cols.Add("LayerLevel1Name", SprachInfo(457, "", "", "", "", "", "", "")) '"Layer Hauptgruppe" 
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = App_Debug
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                xCol = .Cols.Add("LayerLevel2Name", SprachInfo(458, "", "", "", "", "", "", "")) '"Layer Untergruppe"
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = App_Debug
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                xCol = .Cols.Add("LayerAbbreviation", SprachInfo(459, "", "", "", "", "", "", "")) '"Kurzbezeichnung"
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = App_Debug
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                xCol = .Cols.Add("LayerFullName", SprachInfo(460, "", "", "", "", "", "", "")) '"Bedeutung"
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = True
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                xCol = .Cols.Add("LayerID", SprachInfo(461, "", "", "", "", "", "", "")) '"ID"
                xCol.AllowMoving = False
                xCol.SortOrder = iGSortOrder.None
                xCol.Visible = App_Debug
                xCol.DefaultCellValue = ""
                xCol.Tag = "Text"
                xCol = Nothing

                ' xValue and xFilter hold the previous entry's main group and subgroup names. A
                ' header row is inserted only when a name differs from the previous entry's, so
                ' each group gets one header only if the arrays are ordered by group.
                xValue = ""
                xFilter = ""
                Dim xRow As iGRow
                ' The Allpl_ arrays are read in parallel by index; the bound of
                ' Allpl_LayerAbbreviation sets the count, so the other arrays need at least as
                ' many elements.
                For i As Integer = 0 To UBound(Allpl_LayerAbbreviation)

                    If xValue <> Allpl_LayerLevel1Name(i) Then
                        xValue = Allpl_LayerLevel1Name(i)
                        xRow = .Rows.Add()
                        xRow.Cells("Layer").BackColor = Color.Gainsboro
                        xRow.Cells("LayerFullName").BackColor = Color.Gainsboro
                        xRow.Cells("Layer").Font = New Font(Layer.Font, FontStyle.Bold)
                        ' Main group rows fill only LayerLevel1Name, leaving LayerLevel2Name at
                        ' its default "", which is what the level-0 ancestor check tests.
                        xRow.Cells("Layer").Value = Allpl_LayerLevel1Name(i)
                        xRow.Cells("LayerLevel1Name").Value = Allpl_LayerLevel1Name(i)
                        xRow.Level = 0
                        xRow.TreeButton = CType(3, iGTreeButtonState)
                    End If

                    If xFilter <> Allpl_LayerLevel2Name(i) Then
                        xFilter = Allpl_LayerLevel2Name(i)
                        xRow = .Rows.Add()
                        xRow.Cells("Layer").BackColor = Color.WhiteSmoke
                        xRow.Cells("LayerFullName").BackColor = Color.WhiteSmoke
                        xRow.Cells("Layer").Font = New Font(Layer.Font, FontStyle.Bold)
                        xRow.Cells("Layer").Value = Allpl_LayerLevel2Name(i)
                        ' Subgroup rows carry both group names, so a layer row's ancestors can be
                        ' found by level plus matching names.
                        xRow.Cells("LayerLevel1Name").Value = Allpl_LayerLevel1Name(i)
                        xRow.Cells("LayerLevel2Name").Value = Allpl_LayerLevel2Name(i)
                        xRow.Level = 1
                        xRow.TreeButton = CType(3, iGTreeButtonState)
                    End If

                    xRow = .Rows.Add()
                    xRow.Cells("Layer").Value = Allpl_LayerAbbreviation(i)
                    xRow.Cells("LayerLevel1Name").Value = Allpl_LayerLevel1Name(i)
                    xRow.Cells("LayerLevel2Name").Value = Allpl_LayerLevel2Name(i)
                    xRow.Cells("LayerAbbreviation").Value = Allpl_LayerAbbreviation(i)
                    xRow.Cells("LayerFullName").Value = Allpl_LayerFullName(i)
                    xRow.Cells("LayerID").Value = Allpl_LayerNumber(i)
                    xRow.Level = 2
                    ' Leaf rows hold the abbreviation in the Layer column, which the double-click
                    ' handler reads back as the short name.
                    xRow.TreeButton = CType(1, iGTreeButtonState)

                Next i

                ' Spaltenbreite anpassen
                .DoAutoResizeCols()
                ' Records the width of the two visible columns before auto-sizing them, then
                ' widens or narrows the form by the change. For example, 150 + 200 = 350 before
                ' and 180 + 260 = 440 after makes the form 90 px wider.
                xWidthAll = .Cols("Layer").Width + .Cols("LayerFullName").Width
                .Cols("Layer").AutoWidth()
                .Cols("LayerFullName").AutoWidth()
                Me.Width = Me.Width + .Cols("Layer").Width + .Cols("LayerFullName").Width - xWidthAll

                .Header.Visible = False

                ' Collapses every row, so after filling only the main groups show until a
                ' preselection or search expands a path.
                For i As Integer = .Rows.Count - 1 To 0 Step -1
                    ' Alle zuklappen
                    .Rows(i).Expanded = False
                Next i

                ' nun checken, ob die entsprechende Abkürzung schon hinterlegt ist
                Dim xLayer As String = ""

                If xRowIndex > -1 Then
                    ' Cell mode takes the abbreviation currently in the caller's ColLayerShort
                    ' column as the value to preselect.
                    xLayer = Convert.ToString(xDatagridViewAuswertung.Item(ColLayerShort, xRowIndex).Value)
                End If

                If xLayer = "" AndAlso nSuchString <> "" Then
                    xLayer = nSuchString
                End If

                If xLayer <> "" Then
                    ' Every row whose abbreviation equals the value is handled, not only the
                    ' first. For each one, all earlier rows are scanned and the matching subgroup
                    ' and main group headers are expanded before the row is scrolled into view and
                    ' selected.
                    For ix As Integer = 0 To .Rows.Count - 1 Step 1
                        If .Cells(ix, "LayerAbbreviation").Text = xLayer Then
                            For ia As Integer = ix - 1 To 0 Step -1
                                If .Rows(ia).Level = 1 AndAlso .Cells(ia, "LayerLevel1Name").Text = .Cells(ix, "LayerLevel1Name").Text AndAlso
                           .Cells(ia, "LayerLevel2Name").Text = .Cells(ix, "LayerLevel2Name").Text Then
                                    .Rows(ia).Expanded = True
                                ElseIf .Rows(ia).Level = 0 AndAlso .Cells(ia, "LayerLevel1Name").Text = .Cells(ix, "LayerLevel1Name").Text AndAlso
                           .Cells(ia, "LayerLevel2Name").Text = "" Then
                                    .Rows(ia).Expanded = True
                                End If
                            Next

                            .Rows(ix).EnsureVisible()
                            .Rows(ix).Selected = True
                        End If
                    Next
                End If

                .EndUpdate()
                .Refresh()
                .Focus()
            End With

            ' In cell mode, a Left or Top of exactly 0 counts as a failed placement.
            If xRowIndex > -1 Then
                If Me.Left = 0 OrElse Me.Top = 0 Then
                    Initialize = False
                Else
                    Initialize = True
                End If
            Else
                Initialize = True
            End If

        Catch ex As Exception
            Initialize = False
        End Try

    End Function

    Private Sub HeaderLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next

        If e.Button = MouseButtons.Left Then

            nStartPos = Me.Location
            ' Screen coordinates are used because the label moves with the form, so client
            ' coordinates would not change during the drag.
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))

        End If

    End Sub

    Private Sub HeaderLabel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next

        If e.Button = MouseButtons.Left Then

            Dim nCurDrag As Point = Me.PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(nStartPos.X + nCurDrag.X - nDragPos.X, nStartPos.Y + nCurDrag.Y - nDragPos.Y)
            ' The form turns semi-transparent while dragging, and MouseUp restores full opacity.
            Opacity = 0.7

        End If

    End Sub

    Private Sub HeaderLabel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next

        Me.Opacity = 1.0

    End Sub

    Private Sub FilterCancel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterCancel.MouseDown
        On Error Resume Next

        ' Closes on MouseDown, without waiting for a click.
        Me.Close()

    End Sub

    Private Sub Suche_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Suche.TextChanged
        On Error Resume Next

        ' Any edit restarts the next search from the first row.
        SuchZeile = 0

    End Sub

    Private Sub Suche_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Suche.KeyPress
        On Error GoTo Fehler

        If e.KeyChar = Chr(Keys.Enter) Then

            Suche.Text = Trim(Suche.Text)

            ' Empty input is consumed without searching.
            If Suche.Text = "" Then
                e.Handled = True
                Exit Sub
            End If


            With Layer
                For i As Integer = SuchZeile To .Rows.Count - 1

                    ' A row matches when the text occurs case-insensitively in the abbreviation,
                    ' full name, Layer column or ID. Because the Layer column of header rows holds
                    ' group names, group headers can also match.
                    If Not (InStr(.Cells(i, "LayerAbbreviation").Text, Suche.Text, vbTextCompare) = 0 AndAlso
                      InStr(.Cells(i, "LayerFullName").Text, Suche.Text, vbTextCompare) = 0 AndAlso
                      InStr(.Cells(i, "Layer").Text, Suche.Text, vbTextCompare) = 0) OrElse
                      InStr(.Cells(i, "LayerID").Text, Suche.Text, vbTextCompare) <> 0 Then

                        ' Resumes after this row on the next Enter.
                        SuchZeile = i + 1

                        ' Expands the match's subgroup and main group headers with the same
                        ' ancestor test Initialize uses.
                        For ix As Integer = i - 1 To 0 Step -1
                            If .Rows(ix).Level = 1 AndAlso .Cells(ix, "LayerLevel1Name").Text = .Cells(i, "LayerLevel1Name").Text AndAlso
                           .Cells(ix, "LayerLevel2Name").Text = .Cells(i, "LayerLevel2Name").Text Then
                                .Rows(ix).Expanded = True
                            ElseIf .Rows(ix).Level = 0 AndAlso .Cells(ix, "LayerLevel1Name").Text = .Cells(i, "LayerLevel1Name").Text AndAlso
                           .Cells(ix, "LayerLevel2Name").Text = "" Then
                                .Rows(ix).Expanded = True
                            End If
                        Next

                        .Rows(i).EnsureVisible()
                        .Rows(i).Selected = True
                        e.Handled = True
                        Exit Sub

                    End If
                Next

            End With

            ' When nothing matches from SuchZeile to the end, the box is cleared; the change from
            ' non-empty to empty raises TextChanged, which resets SuchZeile to 0.
            Suche.Text = ""
            e.Handled = True
            Exit Sub

        End If

        ' Any key other than Enter also resets the search position; errors jump to Fehler and are
        ' ignored.
        SuchZeile = 0

Fehler:
    End Sub

    Private Sub Layer_CellDoubleClick(ByVal sender As Object, ByVal e As EvteRio.Windows.iGridLib.iGCellDoubleClickEventArgs) Handles Layer.CellDoubleClick
        On Error Resume Next

        Dim xRow As iGRow = Layer.Rows(e.RowIndex)

        ' Only leaf rows (level 2) can be picked; double-clicks on group headers do nothing.
        If xRow.Level = 2 Then


            If xRowIndex > -1 Then
                xDatagridViewAuswertung.Item(ColLayerShort, xRowIndex).Value = xRow.Cells("Layer").Text
                ' An empty ColLayerName means the caller's grid has no column for the full name,
                ' so only the abbreviation is written.
                If ColLayerName <> "" Then
                    xDatagridViewAuswertung.Item(ColLayerName, xRowIndex).Value = xRow.Cells("LayerFullName").Text
                End If
                Me.Close()
            Else
                ' Free mode hands the choice to TempLayerShort and TempLayerName, which are set
                ' before the form closes.
                TempLayerShort = xRow.Cells("Layer").Text
                TempLayerName = xRow.Cells("LayerFullName").Text
                Me.Close()
            End If


        End If

    End Sub

    Private Sub Layer_RequestCellToolTipText(ByVal sender As Object, ByVal e As EvteRio.Windows.iGridLib.iGRequestCellToolTipTextEventArgs) Handles Layer.RequestCellToolTipText
        On Error Resume Next

        With Layer
            ' Tooltips appear only on leaf rows and combine the localized labels with the row's
            ' values, with a line of 50 macron characters under the first line.
            If .Rows(e.RowIndex).Level = 2 Then
                e.Text = SprachInfo(456, "", "", "", "", "", "", "") & ": " & .Cells(e.RowIndex, "LayerAbbreviation").Text & vbCrLf & New String("¯"c, 50) & vbCrLf &
                                           SprachInfo(457, "", "", "", "", "", "", "") & ": " & .Cells(e.RowIndex, "LayerLevel1Name").Text & vbCrLf &
                                           SprachInfo(458, "", "", "", "", "", "", "") & ": " & .Cells(e.RowIndex, "LayerLevel2Name").Text & vbCrLf &
                                           SprachInfo(460, "", "", "", "", "", "", "") & ": " & .Cells(e.RowIndex, "LayerFullName").Text & vbCrLf &
                                           SprachInfo(461, "", "", "", "", "", "", "") & ": " & .Cells(e.RowIndex, "LayerID").Text

            End If
        End With

    End Sub

#End Region


End Class
