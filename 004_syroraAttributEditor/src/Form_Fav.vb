' Builds a two-level checkbox tree in the grid Fav from an XML attribute file. Each NEM_ATTRIB_SET
' whose KEY matches an entry of the object-file list becomes a bold parent row, and its visible
' attribute numbers become child rows. Clicking the check column toggles a parent together with
' its children, or toggles one child and recomputes the parent as checked, unchecked or
' indeterminate. After every such click, the distinct checked attribute names are joined with "|"
' into Info.Tag and the tooltip, and their count goes into Info.Text. Dragging HeaderLabel moves
' the form, and FilterCancel closes it.
Imports EvteRio.Windows.iGridLib

Public Class Form_Fav
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Form location and cursor screen position captured at MouseDown; MouseMove offsets the form
    ''' by the cursor's travel from these.
    ''' </summary>
    Private nStartPos As Point
    Private nDragPos As Point
    ''' <summary>
    ''' Pipe-joined distinct names of checked attribute rows; rebuilt from scratch on each cell
    ''' click and copied into Info.Tag.
    ''' </summary>
    Private nAttributNamen As String = ""

    ''' <summary>
    ''' Returns False if anything throws, such as a missing file, malformed XML or a non-numeric
    ''' attribute token. Any rows added before the failure stay in the grid.
    ''' </summary>
    Public Function Initialize(ByVal nKategorie As String, ByVal nFile As String, ByVal nObjFile As String()) As Boolean
        Try
            Me.Width = 400 : Me.Height = 500
            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height
            HeaderLabel.Text = SprachInfo(378, "", "", "", "", "", "", "") & " (" & nKategorie & ")"
            Fav.VScrollBar.CustomButtons(0).ToolTipText = SprachInfo(89, "", "", "", "", "", "", "")
            Fav.VScrollBar.CustomButtons(1).ToolTipText = SprachInfo(90, "", "", "", "", "", "", "")
            Info.Text = SprachInfo(400, "", "0", "", "", "", "", "")
            ToolTipInfo.SetToolTip(FilterCancel, SprachInfo(402, "", "", "", "", "", "", ""))
            FilterHG.Height = FilterCancel.Height - 1
            FilterLinie.Height = 1
            '
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height
            '
            Dim nTranspo As Integer = (FilterCancel.Height - Info.Height) / 2
            Info.Top = FilterCancel.Top + nTranspo
            Info.Left = nTranspo + 1
            Info.Width = FilterCancel.Left - nTranspo - nTranspo - 2
            Info.BackColor = FilterHG.BackColor
            ' The field is still empty here unless an earlier click filled it, so Info.Tag starts
            ' with no selection.
            Info.Tag = nAttributNamen

            With Me.Fav
                .BeginUpdate()
                .Rows.Clear()
                .Cols.Clear()
                .TreeLines.Visible = True
                .ReadOnly = True
                Dim nCol As iGCol = Nothing
                nCol = .Cols.Add("Check", "Check")
                nCol.AllowMoving = False
                nCol.SortOrder = iGSortOrder.None
                nCol.Visible = True
                nCol.CellStyle.Type = iGCellType.CheckBox
                nCol.CellStyle.TypeFlags = iGCellTypeFlags.CheckStringOption
                nCol.Width = Fav.DefaultRow.Height
                nCol = Nothing
                nCol = .Cols.Add("Objekt", SprachInfo("Object", "", "", "", "", "", "", ""))
                nCol.AllowMoving = False
                nCol.SortOrder = iGSortOrder.None
                nCol.Visible = True
                nCol.CellStyle.Type = iGCellType.Normal
                nCol.DefaultCellValue = ""
                nCol = Nothing
                '
                Dim nXML As New System.Xml.XmlDocument
                Dim TMP_INI As String = System.IO.File.ReadAllText(nFile, System.Text.Encoding.UTF8)
                ' Chr(1) is not a legal XML 1.0 character, so LoadXml would throw without this
                ' replacement.
                TMP_INI = Replace(TMP_INI, Chr(1), " ", 1, -1, CompareMethod.Text)
                nXML.PreserveWhitespace = False
                nXML.LoadXml(TMP_INI)
                '
                Dim nXMLChildNode As System.Xml.XmlNode
                For Each nXMLChildNode In XML_getNode(nXML, "NEM_ATTRIBUTES")
                    If nXMLChildNode.Name.ToLower = "NEM_ATTRIB_SET".ToLower Then
                        ' KEY is split on single spaces and must give exactly 8 parts; doubled
                        ' spaces create empty parts and the set is skipped.
                        Dim nTMP As String() = Split(XML_getAttributString(nXMLChildNode, "KEY", ""), Chr(32), -1, CompareMethod.Text)
                        If nTMP.Length = 8 Then
                            Dim nObj As String = ""
                            For i = 0 To UBound(nObjFile)
                                ' Mid is 1-based, so characters 12 through 18 of the entry are
                                ' trimmed and compared with the fifth KEY part; the name is taken
                                ' from character 19 on.
                                If Mid(nObjFile(i), 12, 7).Trim = nTMP(4) Then
                                    nObj = Mid(nObjFile(i), 19).Trim & " (" & nTMP(7) & ")"
                                    Dim nRow As iGRow = Nothing
                                    nRow = .Rows.Add
                                    nRow.Cells("Check").BackColor = Color.WhiteSmoke
                                    nRow.Cells("Check").Font = New Drawing.Font(Fav.Font, FontStyle.Bold)
                                    nRow.Cells("Check").Value = CheckState.Unchecked
                                    nRow.Cells("Objekt").BackColor = Color.WhiteSmoke
                                    nRow.Cells("Objekt").Font = New Drawing.Font(Fav.Font, FontStyle.Bold)
                                    nRow.Cells("Objekt").Value = nObj
                                    nRow.Level = 0 : nRow.TreeButton = iGTreeButtonState.Visible Or iGTreeButtonState.Expanded
                                    ' Parent and child rows carry the same object text in Tag, so
                                    ' any row identifies its object.
                                    nRow.Tag = nObj '<<<< ObjektDateiNamen 
                                    '
                                    Dim nAttr As String() = XML_getNode(nXMLChildNode, "NEM_ATTRIB_Y\VALUE").InnerText.Split(New Char() {Chr(32)}, StringSplitOptions.RemoveEmptyEntries)
                                    For j = 0 To UBound(nAttr)
                                        For x = 0 To UBound(Allpl_AttributeNr)
                                            If Allpl_AttributeNr(x) = CInt(nAttr(j)) Then
                                                If CInt(nAttr(j)) = 10 Then
                                                    'ObjektLage
                                                    'Rotationsattribut
                                                ElseIf Allpl_AttributVisible(x).ToLower <> "false" Then
                                                    nRow = .Rows.Add
                                                    nRow.Cells("Check").Value = CheckState.Unchecked
                                                    nRow.Cells("Objekt").Value = Allpl_AttributeName(x)
                                                    nRow.Level = 1 : nRow.TreeButton = iGTreeButtonState.Visible
                                                    nRow.Tag = nObj
                                                Else
                                                    'Nicht sichtbare Attribute (dplcat, dpltyp ...)
                                                End If
                                                ' Only the first table entry with this number is
                                                ' used.
                                                Exit For
                                            End If
                                        Next x
                                    Next j
                                    ' A set is attached to the first matching object entry only.
                                    Exit For
                                End If
                            Next i
                        End If
                    End If
                Next nXMLChildNode
                '
                .TreeCol = .Cols("Objekt")
                .LevelIndent = .DefaultRow.Height
                .DoAutoResizeCols()
                ' Keeps the auto-sized total width: e.g. 20 + 180 = 200, with the check column
                ' reset to 18 leaves 182 for Objekt.
                Dim nStread As Integer = .Cols("Check").Width + .Cols("Objekt").Width
                .Cols("Check").Width = .DefaultRow.Height
                .Cols("Objekt").Width = nStread - .Cols("Check").Width : .Header.Visible = False
                ' Collapses every row so only the object rows show at first.
                For i = .Rows.Count - 1 To 0 Step -1
                    .Rows(i).Expanded = False
                Next i
                .EndUpdate() : .Refresh()
                .Focus()
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub HeaderLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub HeaderLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim nPos As Point = Me.PointToScreen(New Point(e.X, e.Y))
            ' E.g. start location (100,100), drag point (150,110) and cursor now at (170,130) move
            ' the form to (120,120).
            Me.Location = New Point(nStartPos.X + nPos.X - nDragPos.X, nStartPos.Y + nPos.Y - nDragPos.Y)
            ' Translucency marks an active drag and is undone on MouseUp.
            Me.Opacity = 0.7
        End If
    End Sub
    Private Sub HeaderLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next
        Me.Opacity = 1
    End Sub
    Private Sub FilterCancel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FilterCancel.MouseDown
        On Error Resume Next
        ' Closes on button press, not on a completed click.
        Me.Close()
    End Sub
    Private Sub Fav_CellClick(ByVal sender As Object, ByVal e As EvteRio.Windows.iGridLib.iGCellClickEventArgs) Handles Fav.CellClick
        On Error Resume Next
        ' Cleared on every click, but only check-column clicks write it back to Info.Tag.
        nAttributNamen = ""
        ' Only column 0, the check column, changes state.
        If e.ColIndex = 0 Then
            '
            If Fav.Rows(e.RowIndex).Level = 0 Then
                'User hat einen Objekt-Knoten angeklickt
                'Alle Ojekt-Knoten-Child ein- oder auszuschalten
                If Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Checked Then
                    'Objekt Knoten (level 0) und alle Child ausschalten
                    Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Unchecked
                    ' Children are the rows following the parent up to the next level-0 row; this
                    ' relies on Initialize adding each parent directly before its attributes.
                    For i = e.RowIndex + 1 To Fav.Rows.Count - 1
                        If Fav.Rows(i).Level = 0 Then Exit For
                        Fav.Rows(i).Cells("Check").Value = CheckState.Unchecked
                    Next i
                Else
                    'Objekt Knoten (level 0) und alle Child einschalten
                    Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Checked
                    ' Same child range as above, now set to Checked.
                    For i = e.RowIndex + 1 To Fav.Rows.Count - 1
                        If Fav.Rows(i).Level = 0 Then Exit For
                        Fav.Rows(i).Cells("Check").Value = CheckState.Checked
                    Next i
                End If
                '
            ElseIf Fav.Rows(e.RowIndex).Level = 1 Then
                'User hat einen Attribut-Knoten angeklickt
                '1. Prüfen ob alle Child sind ein ... sind
                '2. Wenn alle Child sind ein ... sind ... Parent auch auf ein stellen, nur Parent
                '3. Wenn alle Child sind aus ... sind ... Parent auch auf aus stellen,nur Parent
                '4. Wenn die Child unterschiedlich sind ... Parent auf CheckState.Indeterminate stellen       
                '
                If Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Checked Then
                    ' Child rows only ever hold Checked or Unchecked, so this is a plain toggle.
                    Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Unchecked
                Else
                    Fav.Rows(e.RowIndex).Cells("Check").Value = CheckState.Checked
                End If
                '
                Dim nPatRow As Integer = -1 : Dim nCCheck As Integer = -2
                '
                For i = e.RowIndex - 1 To 0 Step -1
                    ' Walks upward to the owning object row; a level-1 row always has one above
                    ' it.
                    If Fav.Rows(i).Level = 0 Then nPatRow = i : Exit For
                Next i
                ' nCCheck tracks the children seen so far: -2 none yet, 1 all checked, -1 all
                ' unchecked, 0 mixed.
                For i = nPatRow + 1 To Fav.Rows.Count - 1
                    If Fav.Rows(i).Level = 0 Then Exit For
                    If nCCheck = -2 Then
                        ' The first child fixes the starting state.
                        If Fav.Rows(i).Cells("Check").Value = CheckState.Checked Then nCCheck = 1 Else nCCheck = -1
                    ElseIf (Fav.Rows(i).Cells("Check").Value = CheckState.Checked And nCCheck = -1) Or _
                           (Fav.Rows(i).Cells("Check").Value = CheckState.Unchecked And nCCheck = 1) Then
                        ' E.g. Checked, Checked, Unchecked: the state is 1 after the first two,
                        ' and the third gives 0, so the parent becomes Indeterminate.
                        nCCheck = 0 : Exit For
                    End If
                Next i
                If nCCheck = 1 Then
                    Fav.Rows(nPatRow).Cells("Check").Value = CheckState.Checked
                ElseIf nCCheck = -1 Then
                    Fav.Rows(nPatRow).Cells("Check").Value = CheckState.Unchecked
                Else
                    Fav.Rows(nPatRow).Cells("Check").Value = CheckState.Indeterminate
                End If
            End If
            '
            '
            Dim nAuswahlZahl As Integer = 0
            '
            For i = 0 To Fav.Rows.Count - 1
                ' Counts across all objects; an attribute checked under two objects counts once.
                If Fav.Rows(i).Level = 1 AndAlso Fav.Rows(i).Cells("Check").Value = CheckState.Checked Then
                    'Attributname...
                    If InStr("|||" & nAttributNamen & "|||", "|" & Fav.Rows(i).Cells("Objekt").Value & "|", CompareMethod.Text) <= 0 Then
                        If nAttributNamen = "" Then
                            nAttributNamen = Fav.Rows(i).Cells("Objekt").Value : nAuswahlZahl += 1
                        Else
                            nAttributNamen &= "|" & Fav.Rows(i).Cells("Objekt").Value : nAuswahlZahl += 1
                        End If
                    End If
                End If
            Next i
            '
            If nAuswahlZahl = 1 Then
                ' Exactly one selection uses its own text; zero and several use the general one
                ' with the count.
                Info.Text = SprachInfo(401, "", "1 ", "", "", "", "", "")
            Else
                Info.Text = SprachInfo(400, "", nAuswahlZahl.ToString & " ", "", "", "", "", "")
            End If
            ' The tooltip lists each selected name on its own line.
            ToolTipInfo.SetToolTip(Info, Replace(nAttributNamen, "|", vbNewLine, 1, -1, CompareMethod.Text))
            ' Info.Tag holds the "|"-joined selection for any code that reads the result from the
            ' form.
            Info.Tag = nAttributNamen
            '
        End If
    End Sub
End Class
