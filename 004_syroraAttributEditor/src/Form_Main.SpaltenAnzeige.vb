' Rebuilds the main form's column-selection trees from the column ini sections and applies the
' result to the grid DatagridViewAuswertung. SpaltenAnzeige reads the Type, Width, Visible, Show
' and Order sections and builds one ColAct record per grid column. It sorts the records by
' ColOrder, then fills SpaltenPas with the passive columns and SpaltenAkt with the active ones,
' and sets the visibility, width and position of the matching grid columns. With an empty type it
' also rebuilds the Gliederungen tree from the Tree section. SpaltenValue is the shared key
' lookup, while Sort_Auswahl and List_Auswahl turn bracketed header names into the sort string and
' the filter row.
Imports System.Runtime.InteropServices

Imports EvteRio.Windows.iGridLib
Imports syrora.AttributEditor.MyAtribEditorControls
Imports System.Drawing.Drawing2D

Imports syroraXLSX.Export.ExportExcel

Imports syroraXLSX
Imports syroraXLSX.syroraWOopenXML
Imports ExtendFileDialog.ExtendOpenFileDialog

Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Windows.Forms


Partial Public Class Form_Main
    Inherits Form

    ''' <summary>
    ''' Set only by Sort_Auswahl, and only when every bracketed header in its input could be
    ''' replaced by an internal column name.
    ''' </summary>
    Private SortString As String
    ''' <summary>
    ''' Rebuilt only when SpaltenAnzeige runs with an empty type. Calls with "SpaltenPas" or
    ''' "SpaltenAkt" reuse the records left by the last full run and only re-sort them.
    ''' </summary>
    Private ColActArray As List(Of ColAct)

    Public SpaltenAkt As MyAtribEditorControls.MultiSelectTreeview
    Public SpaltenPas As MyAtribEditorControls.MultiSelectTreeview

    ''' <summary>
    ''' Used here only as the first argument of SprachInfo, for the message that lists the columns
    ''' taken over from the material list.
    ''' </summary>
    Private Const LOGPIXELSX As Integer = 88

    ''' <summary>
    ''' An empty nTyp rebuilds everything, while "SpaltenPas" or "SpaltenAkt" rebuilds just that
    ''' tree from the existing ColActArray. With On Error Resume Next a failing statement is skipped
    ''' and the rest still runs, so einlesen is still reset at the end.
    ''' </summary>
    Sub SpaltenAnzeige(ByVal nTyp As String)
        Dim Text As String
        Dim Trenner As String
        Dim Visible As Integer
        Dim l As Integer

        'Anzeige der Spalten
        'https://stackoverflow.com/questions/52317827/vb-net-treeview-how-to-add-without-scrolling-issue
        '*****************************************************************************************
        On Error Resume Next
        ' Stays True until the last statement, so it covers every tree and grid change made below.
        einlesen = True

        Text = ""
        Trenner = ""

        ' Only this working copy is trimmed and extended. MaterialList itself stays unchanged and
        ' still decides ColType 0 and the icons further down.
        Dim MatList As String = MaterialList

        ' Type from the ini selects the rule. Above 0, the Visible section decides whether a
        ' column is active. At 0, or when Type is missing or not numeric, the Show section
        ' decides, with a default of "1".
        Visible = 0 'Normale Sichtbarkeit wie vor Release 1.6.26.5

        'Reload ColAkt.ini Visible muss eingelesen werden
        Text = Ini_COLUMN.WertLesen("Settings", "Type", "", 1024).Trim
        ' A non-numeric or empty Type keeps the value 0.
        If Not Text = "" AndAlso IsNumeric(Text) Then Visible = CInt(Text)

        'nTyp = "" also SpaltenAkt und SpaltenPas (alle):
        If nTyp = "" Then

            If Visible = 2 Then
                'Alle Spalten (Visible) gemäß ColAkt.ini
                Dim Spalten() As String = Ini_COLUMN.SektionGetLines("Visible", 65536)
                For l = 0 To UBound(Spalten)
                    ' With Type 2, every key of the [Visible] section is appended to the copy, so
                    ' those columns are checked against SpaltenAll as well.
                    If Not Spalten(l).Trim = "" AndAlso InStr(Spalten(l), "=", CompareMethod.Text) > 0 Then MatList &= Strings.Left(Spalten(l), InStr(Spalten(l), "=", CompareMethod.Text) - 1).Trim & "|"
                Next
            End If

            'Wenn die Materialliste noch Spalten enthält, welche als dateiname vorliegen
            'Entfernen aus dieser, und auch aus der aktuellen Spaltenanzeige
            If DatagridViewAuswertung.ColumnCount > 0 Then
                Dim c As Integer
                ' Drops from the working list every header already shown in the grid. Example:
                ' MatList "A|B|C" and grid header "B": "|B|" is found in the padded text, and
                ' replacing "|B|" by "|" leaves "A|C".
                For c = 0 To DatagridViewAuswertung.ColumnCount - 1
                    Text = DatagridViewAuswertung.Columns(c).HeaderText
                    If Not Text.Trim = "" AndAlso InStr("|||" & MatList & "|||", "|" & Text & "|") > 0 Then
                        MatList = Replace(MatList, "|" & Text & "|", "|",,, CompareMethod.Binary)
                    End If
                Next c
            End If

            'Splitter entfernen
            Do While Strings.Left(MatList, 1) = "|" OrElse Strings.Right(MatList, 1) = "|"
                ' Leading and trailing pipes and spaces are stripped so that Split gives no empty
                ' first or last name. Example: "|A|C|" becomes "A|C". An empty string ends the
                ' loop because Left and Right of it return "".
                If Strings.Left(MatList, 1) = "|" Then MatList = Strings.Right(MatList, MatList.Length - 1).Trim
                If Strings.Right(MatList, 1) = "|" Then MatList = Strings.Left(MatList, MatList.Length - 1).Trim
            Loop

            If Not MatList.Trim = "" Then
                Dim MatNewCols As String = ""
                Dim MatNewCols1 As String = ""
                ' An empty middle entry such as in "A||C" yields an empty name, which only a node
                ' with empty text would match.
                Dim MatSpalten() As String = Split(MatList, "|", , CompareMethod.Text)
                'NEU 
                'Kein count weil es mit = leer is
                Dim countMat As Integer = UBound(MatSpalten)
                For countMat = 0 To UBound(MatSpalten)

                    'https://stackoverflow.com/questions/4642994/find-first-instance-of-any-match-in-list
                    Dim z As Integer
                    ' The search runs from the last node down, so with duplicate texts the
                    ' highest-indexed node is used. MatNewCols1 is not reset per entry, so an
                    ' entry without a matching node, or whose column could not be made, reuses
                    ' the previous value, which the check below then finds already listed.
                    ' SpaltenPasAkt names the column it made (and removes the node).
                    For z = SpaltenAll.Nodes.Count - 1 To 0 Step -1
                        ' An exact, case-sensitive comparison of node text with the name taken
                        ' from the list.
                        If SpaltenAll.Nodes(z).Text = MatSpalten(countMat) Then
                            Dim NeueSpalte As String = ""
                            SpaltenPasAkt(SpaltenAll.Nodes(z), "-2", NeueSpalte, True)
                            If Not NeueSpalte = "" Then MatNewCols1 = MatSpalten(countMat)
                            Exit For
                        End If
                    Next

                    ' Example: names "A", "X", "B" where X has no node. A gives "A". X reuses "A",
                    ' which is already listed and so skipped. B then gives "A, B".
                    If Not MatNewCols1 = "" Then
                        If MatNewCols = "" Then
                            MatNewCols = MatNewCols1
                        Else
                            ' A case-insensitive test for the whole name among those listed.
                            If InStr(", " & MatNewCols & ", ", ", " & MatNewCols1 & ", ",
                                     CompareMethod.Text) = 0 Then
                                MatNewCols &= ", " & MatNewCols1
                            End If
                        End If
                    End If
                Next
                If Not MatNewCols = "" Then
                    ' Shown once per run, with the comma-separated list passed as the third
                    ' SprachInfo argument.
                    MsgBox(SprachInfo(LOGPIXELSX, "", MatNewCols, "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground,
                       App_Title)
                End If
            End If

            ' From here each grid column is classified. ColType -1 is fixed, 0 comes from the
            ' material list, 1 is active and 2 is passive.
            ColActArray.Clear()
            ' Lines are read once per section and then searched by SpaltenValue using the header
            ' text, not the internal column name.
            Dim Width() As String = Ini_COLUMN.SektionGetLines("Width", 65536)
            Dim Vis() As String = Ini_COLUMN.SektionGetLines("Visible", 65536)
            Dim Show() As String = Ini_COLUMN.SektionGetLines("Show", 65536)
            Dim Order() As String = Ini_COLUMN.SektionGetLines("Order", 65536)

            Dim x As Integer
            For x = 0 To DatagridViewAuswertung.ColumnCount - 1
                Dim ColAkt As New ColAct
                ColAkt.ColName = DatagridViewAuswertung.Columns(x).Name
                ColAkt.ColHeader = DatagridViewAuswertung.Columns(x).HeaderText
                ' A width of 100 is kept only if neither the ini value nor the current grid width
                ' is below 600.
                ColAkt.ColWidth = 100
                ' The fixed columns get an empty ColOrder, so the sort puts them first. They are
                ' added to neither tree and only their width is applied below.
                If ColAkt.ColName = "a1" OrElse
                       ColAkt.ColName = "a2" OrElse
                       ColAkt.ColName = "a5" OrElse
                       ColAkt.ColName = "a6" OrElse
                       ColAkt.ColName = "a7" Then

                    '******** Table IstWerte ********
                    'Immer sichtbar ColType = -1

                    ColAkt.ColType = -1
                    ColAkt.ColOrder = ""
                    ColAkt.ColVisible = True

                    Text = SpaltenValue(Width, ColAkt.ColHeader)
                    ' Example: "250" gives 250. For "800" or "abc", the current grid width is used
                    ' if it is below 600, otherwise 100 stays.
                    If IsNumeric(Text) AndAlso CInt(Text) < 600 Then
                        ColAkt.ColWidth = CInt(Text)
                    Else
                        'Breite ist nicht angegeben verwende die aktuelle:
                        If DatagridViewAuswertung.Columns(ColAkt.ColName).Width < 600 Then _
                            ColAkt.ColWidth = DatagridViewAuswertung.Columns(ColAkt.ColName).Width
                    End If
                    ColActArray.Add(ColAkt)

                Else

                    '******** Table Struktur ********
                    If Strings.Left(ColAkt.ColName, 1) = "a" OrElse
                        Strings.Left(ColAkt.ColName, 1) = "g" Then

                        '/**************************************************/
                        'Reservierte Excelspalten / Measure1/2/3/4
                        'Reservierte Schnittstellen ID's werden angezeigt, aber nicht editierbar
                        '/**************************************************/

                        'keine Prüfung ob Spalte - SX Spalten gibt es nicht mehr

                    Else
                        '/**************************************************/
                        'MaterialList enthält die Windows-Min-Visible Spalten
                        '/**************************************************/

                        Dim SpalteVisible As String = SpaltenValue(Vis, ColAkt.ColHeader)

                        'MaterialList enthält die Windows-Min-Visible Spalten
                        If InStr("|||" & MaterialList & "|||", "|" & ColAkt.ColHeader & "|") > 0 Then
                            '*** Spalte ist bei Query Min-Visible ***
                            ColAkt.ColType = 0

                        Else
                            ' Example: with Type 1 and the line "Name=0", SpalteVisible is "0".
                            ' The column becomes active (type 1) but with ColVisible False, so it
                            ' is unchecked and hidden. A missing key gives "" and therefore type
                            ' 2. With Type 0, "Name=0" in Show makes the column passive, and a
                            ' missing key defaults to "1", which makes it active.
                            If Visible > 0 Then
                                '*** ColAction.ini bestimmt Visible/Nicht Visible ***
                                If SpalteVisible = "0" OrElse SpalteVisible = "1" Then
                                    '*** Spalte ist bei ColAction.ini Schalter auf Visible ***
                                    ColAkt.ColType = 1
                                Else
                                    '*** Spalte ist bei ColAction.ini Schalter auf NEVER Visible ***
                                    ColAkt.ColType = 2
                                End If
                            Else
                                '*** ColAction.ini bestimmt Visible/Nicht Visible ***
                                If SpaltenValue(Show, ColAkt.ColHeader, "1") <> "0" Then
                                    '*** Spalte ist bei ColAction.ini Schalter auf Visible ***
                                    ColAkt.ColType = 1
                                Else
                                    '*** Spalte ist bei ColAction.ini Schalter auf NEVER Visible ***
                                    ColAkt.ColType = 2
                                End If
                            End If
                        End If

                        ' The key is a six-digit order number plus the header without pipes, so a
                        ' plain string sort orders by number and then by header. Example: "Name=7"
                        ' gives "000007|Name".
                        Text = SpaltenValue(Order, ColAkt.ColHeader)
                        If IsNumeric(Text) Then
                            ColAkt.ColOrder = Format(CInt(Text), "000000") & "|" & Replace(ColAkt.ColHeader, "|", "", , , CompareMethod.Text)
                        Else
                            ' Columns with no numeric order get 999999, so they sort after all
                            ' numbered columns and are ordered by header among themselves.
                            ColAkt.ColOrder = Format(999999, "000000") & "|" & Replace(ColAkt.ColHeader, "|", "", , , CompareMethod.Text)
                        End If

                        ' Only the exact value "0" hides the column. A missing key or any other
                        ' value leaves it visible.
                        If SpalteVisible = "0" Then
                            ColAkt.ColVisible = False
                        Else
                            ColAkt.ColVisible = True
                        End If

                        Text = SpaltenValue(Width, ColAkt.ColHeader)
                        If IsNumeric(Text) AndAlso CInt(Text) < 600 Then
                            ColAkt.ColWidth = CInt(Text)
                        Else
                            'Breite ist nicht angegeben verwende die aktuelle:
                            If DatagridViewAuswertung.Columns(ColAkt.ColName).Width < 600 Then _
                            ColAkt.ColWidth = DatagridViewAuswertung.Columns(ColAkt.ColName).Width
                        End If
                        ColActArray.Add(ColAkt)
                    End If

                End If

            Next

            '******** Table IstWerte ********
            'Wenn sichtbar, beim weiteren Laden nicht ändern
            For Each ColAkt As ColAct In ColActArray
                ' Only the fixed columns are resized in this pass. The mode is left at None, so
                ' the assigned width is not recomputed from cell content.
                If ColAkt.ColType = -1 Then
                    If DatagridViewAuswertung.Columns(ColAkt.ColName).Width <> ColAkt.ColWidth Then
                        DatagridViewAuswertung.Columns(ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                        DatagridViewAuswertung.Columns(ColAkt.ColName).Width = ColAkt.ColWidth
                        DatagridViewAuswertung.Columns(ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    End If
                End If
            Next
        End If

        '*******************************
        'SpaltenPassiv
        'https://www.vbforums.com/showthread.php?638163-setting-the-selected-image-and-image-on-a-vb-6-treeview-in-vb-net
        '*******************************
        ColActArray = ColActArray.OrderBy(Function(x) x.ColOrder).ToList
        ' ColActArray has just been ordered by ColOrder. Fixed columns come first, then the rest
        ' by order number and then by header.
        If nTyp = "" OrElse nTyp = "SpaltenPas" Then
            With SpaltenPas
                .BeginUpdate()
                .Nodes.Clear()
                For Each ColAkt As ColAct In ColActArray
                    ' Each passive column is listed in SpaltenPas and always hidden in the grid.
                    If ColAkt.ColType = 2 Then
                        Dim SpaltenNode As New TreeNode
                        SpaltenNode.Name = ColAkt.ColName
                        ' Node colours are copied from OBJselector so the trees match it.
                        SpaltenNode.BackColor = OBJselector.BackColor
                        SpaltenNode.ForeColor = OBJselector.ForeColor
                        SpaltenNode.Text = ColAkt.ColHeader
                        '********************
                        'Copy
                        '********************
                        SpaltenNode.Tag = ColAkt.ColName
                        '********************

                        If InStr("|" & LockedSpecial & LockedCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                            ' Reached when ColName appears between pipes in LockedSpecial and
                            ' LockedCol joined without a separator. The locked check wins over the
                            ' RefCol check below.
                            SpaltenNode.ImageIndex = 22
                            SpaltenNode.SelectedImageIndex = 22
                            SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, False, False)
                        Else
                            If InStr("|" & RefCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                                SpaltenNode.ImageIndex = 32
                                SpaltenNode.SelectedImageIndex = 32
                                SpaltenNode.ToolTipText = SprachInfo(126, "", "", "", "", "", "", "") & " " & SprachInfo(104, "", "", "", "", "", "", "")
                            Else
                                SpaltenNode.ImageIndex = 12
                                SpaltenNode.SelectedImageIndex = 12
                                SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, False, False)
                            End If
                        End If

                        '********************
                        'Copy
                        '********************
                        .Nodes.Add(SpaltenNode)
                        ' Passive columns are hidden whatever their Visible or Show entry says.
                        If DatagridViewAuswertung.Columns(ColAkt.ColName).Visible = True Then DatagridViewAuswertung.Columns(ColAkt.ColName).Visible = False
                        If DatagridViewAuswertung.Columns(ColAkt.ColName).Width <> ColAkt.ColWidth Then
                            DatagridViewAuswertung.Columns(ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                            DatagridViewAuswertung.Columns(ColAkt.ColName).Width = ColAkt.ColWidth
                            DatagridViewAuswertung.Columns(ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        End If
                    End If
                Next

                ' Sort is applied only to the passive list. SpaltenAkt is not sorted, so its node
                ' order stays the ColOrder order, which drives the grid order below.
                .Sort()
                .EndUpdate()
            End With
        End If

        If nTyp = "" OrElse nTyp = "SpaltenAkt" Then
            With SpaltenAkt
                .BeginUpdate()
                .Nodes.Clear()
                For Each ColAkt As ColAct In ColActArray
                    ' Both material-list columns (type 0) and ini-active columns (type 1) go into
                    ' SpaltenAkt. The check box reflects ColVisible.
                    If ColAkt.ColType = 0 OrElse ColAkt.ColType = 1 Then
                        Dim SpaltenNode As New TreeNode
                        SpaltenNode.Name = ColAkt.ColName
                        SpaltenNode.BackColor = OBJselector.BackColor
                        SpaltenNode.ForeColor = OBJselector.ForeColor
                        SpaltenNode.Text = ColAkt.ColHeader
                        '********************
                        'Copy
                        '********************
                        SpaltenNode.Tag = ColAkt.ColName
                        '********************

                        SpaltenNode.Checked = ColAkt.ColVisible
                        ' Icons form a grid of material-list membership against locked, RefCol or
                        ' neither. That gives 23, 33 or 13 for material-list headers, and 21, 31
                        ' or 11 for the others.
                        If InStr("|||" & MaterialList & "|||", "|" & ColAkt.ColHeader & "|") > 0 Then
                            If InStr("|" & LockedSpecial & LockedCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                                SpaltenNode.ImageIndex = 23
                                SpaltenNode.SelectedImageIndex = 23
                                SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, True, True)
                            Else
                                If InStr("|" & RefCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                                    SpaltenNode.ImageIndex = 33
                                    SpaltenNode.SelectedImageIndex = 33
                                    SpaltenNode.ToolTipText = SprachInfo(126, "", "", "", "", "", "", "") & " " & SprachInfo(104, "", "", "", "", "", "", "")
                                Else
                                    SpaltenNode.ImageIndex = 13
                                    SpaltenNode.SelectedImageIndex = 13
                                    SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, True, False)
                                End If
                            End If
                        Else
                            If InStr("|" & LockedSpecial & LockedCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                                SpaltenNode.ImageIndex = 21
                                SpaltenNode.SelectedImageIndex = 21
                                SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, False, False)
                            Else
                                If InStr("|" & RefCol & "|", "|" & ColAkt.ColName & "|") > 0 Then
                                    SpaltenNode.ImageIndex = 31
                                    SpaltenNode.SelectedImageIndex = 31
                                    SpaltenNode.ToolTipText = SprachInfo(126, "", "", "", "", "", "", "") & " " & SprachInfo(104, "", "", "", "", "", "", "")
                                Else
                                    SpaltenNode.ImageIndex = 11
                                    SpaltenNode.SelectedImageIndex = 11
                                    SpaltenNode.ToolTipText = GetNodeToolTip(-1, ColAkt.ColHeader, False, False)
                                End If
                            End If
                        End If

                        '********************
                        'Copy
                        '********************
                        .Nodes.Add(SpaltenNode)

                        ' Visibility is written only when it differs from the grid column's
                        ' current state.
                        If Not DatagridViewAuswertung.Columns(ColAkt.ColName).Visible =
                            ColAkt.ColVisible Then DatagridViewAuswertung.Columns(
                                       ColAkt.ColName).Visible = ColAkt.ColVisible

                        If DatagridViewAuswertung.Columns(ColAkt.ColName).Width <>
                            ColAkt.ColWidth Then
                            DatagridViewAuswertung.Columns(
                                ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                            DatagridViewAuswertung.Columns(ColAkt.ColName).Width = ColAkt.ColWidth
                            DatagridViewAuswertung.Columns(
                                ColAkt.ColName).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        End If
                    End If
                Next

                ' The tree update ends before the grid columns are moved, so the loop below reads
                ' the final node order.
                .EndUpdate()

                'Spalten Anzeige 'Sortieren
                'https://www.codeproject.com/Articles/29135/Drag-and-Drop-Nodes-in-a-TreeView-Control
                For x As Integer = 0 To .Nodes.Count - 1
                    ' Active columns are moved to the end of the grid in tree order. With 20 grid
                    ' columns and 5 active nodes, the nodes take positions 15 to 19. Passive, fixed
                    ' and unlisted columns keep the lower positions. Each node's Tag must hold the
                    ' internal column name.
                    SpalteAnsEnde(DatagridViewAuswertung.Columns(.Nodes(x).Tag.ToString))
                Next
            End With
            '******************************
            'Auch Materialsicht aktualisieren
            '******************************
            With SpaltenMat
                ' SpaltenMat is rebuilt whenever SpaltenAkt is. Clone gives it separate node
                ' objects, so later changes to one tree do not alter the other.
                .BeginUpdate()
                .Nodes.Clear()
                For x As Integer = 0 To SpaltenAkt.Nodes.Count - 1
                    ' Indices 13 and 23 are exactly the material-list headers that are not
                    ' RefCol-only. Material-list RefCol columns (33) are therefore left out.
                    If (SpaltenAkt.Nodes(x).ImageIndex = 13 OrElse
                        SpaltenAkt.Nodes(x).ImageIndex = 23) Then
                        .Nodes.Add(SpaltenAkt.Nodes(x).Clone)
                    End If
                Next
                .Sort()
                .EndUpdate()
            End With
        End If

        If nTyp = "" Then
            ' Read only on a full rebuild, and used for the outline tree below.
            Dim Lines() As String = Ini_COLUMN.SektionGetLines("Tree", 65536)

            With Gliederungen
                'SuchString einlesen:
                '************************************************************************
                .BeginUpdate()
                .Nodes.Clear()
                ' Always creates 99 nodes, for keys "1" to "99". SpaltenValue appends "=", so key
                ' "1" matches "1=..." but not "10=...".
                For x As Integer = 1 To 99
                    Dim nodes As New TreeNode
                    nodes.BackColor = OBJselector.BackColor
                    nodes.ForeColor = OBJselector.ForeColor

                    nodes.Text = SpaltenValue(Lines, x.ToString).Trim
                    ' A missing entry gets 20 spaces instead, so the node still takes space in the
                    ' tree.
                    If nodes.Text = "" Then
                        nodes.Text = Space(20)
                    End If
                    'Copy
                    nodes.Tag = x

                    ' Ini_edit chooses between image 0 and image 1 for every outline node.
                    If Ini_edit Then
                        nodes.ImageIndex = 0
                        nodes.SelectedImageIndex = 0
                    Else
                        nodes.ImageIndex = 1
                        nodes.SelectedImageIndex = 1
                    End If

                    '********************
                    'Copy
                    '********************
                    .Nodes.Add(nodes)
                Next
                .EndUpdate()
            End With

            ' After the outline tree is refilled, the selection box, the outline tree contents and
            ' the search text are reset.
            GliederSelectFill()
            GliederSelect.Text = ""
            GliederTree.Nodes.Clear()

            xSuche.Text = ""
        End If

        ' Reached even after errors because of On Error Resume Next.
        einlesen = False
    End Sub

    ''' <summary>
    ''' Returns the value of the first line whose key matches nSearch, ignoring case. When nothing
    ''' is found, it returns nDefault if given, otherwise "". An explicit empty value such as "Key="
    ''' also falls back to nDefault. On an exception, for example from a Nothing array in FindIndex,
    ''' the Finally block returns whatever Erg held, normally "".
    ''' </summary>
    Private Function SpaltenValue(ByVal nArray() As String, ByVal nSearch As String, Optional ByVal nDefault As String = "") As String
        Dim nSearch1 As String = nSearch

        Dim y As Integer
        Dim Part() As String
        Dim Erg As String = ""

        Try
            nSearch1 = nSearch1.Trim
            ' Appending "=" limits the match to the whole key. Example: "Width" matches
            ' "Width=..." but not "WidthX=...".
            If Not Strings.Right(nSearch1, 1) = "=" Then nSearch1 &= "="
            y = -1
            ' Array.FindIndex obtains the index of the first
            ' element that matches the supplied lambda expression.
            ' ... This receives a function that does not have a name. 
            ' ... This is known as a lambda expression. 
            y = Array.FindIndex(nArray, Function(a) a.ToLowerInvariant.StartsWith(nSearch1.ToLowerInvariant, StringComparison.Ordinal))

            If y > -1 Then
                ' The value is the second piece of the split at "=". A line without "=" leaves Erg
                ' empty.
                Part = Split(nArray(y), "=", 0, CompareMethod.Text)
                If Part.Length > 1 Then Erg = Part(1)
            End If
            If Not nDefault = "" AndAlso Erg = "" Then Erg = nDefault

        Catch ex As Exception

        Finally
            SpaltenValue = Erg
        End Try
    End Function

    ''' <summary>
    ''' Every "[Header]" in nSort is replaced by that column's internal name, ignoring case, for all
    ''' occurrences. Example: "[Name] ASC" becomes "c3 ASC" when column c3 has the header "Name". If
    ''' any "[" remains, such as an unknown header or a formula, SortString keeps its previous
    ''' value.
    ''' </summary>
    Sub Sort_Auswahl(ByVal nSort As String)
        '*******************************************************************
        'SortString wird scon bei Laden von ini mit Spaltenüberschrift gefüllt
        'Hier nun Ersetzen durch internen Spaltenname:
        'Dabei nur wenn keine Formel (kann einen Spaltenname variabel enthalten)
        '*******************************************************************
        On Error Resume Next

        Dim Y As String = nSort
        Dim x As Integer
        For x = 0 To DatagridViewAuswertung.ColumnCount - 1
            If InStr("xxx" & Y, "[" & DatagridViewAuswertung.Columns(x).HeaderText.ToString & "]", CompareMethod.Text) > 0 Then _
                Y = Replace(Y, "[" & DatagridViewAuswertung.Columns(x).HeaderText.ToString & "]",
                                                    DatagridViewAuswertung.Columns(x).Name, 1,,
                                                    CompareMethod.Text)
        Next
        If InStr(Y, "[", CompareMethod.Text) = 0 Then SortString = Y
    End Sub

    ''' <summary>
    ''' nWert holds parts such as "[Name] abc* || [Ort] B*". Each part sets the row-0 filter cell of
    ''' the column whose header matches the bracketed name, ignoring case. Parts naming no filter
    ''' column are ignored.
    ''' </summary>
    Sub List_Auswahl(ByVal nWert As String)
        'Wird nach Einlesen aus Andtool.ini aufgerufen

        On Error Resume Next

        Dim x As Integer
        Dim Filter() As String

        einlesen = True

        'Rücksetzen
        '***************************
        For x = 0 To DataGridViewFilter.Columns.Count - 1
            ' Every filter cell is cleared first, so columns missing from nWert end up empty.
            DataGridViewFilter(x, 0).Value = ""
        Next

        Filter = Split(nWert, " || ",, CompareMethod.Text)

        'Filters aufsplitten
        '***************************
        For x = 0 To UBound(Filter)
            Filter(x) = Trim(Filter(x).ToString)

            If Not Filter(x) = "" Then
                ' The header part runs up to and including the first "]". The rest, trimmed, is
                ' the filter content. Example: "[Name] abc*" gives "Name" and "abc*" after the
                ' brackets are cut off below.
                Dim Spalte As String = Strings.Left(Filter(x).ToString, InStr(Filter(x).ToString, "]", CompareMethod.Text))
                Dim Inhalt As String = Trim(Strings.Right(Filter(x).ToString, Len(Filter(x).ToString) - Len(Spalte)))
                ' The first of these two lines removes the last character (the "]"), and the
                ' second removes the first character.
                Spalte = Trim(Strings.Left(Spalte, Len(Spalte) - 1))
                Spalte = Trim(Strings.Right(Spalte, Len(Spalte) - 1))

                For z As Integer = 0 To DataGridViewFilter.Columns.Count - 1
                    ' The first filter column with a matching header takes the content.
                    If LCase(DataGridViewFilter.Columns(z).HeaderText) = LCase(Spalte) Then
                        DataGridViewFilter(z, 0).Value = Inhalt
                        Exit For
                    End If
                Next

            End If
        Next

        einlesen = False
        ' Filtering runs once, after all values are set and einlesen is reset, and then the grid
        ' gets the focus.
        Filtern("", False, False)
        DatagridViewAuswertung.Focus()
    End Sub
End Class
