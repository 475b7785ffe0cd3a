' Shows a dialog where the user picks values from the main form's current grid row, ticks the ones
' to apply, and hands them back through TempString when OK is pressed. It also keeps named presets
' as sections of Ini_Autofill, each holding numbered N.Name / N.Value keys. Initialize lays out
' the controls, lists the section names in Vorschlag_Liste and calls AttributeEinlesen, which
' builds the grid from the checked nodes of xform.SpaltenAkt. Double-clicking a preset sets
' VorschlagsKnoten and rebuilds the grid, this time prefilling values. The einlesen flag mutes the
' grid's change and selection handlers during programmatic updates, and HandlerColumn/HandlerRow
' carry the edited cell from CellBeginEdit to the editing-control handlers.
Imports syrora.AttributEditor.MyAtribEditorControls

Public Class Form_FillEdit
    '------------------------------------------------------------
    Private nStartPos As Point   'Bewegung 
    Private nDragPos As Point
    ''' <summary>
    ''' Margin in pixels used throughout the layout in Initialize, both between the two panels and
    ''' around them.
    ''' </summary>
    Private Rahmen As Integer = 10
    ''' <summary>
    ''' True while code itself fills the grid or selects cells; CellValueChanged and
    ''' SelectionChanged return at once while it is set, so programmatic changes neither tick rows
    ''' nor scroll the main grid.
    ''' </summary>
    Private einlesen As Boolean = False
    ''' <summary>
    ''' Row index where the next Enter in the search box continues; it is reset to 0 when the text
    ''' changes or any other key is pressed.
    ''' </summary>
    Private SuchZeile As Integer = 0
    ''' <summary>
    ''' Set once KeyPressHandler has been attached; later EditingControlShowing calls skip the
    ''' AddHandler.
    ''' </summary>
    Private HandlerKeyPress As Boolean = False
    ''' <summary>
    ''' Cell being edited, recorded in CellBeginEdit and read by EditingControlShowing and
    ''' KeyPressHandler; both are -1 until the first edit starts.
    ''' </summary>
    Private HandlerColumn As Integer = -1
    Private HandlerRow As Integer = -1
    ''' <summary>
    ''' Text of the edited cell before editing; it becomes the first combo item and is written back
    ''' as the combo text after the list is filled.
    ''' </summary>
    Private ComboOwnBeforeEdit As String = ""
    ''' <summary>
    ''' Node currently painted with highlight colours by hand; AfterSelect resets it to the tree's
    ''' own colours before another node is marked.
    ''' </summary>
    Private TreeviewSelector As TreeNode = Nothing
    ''' <summary>
    ''' Name of the Ini_Autofill section to apply on the next AttributeEinlesen; while it is empty
    ''' the grid is built without any prefill.
    ''' </summary>
    Private VorschlagsKnoten As String = ""
    ''' <summary>
    ''' Main form that supplies the column trees, the result grid and the pulldown lists.
    ''' </summary>
    Private xform As Form_Main
    '------------------------------------------------------------

    Public Function Initialize(nForm As System.Windows.Forms.Form) As Boolean
        Try
            ' nForm is converted to Form_Main on assignment; a form of another type throws here,
            ' and the Catch turns that into a False result.
            xform = nForm
            '------------------------------------------------------------
            'Labeltexte lesen
            HeaderLabel.Text = AutoFillName
            ToolTipInfo.SetToolTip(FilterOk, AutoFillName & " " & SprachInfo(403) & " ...")

            Attribute_Label.Text = SprachInfo(409)
            Vorschlag_Label.Text = SprachInfo(410)
            HeaderLabel.Text = SprachInfo(411)

            '------------------------------------------------------------
            'Labeltexte lesen
            ToolTipInfo.SetToolTip(FilterCancel, SprachInfo(402))

            ToolTipInfo.SetToolTip(B_Save, SprachInfo(412))
            ToolTipInfo.SetToolTip(B_Del, SprachInfo(413))
            ToolTipInfo.SetToolTip(B_Ren, SprachInfo(414))
            ToolTipInfo.SetToolTip(Suche, SprachInfo(415) + " ...")
            '------------------------------------------------------------
            'Fenstergröße
            Me.Width = 720
            Me.Height = 480

            'Header 
            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            ' The header spans the full client width, and its height is taken from the Header
            ' control.
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            FilterHG.Height = FilterCancel.Height - 1
            FilterLinie.Height = 1
            '------------------------------------------------------------
            ' btn rechts unten
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterCancel.Anchor = (AnchorStyles.Right Or AnchorStyles.Bottom)
            ' OK goes directly left of Cancel, overlapping it by one pixel so the borders share a
            ' line; its offset uses FilterCancel's width, so both buttons are expected to be
            ' equally wide.
            FilterOk.Left = FilterCancel.Left - FilterCancel.Width + 1
            FilterOk.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterOk.Anchor = (AnchorStyles.Right Or AnchorStyles.Bottom)

            '------------------------------------------------------------
            ' btn unten links
            B_Save.Top = FilterCancel.Top
            B_Save.Left = 0
            B_Save.Anchor = (AnchorStyles.Left Or AnchorStyles.Bottom)

            B_Del.Top = FilterCancel.Top
            B_Del.Left = B_Save.Left + B_Save.Width - 1
            B_Del.Anchor = (AnchorStyles.Left Or AnchorStyles.Bottom)

            B_Ren.Top = FilterCancel.Top
            B_Ren.Left = B_Del.Left + B_Del.Width - 1
            B_Ren.Anchor = (AnchorStyles.Left Or AnchorStyles.Bottom)

            '------------------------------------------------------------
            ' Vorschlag
            Vorschlag_Label.Left = Rahmen
            Vorschlag_Label.Top = HeaderLabel.Height + Rahmen

            Vorschlag_HG.Left = Rahmen
            Vorschlag_HG.Top = Vorschlag_Label.Top + Vorschlag_Label.Height + 2
            Vorschlag_HG.Width = 200
            Vorschlag_HG.Height = FilterLinie.Top - Vorschlag_HG.Top - Rahmen

            ' The tree is inset one pixel inside its background panel, so the panel shows as a
            ' one-pixel frame; the grid uses the same trick below.
            Vorschlag_Liste.Left = 1
            Vorschlag_Liste.Top = 1
            Vorschlag_Liste.Width = Vorschlag_HG.Width - 2
            Vorschlag_Liste.Height = Vorschlag_HG.Height - 2

            '------------------------------------------------------------
            ' Attribute
            Attribute_Label.Left = Vorschlag_HG.Left + Vorschlag_HG.Width + Rahmen
            Attribute_Label.Top = HeaderLabel.Height + Rahmen

            Attribute_HG.Left = Attribute_Label.Left
            Attribute_HG.Width = Me.ClientRectangle.Width - Attribute_HG.Left - Rahmen
            Attribute_HG.Top = Vorschlag_HG.Top
            Attribute_HG.Height = Vorschlag_HG.Height

            Attribute.Left = 1
            Attribute.Top = 1
            Attribute.Width = Attribute_HG.Width - 2
            Attribute.Height = Attribute_HG.Height - 2

            '------------------------------------------------------------
            ' Such
            SucheHG.Top = FilterOk.Top + CInt((FilterOk.Height - (Suche.Height + 2)) / 2)
            SucheHG.Left = Attribute_HG.Left
            ' The search frame runs from the attribute panel's left edge to one margin before the
            ' OK button.
            SucheHG.Width = FilterOk.Left - Rahmen - SucheHG.Left
            SucheHG.Height = Suche.Height + 2

            Suche.Top = SucheHG.Top + 1
            Suche.Left = SucheHG.Left + 1
            Suche.Width = SucheHG.Width - 2
            Suche.BackColor = Color.White

            '------------------------------------------------------------
            Dim AutofillWerte As String() = Modul_Allgemein.Ini_Autofill.SektionenLesen(1024)

            With Vorschlag_Liste
                ' Redrawing is suspended while nodes are added; blank names are skipped, names are
                ' trimmed, and the list is sorted by text before drawing resumes.
                .BeginUpdate()
                .Nodes.Clear()

                ' An empty array gives UBound -1, so the loop does not run and the tree stays
                ' empty.
                For index = 0 To UBound(AutofillWerte)
                    If AutofillWerte(index).Trim() <> "" Then
                        Dim newnode As New TreeNode()
                        newnode.Text = AutofillWerte(index).Trim()
                        newnode.ToolTipText = AutofillWerte(index).Trim()
                        .Nodes.Add(newnode)
                    End If
                Next

                .Sort()
                .EndUpdate()
                .Refresh()
            End With

            ' VorschlagsKnoten is still empty at this point, so the grid is built from the main
            ' form's current row with nothing ticked.
            AttributeEinlesen()
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub Form_FillEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Gives aValue the remaining width: grid width minus the row headers and every visible
        ' column except the last, minus the grid's second child control when it is visible. For
        ' example, 480 - 41 (row headers) - 18 (aCHECK) - 200 (aName) = 221; the hidden helper
        ' columns are skipped. aValue has to stay the last column, because Count - 2 excludes only
        ' that one.
        On Error Resume Next
        With Attribute
            Dim nWidthTemp As Integer = .Width - .RowHeadersWidth
            For index = 0 To .Columns.Count - 2
                If .Columns(index).Visible Then nWidthTemp = nWidthTemp - .Columns(index).Width
            Next
            If .Controls.Item(1).Visible Then nWidthTemp = nWidthTemp - .Controls.Item(1).Width
            .Columns("aValue").Width = nWidthTemp
        End With

    End Sub

    Private Sub HeaderLabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        ' Only the left button starts a drag; the cursor changes to SizeAll until MouseUp.
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
            Me.Cursor = Cursors.SizeAll
        End If
    End Sub

    Private Sub HeaderLabel_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim p As Point = Me.PointToScreen(New Point(e.X, e.Y))

            ' New location = start location + (current mouse - mouse at press); for example, start
            ' (100,50), press at (300,60) and mouse now at (340,90) gives (140,80). The form stays
            ' translucent while it is being dragged.
            Me.Location = New Point(nStartPos.X + p.X - nDragPos.X, nStartPos.Y + p.Y - nDragPos.Y)
            Me.Opacity = 0.7
        End If
    End Sub

    Private Sub HeaderLabel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        ' Cursor and opacity are restored on any button release, even when no drag took place.
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Me.Opacity = 1
    End Sub

    Private Sub FilterCancel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FilterCancel.MouseDown
        'schliessen
        On Error Resume Next
        ' An empty TempString tells the caller that nothing is to be applied; the form closes on
        ' MouseDown, not on Click.
        TempString = ""
        Me.Close()
    End Sub


    Private Sub FilterOk_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FilterOk.MouseDown
        'Werte in AttributString übergeben
        On Error Resume Next
        ' Builds the result from every ticked row as aColName + Chr(0) + value, joining entries
        ' with "|" + Chr(0) + "|". For example, ColA = "x" and ColB with no value give
        ' "ColA\0x|\0|ColB\0". The internal column name is used, not the header text, and a
        ' Nothing value becomes an empty string.
        TempString = ""
        With Attribute
            For index = 0 To .Rows.Count - 1
                If .Rows(index).Cells("aCHECK").Value = True Then
                    Dim aValue As String = ""
                    If Not IsNothing(.Rows(index).Cells("aValue").Value) Then
                        aValue = .Rows(index).Cells("aValue").Value.ToString()
                    End If
                    If TempString = "" Then
                        TempString = .Rows(index).Cells("aColName").Value.ToString + Chr(0) + aValue
                    Else
                        TempString = TempString + "|" + Chr(0) + "|" + .Rows(index).Cells("aColName").Value.ToString + Chr(0) + aValue
                    End If
                End If
            Next
        End With

        '---------------------------------------------------------------------
        Me.Close()
    End Sub

    Private Sub Suche_TextChanged(sender As Object, e As System.EventArgs) Handles Suche.TextChanged
        On Error Resume Next
        ' A changed search term always starts again from the first row.
        SuchZeile = 0
    End Sub

    Private Sub Suche_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Suche.KeyPress
        ' Enter searches forward from SuchZeile, looking at aName and then aValue of each row
        ' without regard to case; the first hit is selected and SuchZeile moves past its row. Each
        ' Enter therefore finds the next matching row, and a second match inside the same row is
        ' not visited. If no row matches, the box is cleared, which also resets SuchZeile through
        ' TextChanged. Setting Handled keeps Enter from being processed by the TextBox.
        On Error GoTo SuchError
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            Suche.Text = Trim(Suche.Text)
            If Suche.Text = "" Then
                e.Handled = True
                Exit Sub
            End If

            With Attribute
                For index = SuchZeile To .Rows.Count - 1
                    '---------------------------------------------------------------------
                    If InStr(.Rows.Item(index).Cells("aName").Value.ToString(), Suche.Text, CompareMethod.Text) > 0 Then
                        ' Selecting with einlesen set stops SelectionChanged from scrolling the
                        ' main grid for a search hit.
                        einlesen = True
                        .Rows.Item(index).Cells("aName").Selected = True
                        einlesen = False
                        SuchZeile = index + 1
                        e.Handled = True
                        Exit Sub
                    End If
                    ' A row whose aValue is Nothing raises an error here, which jumps to SuchError
                    ' and ends the search without clearing the box.
                    If InStr(.Rows.Item(index).Cells("aValue").Value.ToString(), Suche.Text, CompareMethod.Text) > 0 Then
                        einlesen = True
                        .Rows.Item(index).Cells("aValue").Selected = True
                        einlesen = False
                        SuchZeile = index + 1
                        e.Handled = True
                        Exit Sub
                    End If

                Next
            End With

            '---------------------------------------------------------------------
            'nix gefunden
            '---------------------------------------------------------------------
            Suche.Text = ""
            e.Handled = True
            Exit Sub
        Else
            ' Any other key restarts the next search at the top.
            SuchZeile = 0
        End If
SuchError:
    End Sub

    '----------------
    'Vorschlag_Liste
    '----------------
    Private Sub Vorschlag_Liste_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Vorschlag_Liste.AfterSelect
        On Error Resume Next
        If Me.Vorschlag_Liste.SelectedNode Is Nothing Then
            Exit Sub
        End If

        ' Delete and Rename become active only in edit mode; without Ini_edit they keep their
        ' current state.
        If Modul_Allgemein.Ini_edit Then
            B_Del.Enabled = True
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct

            B_Ren.Enabled = True
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct
        End If

        On Error Resume Next
        With Vorschlag_Liste
            ' The node painted by hand earlier gets the tree's default colours back, so only one
            ' node appears marked.
            If TreeviewSelector IsNot Nothing Then
                TreeviewSelector.BackColor = .BackColor
                TreeviewSelector.ForeColor = .ForeColor

            End If
        End With
    End Sub

    Private Sub Vorschlag_Liste_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Vorschlag_Liste.Validating
        ' Just before the tree loses focus, the selected node is painted in highlight colours and
        ' remembered, so it stays visibly marked while the user works in the grid.
        On Error Resume Next
        If IsNothing(Vorschlag_Liste.SelectedNode) Then Exit Sub
        With Vorschlag_Liste
            .SelectedNode.BackColor = SystemColors.Highlight
            .SelectedNode.ForeColor = Color.White
            TreeviewSelector = .SelectedNode
        End With
    End Sub

    Private Sub FilterList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Vorschlag_Liste.MouseDown
        On Error Resume Next
        ' A left press selects the node under the cursor at once, before the click completes;
        ' nodes are looked up among the root nodes by index, and Initialize creates only root
        ' nodes.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            With Vorschlag_Liste
                If IsNothing(.GetNodeAt(e.X, e.Y)) Then Exit Sub

                .SelectedNode = .Nodes.Item(.GetNodeAt(e.X, e.Y).Index)
            End With
        End If
    End Sub

    Private Sub Vorschlag_Liste_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Vorschlag_Liste.MouseDoubleClick
        On Error Resume Next
        ' Applies the preset: its name is stored, the node is marked, and the grid is rebuilt with
        ' that preset's values.
        If IsNothing(Vorschlag_Liste.SelectedNode) Then Exit Sub

        VorschlagsKnoten = Vorschlag_Liste.SelectedNode.Text

        With Vorschlag_Liste
            .SelectedNode.BackColor = SystemColors.Highlight
            .SelectedNode.ForeColor = Color.White
            TreeviewSelector = .SelectedNode
        End With

        AttributeEinlesen()
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub B_Save_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Save.MouseDown
        On Error Resume Next

        ' Saves the ticked rows as a preset, using the selected node's name as the default. The
        ' method continues only on an OK result with a non-blank name.
        Dim nNodeName As String = ""
        If Not IsNothing(Vorschlag_Liste.SelectedNode) Then
            nNodeName = Vorschlag_Liste.SelectedNode.Text
        End If

        Dim inputbox = New _myInputbox(SprachInfo(370), App_Title, nNodeName, "")
        If inputbox.DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If inputbox.result.Trim() = "" Then Exit Sub
        Dim vorhanden As Boolean = False
        Dim Index As Integer
        For Index = 0 To Vorschlag_Liste.Nodes.Count - 1
            ' Names are compared without regard to case or surrounding spaces; answering No to the
            ' overwrite question aborts the save.
            If LCase(Vorschlag_Liste.Nodes(Index).Text) = LCase(Trim(inputbox.result)) Then
                If MsgBox(SprachInfo(404), vbYesNo Or MsgBoxStyle.MsgBoxSetForeground Or vbQuestion, App_Title) = Microsoft.VisualBasic.MsgBoxResult.No Then
                    Exit Sub
                Else
                    vorhanden = True
                    Exit For
                End If
            End If
        Next

        Dim newnode As TreeNode
        If Not vorhanden Then
            ' A new name is appended at the end of the tree without sorting and becomes the marked
            ' selection.
            newnode = Vorschlag_Liste.Nodes.Add(inputbox.result.Trim())
            Vorschlag_Liste.SelectedNode = newnode
            Vorschlag_Liste.SelectedNode.BackColor = SystemColors.Highlight
            Vorschlag_Liste.SelectedNode.ForeColor = Color.White
            TreeviewSelector = Vorschlag_Liste.SelectedNode
        Else
            ' löschen
            Ini_Autofill.SektionLöschen(inputbox.result.Trim())
        End If

        ' Keys are numbered from 1 over ticked rows only, so the reader's loop (which stops at the
        ' first empty Name) sees no gaps; for example, ticked rows 2 and 5 become 1.Name/1.Value
        ' and 2.Name/2.Value. The header text in aName is stored, and prefilling later matches on
        ' that text.
        Index = 0
        With Attribute
            For Zeile = 0 To .Rows.Count - 1
                If .Rows(Zeile).Cells("aCHECK").Value = True Then
                    'Vorschlagswerte schreiben
                    Dim aValue As String = ""
                    If Not IsNothing(.Rows(Zeile).Cells("aValue").Value) Then
                        aValue = .Rows(Zeile).Cells("aValue").Value.ToString()
                    End If
                    Index = Index + 1
                    Ini_Autofill.WertSchreiben(inputbox.result.Trim(), CStr(Index) + ".Name", CStr(.Rows(Zeile).Cells("aName").Value))
                    Ini_Autofill.WertSchreiben(inputbox.result.Trim(), CStr(Index) + ".Value", aValue)
                End If
            Next
        End With

        ' Delete and Rename are active only when a node is selected and Ini_edit is set; otherwise
        ' both show their inactive images.
        If Vorschlag_Liste.SelectedNode Is Nothing Then
            B_Del.Enabled = False
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

            B_Ren.Enabled = False
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
        Else
            If Modul_Allgemein.Ini_edit Then
                B_Del.Enabled = True
                B_Del.FlatAppearance.BorderColor = Color.Silver
                B_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct

                B_Ren.Enabled = True
                B_Ren.FlatAppearance.BorderColor = Color.Silver
                B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct
            Else
                B_Del.Enabled = False
                B_Del.FlatAppearance.BorderColor = Color.Silver
                B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

                B_Ren.Enabled = False
                B_Ren.FlatAppearance.BorderColor = Color.Silver
                B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
            End If
        End If

    End Sub

    Private Sub B_Del_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Del.MouseDown
        On Error Resume Next
        ' Nothing happens without a selected node; SprachInfo(405) receives the node text for the
        ' confirmation.
        If IsNothing(Vorschlag_Liste.SelectedNode) Then
            Exit Sub
        End If

        If MsgBox(SprachInfo(405, "", Vorschlag_Liste.SelectedNode.Text), vbYesNo Or MsgBoxStyle.MsgBoxSetForeground Or vbQuestion, App_Title) = Microsoft.VisualBasic.MsgBoxResult.No Then
            Exit Sub
        End If

        ' The INI section goes first, then the node; afterwards the tree may select another node
        ' or none, and both cases are handled below.
        Ini_Autofill.SektionLöschen(Vorschlag_Liste.SelectedNode.Text)
        Vorschlag_Liste.SelectedNode.Remove()

        If Vorschlag_Liste.SelectedNode Is Nothing Then
            B_Del.Enabled = False
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

            B_Ren.Enabled = False
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
        Else
            With Vorschlag_Liste
                .SelectedNode.BackColor = SystemColors.Highlight
                .SelectedNode.ForeColor = Color.White
                ' The newly selected node is painted and remembered so AfterSelect can reset it
                ' later.
                TreeviewSelector = .SelectedNode
            End With
        End If

    End Sub

    Private Sub B_Ren_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Ren.MouseDown
        On Error Resume Next
        ' Renames the selected preset after the user enters a name in the dialog.
        If IsNothing(Vorschlag_Liste.SelectedNode) Then
            Exit Sub
        End If

        Dim inputbox As New _myInputbox("Ausgewählten Knoten umbenennen", "Knotenname", Vorschlag_Liste.SelectedNode.Text, "")
        If inputbox.DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim NeuerName As String = inputbox.result.Trim()
        ' A blank name, the same name in different case, or a name already used by any node
        ' (compared without case) ends the method silently.
        If NeuerName.Trim() = "" Then Exit Sub
        If NeuerName.Trim().ToLower() = Vorschlag_Liste.SelectedNode.Text.Trim().ToLower() Then
            Exit Sub
        End If
        For index = 0 To Vorschlag_Liste.Nodes.Count - 1
            If Vorschlag_Liste.Nodes(index).Text.Trim().ToLower() = NeuerName.Trim().ToLower() Then
                Exit Sub
            End If
        Next

        ' The INI section is renamed first and the node text second; the tree is not re-sorted.
        Ini_Autofill.SektionRename(Vorschlag_Liste.SelectedNode.Text, NeuerName.Trim())
        Vorschlag_Liste.SelectedNode.Text = NeuerName.Trim()
    End Sub

    '-------------------------------------------------------------------------------
    'Datagrid Attribute
    '-------------------------------------------------------------------------------
    Sub AttributeEinlesen()
        ' Rebuilds the grid in two phases around one rebuild. When a preset is set, each of its
        ' names is first made an active column in the main form. The grid then gets one row per
        ' active column with the value from the main grid's current row. Finally each preset value
        ' is validated against the column's type and pulldown list and written in. The form is
        ' disabled while this runs.
        On Error Resume Next

        einlesen = True
        '---------------------------------------------------------------------
        'Vorbereitung für Autofill

        'Knoten vorhanden = vorbelegung mit diesen Wert sonst leer
        If VorschlagsKnoten <> "" Then
            'spalten abhaken
            Me.Enabled = False
            Dim ergebniss As String = ""

            ' Reads 1.Name, 2.Name, ... until the first empty one or 999 entries; each name is
            ' header text and is matched exactly against node texts.
            For index = 1 To 999
                Dim aValue As String = Ini_Autofill.WertLesen(VorschlagsKnoten, CStr(index) + ".Name", "", 1024).Trim()
                If aValue = "" Then Exit For
                'checken
                Dim gefunden As Integer = 0
                ' gefunden records where the name was found: 1 = already in SpaltenAkt (ticked if
                ' needed), 2 = in SpaltenPas and passed to SpaltenPasAkt with "1", 3 = in
                ' SpaltenAll and passed with "-1", 0 = nowhere.
                For index1 = xform.SpaltenAkt.Nodes.Count - 1 To 0 Step -1
                    If xform.SpaltenAkt.Nodes(index1).Text = aValue Then
                        If Not xform.SpaltenAkt.Nodes(index1).Checked Then xform.SpaltenAkt.Nodes(index1).Checked = True
                        gefunden = 1
                        Exit For
                    End If
                Next
                ' nocheck 2
                If gefunden = 0 Then
                    For indexPas = xform.SpaltenPas.Nodes.Count - 1 To 0 Step -1
                        If xform.SpaltenPas.Nodes(indexPas).Text = aValue Then
                            Dim History As String = ""
                            xform.SpaltenPasAkt(xform.SpaltenPas.Nodes(indexPas), "1", History, True)
                            gefunden = 2

                            Exit For
                        End If
                    Next
                End If
                ' nocheck 3
                If gefunden = 0 Then
                    For indexall = xform.SpaltenAll.Nodes.Count - 1 To 0 Step -1
                        If xform.SpaltenAll.Nodes(indexall).Text = aValue Then

                            Dim History As String = ""
                            ' A non-empty result from SpaltenPasAkt is collected for the message
                            ' shown after the loop.
                            Dim mgsResult As String = xform.SpaltenPasAkt(xform.SpaltenAll.Nodes(indexall), "-1", History, True)

                            If mgsResult <> "" Then
                                If ergebniss = "" Then
                                    ergebniss = mgsResult
                                Else
                                    ' The candidate is searched case-insensitively inside ",,," +
                                    ' ergebniss + ",,,"; for example, with ergebniss "A, B", the
                                    ' result "B" is found and not appended again.
                                    If InStr(",,," + ergebniss + ",,,", mgsResult, CompareMethod.Text) = 0 Then
                                        ergebniss = ergebniss + ", " + mgsResult
                                    End If
                                End If
                            End If

                            gefunden = 3
                            Exit For
                        End If
                    Next
                End If

                ' For cases 0, 2 and 3, SpaltenAkt is searched again and a match is ticked, so a
                ' node present there after the SpaltenPasAkt call also ends up checked.
                If gefunden = 1 Then Continue For

                'ganz aus
                For index2 = xform.SpaltenAkt.Nodes.Count - 1 To 0 Step -1
                    If xform.SpaltenAkt.Nodes(index2).Text = aValue Then
                        If Not xform.SpaltenAkt.Nodes(index2).Checked Then xform.SpaltenAkt.Nodes(index2).Checked = True
                        Exit For
                    End If
                Next


            Next
            If ergebniss <> "" Then
                ' The form is enabled only while the message box is open, then disabled again for
                ' the rest of the rebuild.
                Me.Enabled = True
                MsgBox(SprachInfo(406, "", ergebniss), vbInformation Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
                Me.Enabled = False
            End If
        End If


        '---------------------------------------------------------------------
        'userchecke array auslesen
        With Attribute
            .SuspendLayout()
            ' Header and row heights are copied from the main grid so both grids look alike;
            ' columns and rows are rebuilt from scratch on every call.
            .ColumnHeadersHeight = xform.DatagridViewAuswertung.ColumnHeadersHeight
            .RowTemplate.Height = xform.DatagridViewAuswertung.RowTemplate.Height

            .Columns.Clear()
            .Rows.Clear()
            .BackgroundColor = Me.BackColor

            .MultiSelect = False

            Dim col As DataGridViewColumn = Nothing
            'checkbox
            col = GetColType(2)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aCHECK"
            col.HeaderText = ""
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = False
            col.Width = 18
            col.Resizable = DataGridViewTriState.[False]
            .Columns.Add(col)

            'ColType
            col = GetColType(0)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aColType"
            col.HeaderText = "aColType"
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = ""
            col.Visible = False
            .Columns.Add(col)


            'ColName
            col = GetColType(0)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aColName"
            col.HeaderText = "aColName"
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = ""
            col.Visible = False
            .Columns.Add(col)

            'ColSort
            col = GetColType(0)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aColSort"
            col.HeaderText = "aColSort"
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = "n0"
            col.Visible = False
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Add(col)

            'aName 
            col = GetColType(0)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aName"
            col.HeaderText = SprachInfo(407)
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = ""
            .Columns.Add(col)

            'aValue 
            col = GetColType(1)
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.FillWeight = 2
            col.Name = "aValue"
            col.HeaderText = SprachInfo(408)
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.DefaultCellStyle.Format = ""
            .Columns.Add(col)

            'layer
            For Index1 = 0 To xform.SpaltenAkt.Nodes.Count - 1
                If xform.SpaltenAkt.Nodes(Index1).Checked Then
                    Dim idxName As String = xform.SpaltenAkt.Nodes(Index1).Tag.ToString()
                    If Strings.Left(xform.DatagridViewAuswertung.Columns(idxName).Name, 1) = "a" Then Continue For 'userspalten
                    If Not xform.DatagridViewAuswertung.Columns(idxName).Visible Then Continue For 'nicht sichtbare spalte
                    If InStr("|" + Modul_Allgemein.LockedSpecial + Modul_Allgemein.LockedCol + Modul_Allgemein.RefCol + "|", "|" + xform.DatagridViewAuswertung.Columns(idxName).Name + "|", CompareMethod.Text) > 0 Then Continue For ' geduldete spaltenname
                    If xform.DatagridViewAuswertung.Columns(idxName).Name = Modul_Allgemein.ColLayerName Then Continue For ' layer Name nicht anhaken


                    Dim index2 As Integer = .Rows.Add()
                    Dim zeile As DataGridViewRow = .Rows(index2)
                    zeile.Cells("aCHECK").Value = False
                    zeile.Cells("aColType").Value = xform.DatagridViewAuswertung.Columns(idxName).Tag
                    zeile.Cells("aColName").Value = xform.DatagridViewAuswertung.Columns(idxName).Name
                    ' Numbers rows 1, 2, 3... in the order added; the top-left header click sorts
                    ' on this to restore or reverse that order.
                    zeile.Cells("aColSort").Value = index2 + 1
                    zeile.Cells("aName").Value = xform.DatagridViewAuswertung.Columns(idxName).HeaderText
                    ' The start value is taken from the main grid's current row; if that row or
                    ' value is missing, On Error Resume Next skips the line and the cell stays
                    ' empty.
                    zeile.Cells("aValue").Value = xform.DatagridViewAuswertung.Item(idxName, xform.DatagridViewAuswertung.CurrentRow.Index).Value.ToString()
                End If
            Next

            ' aName is fitted to its content but never narrower than 200 pixels.
            .AutoResizeColumn(.Columns("aName").Index)
            'MinWidth setzen
            If .Columns("aName").Width < 200 Then
                .Columns("aName").Width = 200
            End If

            .ResumeLayout(True)
        End With


        '---------------------------------------------------------------------
        'Vorbereitung für Autofill

        'Knoten vorhanden = vorbelegung mit diesen Wert sonst leer
        If VorschlagsKnoten <> "" Then
            'spalten abhaken
            Me.Enabled = False


            ' Second pass: each preset entry is matched to the first row whose aName equals it,
            ' ignoring case and surrounding spaces. Its stored value is then checked against the
            ' column type and pulldown list. A light-red cell marks a value that could not be
            ' applied and leaves the current value in place; a yellow cell marks an applied value
            ' and ticks the row.
            For index = 1 To 999
                Dim aValue As String = Ini_Autofill.WertLesen(VorschlagsKnoten, CStr(index) + ".Name", "", 1024).Trim()
                If aValue = "" Then Exit For
                ' check gewünschter wert und füllwert
                With Attribute
                    For IndexAttribute = 0 To .Rows.Count - 1
                        If .Rows(IndexAttribute).Cells("aName").Value.ToString().Trim().ToLower() = aValue.Trim().ToLower() Then
                            Dim aWert As String = Ini_Autofill.WertLesen(VorschlagsKnoten, CStr(index) + ".Value", "", 1024).Trim()

                            ' list(0) carries the pulldown style ("DropDownList", "DropDown" or
                            ' other); the entries start at index 1.
                            Dim list As ArrayList = xform.PulldownArray(xform.DataGridViewFilter.Columns(.Rows(IndexAttribute).Cells("aColName").Value.ToString()).Index, True)
                            Select Case .Rows(IndexAttribute).Cells("aColType").Value.ToString()
                                Case "String", "Text", "Memo", "Hyperlink"
                                    If .Rows(IndexAttribute).Cells("aColName").Value.ToString() = Modul_Allgemein.ColLayerShort Then
                                        .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                        ' A layer abbreviation is accepted only if it occurs
                                        ' exactly, with case, in Allpl_LayerAbbreviation.
                                        Dim RowValue As Integer = Array.IndexOf(Of String)(Modul_Allgemein.Allpl_LayerAbbreviation, aWert)
                                        If RowValue > -1 Then
                                            .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                            .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                        End If
                                    Else
                                        'pulldown

                                        If list(0) = "DropDownList" Then
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                            ' pulldown durchsuchen
                                            For indexPulldown = 1 To list.Count - 1
                                                If CStr(list(indexPulldown)).TrimEnd() = aWert.TrimEnd() Then
                                                    .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                                    .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                                    .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                            .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                        End If

                                    End If

                                Case "Int32", "Int64", "Integer", "Long"
                                    ' A non-numeric integer value is only marked; against a fixed
                                    ' list, entries and value are compared after CInt.
                                    If IsNumeric(aWert) Then
                                        If list(0) = "DropDownList" Then
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                            ' pulldown durchsuchen
                                            For indexPulldown = 1 To list.Count - 1
                                                If IsNumeric(list(indexPulldown)) AndAlso CInt(list(indexPulldown)) = CInt(aWert) Then
                                                    .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                                    .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                                    .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                            .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                        End If
                                    Else
                                        .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                    End If
                                Case "Double", "Decimal"
                                    If IsNumeric(aWert) Then
                                        ' "." is replaced by the separator that
                                        ' GetDecimalChar(True) returns, then the value is rounded
                                        ' to DecimalRounding places away from zero; for example,
                                        ' if that separator is "," and DecimalRounding is 2,
                                        ' "2.345" becomes 2.35. The Decimal itself is stored, not
                                        ' the text.
                                        Dim aWertObj As Decimal = Math.Round(CDec(Replace(aWert, ".", GetDecimalChar(True), 1, -1, CompareMethod.Text)), DecimalRounding, MidpointRounding.AwayFromZero)
                                        If list(0) = "DropDownList" Then
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                            ' pulldown durchsuchen
                                            For indexPulldown = 1 To list.Count - 1
                                                If IsNumeric(list(indexPulldown)) AndAlso CDec(list(indexPulldown)) = (aWertObj) Then
                                                    .Rows(IndexAttribute).Cells("aValue").Value = aWertObj
                                                    .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                                    .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            .Rows(IndexAttribute).Cells("aValue").Value = aWertObj
                                            .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                        End If
                                    Else
                                        .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                    End If

                                Case Else
                                    'autofill

                                    'kein Wert für diesen Knoten eingetragen
                                    If aWert.Trim() = "" Then
                                        .Rows(IndexAttribute).Cells("aValue").Value = aWert
                                        .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                        .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                    ElseIf IsDate(aWert) Then

                                        If list(0) = "DropDownList" Then
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 155, 150)
                                            ' pulldown durchsuchen

                                            For indexPulldown = 1 To list.Count - 1
                                                If IsDate(list(indexPulldown).ToString().TrimEnd()) AndAlso
                                                    CDate(list(indexPulldown).ToString().TrimEnd()) = CDate(aWert.TrimEnd()) Then
                                                    .Rows(IndexAttribute).Cells("aValue").Value = Format(CDate(aWert.TrimEnd()), "d")
                                                    .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                                    .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            .Rows(IndexAttribute).Cells("aValue").Value = Format(CDate(aWert.TrimEnd()), "d")
                                            .Rows(IndexAttribute).Cells("aCHECK").Value = True
                                            .Rows(IndexAttribute).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)
                                        End If

                                    End If
                            End Select

                            ' Only the first matching row takes the value, and the search moves on
                            ' to the next preset entry.
                            Exit For
                        End If
                    Next
                End With
            Next
            ' Button states are refreshed only when a preset was applied; a plain rebuild leaves
            ' them as they were.
            CheckButton()
        End If

        ' Both paths end here, so the handlers are live again and the form is enabled.
        einlesen = False
        Me.Enabled = True
    End Sub
    '------------------------------------------------------------
    ' erzeugt einheitliche Spaltentypen
    '------------------------------------------------------------
    Function GetColType(Optional nSonder As Integer = 0) As DataGridViewColumn
        ' Returns a text column for 0, a ComboOwn column for 1 and a checkbox column for 2; any
        ' other value returns Nothing.
        Dim myCol As DataGridViewColumn
        On Error Resume Next
        If nSonder = 0 Then
            Dim col As New DataGridViewTextBoxColumn()
            myCol = col
        ElseIf nSonder = 1 Then
            Dim col As New DataGridViewComboOwnColumn
            myCol = col
        ElseIf nSonder = 2 Then
            Dim col As New DataGridViewCheckBoxColumn()
            myCol = col
        End If

        Return myCol
    End Function

    Private Sub Attribute_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles Attribute.CellBeginEdit
        On Error Resume Next
        'Werte für EditingControlShowing_Handler
        HandlerColumn = e.ColumnIndex
        HandlerRow = e.RowIndex
    End Sub

    Private Sub Attribute_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Attribute.CellClick
        On Error Resume Next
        ' Clicks on the header row are ignored. A click on aCHECK flips the value, with an empty
        ' cell counting as unchecked, and the resulting CellValueChanged refreshes the buttons.
        If e.RowIndex < 0 Then Exit Sub
        With Attribute
            If e.ColumnIndex = .Columns("aCHECK").Index Then
                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
                Else
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
                End If
            End If
        End With
    End Sub

    Private Sub Attribute_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Attribute.CellDoubleClick
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With Attribute

            ' A double click on the layer value opens Form_Layer for the main grid's layer column
            ' at this form's position and size. TempLayerShort and TempLayerName are cleared
            ' first, so a value left over from an earlier dialog cannot be applied. A non-empty
            ' TempLayerShort afterwards becomes the cell value, and CellValueChanged then ticks
            ' the row.
            If e.ColumnIndex = .Columns("aValue").Index AndAlso
                .Rows(e.RowIndex).Cells("aColName").Value.ToString() = Modul_Allgemein.ColLayerShort Then

                TempLayerShort = ""
                TempLayerName = ""
                Using _Form_Layer = New Form_Layer
                    If _Form_Layer.Initialize(xform.DatagridViewAuswertung, xform.DatagridViewAuswertung.Columns.Item(Modul_Allgemein.ColLayerShort).Index, -1, Me.Left, Me.Top, Me.Height, Me.Width, .Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()) Then
                        _Form_Layer.ShowDialog(Me)
                    End If
                    If TempLayerShort <> "" Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = TempLayerShort
                    End If
                End Using
            ElseIf e.ColumnIndex = .Columns("aValue").Index Then
                ' Any other value cell enters edit mode with its content selected.
                .BeginEdit(True)
            End If
        End With
    End Sub

    Private Sub Attribute_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Attribute.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Suppressing Enter keeps the grid from moving to the next row. Enter then toggles
            ' aCHECK, with Nothing, DBNull and False all counting as unchecked, or opens the same
            ' editor as a double click on aValue.
            e.SuppressKeyPress = True
            If IsNothing(Attribute.CurrentCell) Then Exit Sub
            With Attribute
                Dim idxCol As Integer = .CurrentCell.ColumnIndex()
                Dim idxRow As Integer = .CurrentCell.RowIndex()

                If idxCol = .Columns("aCHECK").Index Then
                    If .Rows(idxRow).Cells(idxCol).Value = Nothing OrElse IsDBNull(.Rows(idxRow).Cells(idxCol).Value) OrElse .Rows(idxRow).Cells(idxCol).Value = False Then
                        .Rows(idxRow).Cells(idxCol).Value = True
                    Else
                        .Rows(idxRow).Cells(idxCol).Value = False
                    End If
                ElseIf idxCol = .Columns("aValue").Index Then

                    If .Rows(idxRow).Cells("aColName").Value.ToString() = Modul_Allgemein.ColLayerShort Then

                        TempLayerShort = ""
                        TempLayerName = ""
                        Using _Form_Layer = New Form_Layer
                            If _Form_Layer.Initialize(xform.DatagridViewAuswertung, xform.DatagridViewAuswertung.Columns.Item(Modul_Allgemein.ColLayerShort).Index, -1, Me.Left, Me.Top, Me.Height, Me.Width, .Rows(idxRow).Cells(idxCol).Value.ToString()) Then
                                _Form_Layer.ShowDialog(Me)
                            End If
                            If TempLayerShort <> "" Then
                                .Rows(idxRow).Cells(idxCol).Value = TempLayerShort
                            End If
                        End Using
                    Else
                        .BeginEdit(True)
                    End If
                End If
            End With
        End If
    End Sub
    '------------------------------------------------------------
    ' kein Messageboxhandling , sondern feedback sofort
    '------------------------------------------------------------
    Private Sub Attribute_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Attribute.CellValueChanged
        On Error Resume Next
        ' Only user edits count: changing a value ticks its row and marks it yellow. Every change,
        ' including a toggled tick, re-evaluates the buttons.
        If einlesen Then Exit Sub

        If Attribute.Columns("aValue").Index = e.ColumnIndex Then

            Attribute.Rows(e.RowIndex).Cells("aCHECK").Value = True
            Attribute.Rows(e.RowIndex).Cells("aValue").Style.BackColor = Color.FromArgb(255, 255, 150)

        End If

        CheckButton()
    End Sub

    Private Sub Attribute_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Attribute.EditingControlShowing

        Try
            ' Attaches the key filter, records the pre-edit text and, for combo editors, rebuilds
            ' the item list. The list holds the pre-edit value first, an empty item for fixed
            ' lists, and then the distinct pulldown entries. The combo text is then set back to
            ' the pre-edit value, and a fixed list is opened at once with F4.
            If Not HandlerKeyPress Then
                ' kein MultiLiner
                HandlerKeyPress = True
                AddHandler e.Control.KeyPress, AddressOf KeyPressHandler
            End If

            Dim _xObj As Object = Attribute.Item(HandlerColumn, HandlerRow).Value
            If IsNothing(_xObj) OrElse IsDBNull(_xObj) Then
                ComboOwnBeforeEdit = ""
            Else
                ComboOwnBeforeEdit = Attribute.Item(HandlerColumn, HandlerRow).Value.ToString()
            End If

            If TypeOf e.Control Is ComboBox Then
                ' The combo editor is expected to be a ComboOwn; a failed conversion lands in the
                ' Catch and leaves the editor unfilled.
                Dim Compobox As ComboOwn = CType(e.Control, ComboOwn)

                If Not IsNothing(Compobox) Then

                    Dim list As ArrayList = xform.PulldownArray(xform.DatagridViewAuswertung.Columns(Attribute.Rows(HandlerRow).Cells("aColName").Value.ToString()).Index, True)
                    With Compobox
                        ' FilterInhalt collects added entries separated by Chr(0) for a
                        ' case-insensitive duplicate test. For example, with FilterInhalt "\0A\0"
                        ' the item "a" is found and skipped. An empty entry is always skipped,
                        ' because the padded string always contains two adjacent Chr(0).
                        Dim FilterInhalt As String = Chr(0)
                        .BeginUpdate()
                        .FlatStyle = FlatStyle.Flat
                        .Items.Clear()

                        ' rückbelegung falls doch nicht in Pulldown 
                        Compobox.Items.Add(ComboOwnBeforeEdit)
                        If list(0) = "DropDownList" Then
                            .DropDownStyle = ComboBoxStyle.DropDownList
                            Compobox.Items.Add("")
                            Compobox.Text = ""
                            FilterInhalt = FilterInhalt + Chr(0)
                        ElseIf list(0) = "DropDown" Then
                            .DropDownStyle = ComboBoxStyle.DropDown
                        Else
                            'Autocompletesource
                            .DropDownStyle = ComboBoxStyle.DropDown
                        End If


                        For Index = 1 To list.Count - 1
                            If InStr(Chr(0) + Chr(0) + Chr(0) + FilterInhalt + Chr(0) + Chr(0) + Chr(0), Chr(0) & list(Index) & Chr(0), CompareMethod.Text) > 0 Then
                                Continue For
                            End If
                            Compobox.Items.Add(list(Index))
                            Compobox.Text = list(Index)
                            FilterInhalt = FilterInhalt & list(Index) & Chr(0)
                        Next

                        Compobox.Text = ComboOwnBeforeEdit

                        .EndUpdate()
                    End With

                    If Compobox.DropDownStyle = ComboBoxStyle.DropDownList Then
                        SendKeys.Send("{F4}")
                    End If

                End If

            End If

        Catch
            Debug.Print("Error: DataGridViewAuswertung_EditingControlShowing")
        End Try
    End Sub

    Private Sub Attribute_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Attribute.CellValidating
        Try
            ' Rewrites the editor text before it is committed instead of cancelling. Int32 and
            ' Decimal text that is not numeric reverts to the stored value, and valid Decimal text
            ' is rounded to DecimalRounding places (2.345 becomes 2.35 with 2 places). Invalid
            ' DateTime text becomes empty and valid text is shown in short date format. The Obj
            ' and IFC columns get a capital first letter. Only these exact type strings are
            ' tested.
            Dim nCell As DataGridViewCell = Attribute.Item(e.ColumnIndex, e.RowIndex)
            If nCell.IsInEditMode Then

                Dim nControl As Control = Attribute.EditingControl

                If Not IsNothing(nControl) Then

                    If Attribute.Rows(e.RowIndex).Cells("aColType").Value.ToString() = "Int32" Then
                        If Not IsNumeric(nControl.Text) Then
                            nControl.Text = Attribute.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
                        End If
                    ElseIf Attribute.Rows(e.RowIndex).Cells("aColType").Value.ToString() = "Decimal" Then
                        If Not IsNumeric(nControl.Text) Then
                            nControl.Text = Attribute.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
                        Else
                            nControl.Text = Math.Round(CDec(nControl.Text), Modul_Allgemein.DecimalRounding, MidpointRounding.AwayFromZero)
                        End If
                    ElseIf Attribute.Rows(e.RowIndex).Cells("aColType").Value.ToString() = "DateTime" Then
                        If Not IsDate(nControl.Text) Then
                            nControl.Text = ""
                        Else
                            nControl.Text = Format(CDate(nControl.Text), "d")
                        End If
                    ElseIf Attribute.Rows(e.RowIndex).Cells("aColName").Value.ToString() = Modul_Allgemein.ColObj OrElse
                        Attribute.Rows(e.RowIndex).Cells("aColName").Value.ToString() = Modul_Allgemein.ColIFC Then
                        If nControl.Text <> UppercaseFirstLetter(nControl.Text) Then
                            nControl.Text = UppercaseFirstLetter(nControl.Text)
                        End If
                    Else
                        If IsNothing(nControl.Text) OrElse IsDBNull(nControl.Text) Then
                            nControl.Text = ""
                        End If
                    End If

                End If
            End If
        Catch

            Debug.Print("DataGridViewAuswertung_CellValidating")
        End Try

    End Sub

    Private Sub Attribute_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Attribute.RowEnter

    End Sub

    Private Sub Attribute_SelectionChanged(sender As Object, e As System.EventArgs) Handles Attribute.SelectionChanged
        On Error Resume Next
        ' Skipped while einlesen is set. When the user lands on an aName cell, the main grid
        ' scrolls horizontally to the matching column, keeps its first displayed row, and then
        ' SpaltenAktualisieren(False, False) runs.
        If einlesen Then Exit Sub

        If Attribute.CurrentCell.ColumnIndex = Attribute.Columns.Item("aName").Index Then
            xform.DatagridViewAuswertung.FirstDisplayedCell = xform.DatagridViewAuswertung.Rows.Item(xform.DatagridViewAuswertung.FirstDisplayedCell.RowIndex).Cells.Item(Attribute.Rows.Item(Attribute.CurrentCell.RowIndex).Cells("aColName").Value.ToString())
            xform.SpaltenAktualisieren(False, False)
        End If

    End Sub

    Private Sub Attribute_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Attribute.MouseUp
        On Error Resume Next
        ' Clicking the top-left header cell sorts by aColSort: descending when nothing is sorted
        ' yet or aColSort is ascending, otherwise ascending. The first click reverses the row
        ' order and the next click restores it.
        Dim hti As DataGridView.HitTestInfo = Attribute.HitTest(e.X, e.Y)

        ' Header
        If hti.Type = DataGridViewHitTestType.TopLeftHeader Then
            Dim Sortierspalte As DataGridViewColumn = Attribute.Columns("aColSort")

            ' letzte Spalte
            If IsNothing(Attribute.SortedColumn) OrElse
                (Attribute.SortedColumn.Name = "aColSort" And
                Attribute.SortOrder = SortOrder.Ascending) Then
                Attribute.Sort(Sortierspalte, System.ComponentModel.ListSortDirection.Descending)
            Else
                Attribute.Sort(Sortierspalte, System.ComponentModel.ListSortDirection.Ascending)
            End If

        End If
    End Sub

    Sub CheckButton()

        On Error Resume Next
        ' OK is enabled once any row is ticked, while Save additionally needs Ini_edit. With no
        ' tick both are disabled, and with a tick but no Ini_edit, Save keeps its current state.
        Dim EinHaken As Boolean = False
        'ok button aktualisieren()
        With Attribute
            For Zeile = 0 To .Rows.Count - 1
                ' Nothing, DBNull and False all count as unticked; the loop stops at the first
                ' ticked row.
                If .Rows(Zeile).Cells("aCHECK").Value = Nothing OrElse IsDBNull(.Rows(Zeile).Cells("aCHECK").Value) OrElse .Rows(Zeile).Cells("aCHECK").Value = False Then
                    Continue For
                Else
                    EinHaken = True
                    Exit For
                End If
            Next
        End With

        If EinHaken AndAlso Modul_Allgemein.Ini_edit Then
            FilterOk.Enabled = True
            FilterOk.BackgroundImage = My.Resources.Res_Images.saveACT

            B_Save.Enabled = True
            B_Save.BackgroundImage = My.Resources.Res_Images.TableAddAct
        Else
            If EinHaken Then
                FilterOk.Enabled = True
                FilterOk.BackgroundImage = My.Resources.Res_Images.saveACT
            Else
                FilterOk.Enabled = False
                FilterOk.BackgroundImage = My.Resources.Res_Images.savePAS

                B_Save.Enabled = False
                B_Save.BackgroundImage = My.Resources.Res_Images.TableAddPas

            End If
        End If

    End Sub

    Sub KeyPressHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Filters keys typed into the editor by the edited row's aColType. Text types accept every
        ' key. The other types block codes 32–47 and 58 and above, leaving digits and control keys
        ' such as Backspace. Because And binds tighter than Or, that test reads as (32 to 47) or
        ' (58 and above). For example, '5' passes while '-' (45) and 'a' (97) are blocked.
        On Error Resume Next
        Select Case Attribute.Rows.Item(HandlerRow).Cells("aColType").Value.ToString()
            Case "String", "Text", "Memo", "Hyperlink"
            Case "Int32", "Int64", "Integer", "Long"
                If Asc(e.KeyChar) >= 32 And Asc(e.KeyChar) <= 47 Or Asc(e.KeyChar) >= 58 Then
                    e.Handled = True
                End If
            Case "Double", "Decimal"
                ' The decimal separator is taken from formatting 0 as "{0:0.0}" and reading its
                ' second character, so "0,0" yields ','; that key is let through.
                If Asc(e.KeyChar) = Microsoft.VisualBasic.Asc(String.Format("{0:0.0}", 0)(1)) Then
                Else
                    If Asc(e.KeyChar) >= 32 And Asc(e.KeyChar) <= 47 Or Asc(e.KeyChar) >= 58 Then
                        e.Handled = True
                    End If
                End If
            Case Else
                ' For other types the '.' key (46) is let through as well as digits.
                If Asc(e.KeyChar) = 46 Then
                Else
                    If Asc(e.KeyChar) >= 32 And Asc(e.KeyChar) <= 47 Or Asc(e.KeyChar) >= 58 Then
                        e.Handled = True
                    End If
                End If
        End Select

        ' Escape is swallowed for every type.
        If Asc(e.KeyChar) = 27 Then
            e.Handled = True
        End If
    End Sub

    Function UppercaseFirstLetter(ByVal val As String) As String
        ' Capitalises only the first character using the current culture, so "wand" becomes
        ' "Wand"; Nothing or an empty string is returned unchanged.
        On Error Resume Next
        If String.IsNullOrEmpty(val) Then
            Return val
        End If

        Dim array As Char() = val.ToCharArray()

        array(0) = Char.ToUpper(array(0))

        Return New String(array)
    End Function

End Class
