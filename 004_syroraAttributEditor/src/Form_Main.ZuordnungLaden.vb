' Builds the mapping tree in FilterList from the MAPPING section of an INI file, then runs those
' mappings against the data tables to fill counts, quantities and prices in AVAgrid. FilterLoad
' reads numbered entries, skips ones whose path is already in the tree, and stores each mapping's
' filter plus its Formula/WBS pairs in the node's Tag. It then restores which nodes are expanded
' and the last selected node, and on a full load saves an undo snapshot. FilterCalc walks the tree
' through NodeCalc and NodeCalcRecursive, which fill the counts, quantities and states arrays. It
' then writes those arrays into AVAgrid rows whose WBS appears in AVAcalcID.
Imports System.Environment
Imports Microsoft.Win32

Partial Public Class Form_Main
    Inherits Form

#Region "Declares"

    ''' <summary>
    ''' Supplies the MAPPING entries and the Show and NodeExpanded settings used below.
    ''' </summary>
    Public MAPPini As INIunicode
    Dim AVAshowText As Boolean
    Dim AVAshowNoQuantities As Boolean
    ''' <summary>
    ''' A row's WBS is looked up here, and its position indexes the counts, quantities and states
    ''' arrays in FilterCalc.
    ''' </summary>
    Dim AVAcalcID() As String
    Dim dm As DataTable
    ''' <summary>
    ''' Maps a column header text to "Name|Tag" of a DataGridViewFilter column; it is rebuilt on
    ''' every FilterCalc.
    ''' </summary>
    Dim ColDictionary As Dictionary(Of String, String)
    ''' <summary>
    ''' Highest mapping number FilterLoad reads; reading also stops at the first mapping with an
    ''' empty name.
    ''' </summary>
    Dim MaxMappings As Integer
    ''' <summary>
    ''' Number of Formula/WBS rows read per mapping, so a node's Tag array has 2 * MaxMappingZeilen
    ''' + 1 entries.
    ''' </summary>
    Dim MaxMappingZeilen As Integer
    Dim FilterListSeletedNode As TreeNode
    Dim FilterCount As Integer
    Friend WithEvents X_Redo As Button
    Friend WithEvents X_Undo As Button
    Friend WithEvents Glob_Filter As TextBox
    ''' <summary>
    ''' Size of the undo ring; UndoNr wraps from Undos back to 1, and UndoMIN/UndoMAX mark the
    ''' stored range.
    ''' </summary>
    Dim Undos As Long
    Dim UndoNr As Long
    Dim UndoMIN As Long
    Dim UndoMAX As Long

#End Region

    ''' <summary>
    ''' nUpdate False clears the tree first; with True, existing nodes stay, so only mappings whose
    ''' path is not yet present are added. On Error Resume Next makes any failing statement be
    ''' skipped while loading continues.
    ''' </summary>
    Private Sub FilterLoad(ByVal nPath As String, ByVal nUpdate As Boolean)
        On Error Resume Next
        Dim startTime As DateTime = Now
        Debug.Print("FilterLoad")
        Dim loadText As String = Modul_Allgemein.SprachInfo(299, "", "", "", "", "", "", "")
        If Not nUpdate Then
            Info.Text = loadText & " ..."
        Else
            Info.Text = Modul_Allgemein.SprachInfo(300, "", "", "", "", "", "", "") & " ..."
        End If
        Info.Tag = 0
        ' Set for the duration of the load and cleared at the end of the method.
        einlesen = True
        Glob_Filter.Text = MAPPini.WertLesen("Show", "FilterGlobal", "", 1024).Trim
        ' " || " separators in the global filter become line breaks in the tooltip, so "A || B"
        ' shows on two lines.
        ToolTipInfo.SetToolTip(Glob_Filter, Replace(Glob_Filter.Text, " || ", vbCrLf, 1, -1, CompareMethod.Text))

        Dim mappingName As String = ""
        Dim found As Boolean = False
        Dim foundNode As TreeNode = Nothing
        Dim position As Integer = 0
        Dim pathParts() As String = Nothing
        Dim pathSoFar As String = ""
        Dim mapIndex As Integer
        Dim k As Integer
        Dim percent As Integer = 0

        With FilterList
            .SuspendLayout()
            .BeginUpdate()
            If Not nUpdate Then
                .Nodes.Clear()
                ' Mono keeps a removed node as SelectedNode, which X_Add would then add below.
                .SelectedNode = Nothing
            End If
            .ShowLines = True
            .ShowPlusMinus = True
            .ShowRootLines = True

            Dim parentNode As TreeNode = Nothing
            Dim parentPath As String = ""
            ' If nPath names an existing file, its MAPPING section is read; otherwise the section
            ' comes from MAPPini. Values are then picked from this array by WertArray.
            Dim mappings() As String = If(IO.File.Exists(nPath), New INIunicode(nPath), MAPPini).SektionArray("MAPPING")
            Dim dataIndex As Integer
            Dim newNode As TreeNode
            Dim nameParts() As String

            If Not IsNothing(mappings) Then
                For mapIndex = 1 To MaxMappings
                    mappingName = MAPPini.WertArray(mappings, CStr(mapIndex) & ".0.Name", position, 250, True)
                    ' Progress relates position to the last index of the section array: position
                    ' 50 with UBound 200 gives 25%. Info.Tag holds the last shown percent, so the
                    ' label only changes when the whole number changes.
                    percent = CInt(position / UBound(mappings, 1) * 100)
                    If Not percent = CInt(Info.Tag) Then
                        Info.Text = loadText & " (" & CStr(percent) & "%) ..."
                        Info.Tag = percent
                    End If
                    If mappingName = "" Then
                        Exit For
                    End If

                    found = False
                    ' Walks the path one level at a time. It stops without a match at the first
                    ' missing level. A match counts as found when the full path exists or an
                    ' ancestor already carries a Tag (a mapping node), so nothing is added below a
                    ' mapping.
                    pathParts = Split(mappingName, "\", -1, CompareMethod.Text)
                    For k = 0 To UBound(pathParts, 1)
                        If k = 0 Then
                            pathSoFar = pathParts(k).Trim
                        Else
                            pathSoFar = pathSoFar & "\" & pathParts(k).Trim
                        End If
                        foundNode = TreeFunctions.FindPathInTreeView(FilterList, pathSoFar)
                        If Not IsNothing(foundNode) Then
                            If k = UBound(pathParts, 1) OrElse Not IsNothing(foundNode.Tag) Then
                                found = True
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    Next

                    If Not found Then
                        ' Index 0 is the filter, then pairs follow: with MaxMappingZeilen 3 the
                        ' array holds 0 filter, 1/2 row 1, 3/4 row 2, 5/6 row 3.
                        Dim filterData(MaxMappingZeilen * 2) As String
                        filterData(0) = MAPPini.WertArray(mappings, CStr(mapIndex) & ".0.Filter", position, 50, False).Trim
                        dataIndex = 1
                        For k = 1 To MaxMappingZeilen
                            filterData(dataIndex) = MAPPini.WertArray(mappings, CStr(mapIndex) & "." & CStr(k) & ".Formula", position, 50, False).Trim
                            filterData(dataIndex + 1) = MAPPini.WertArray(mappings, CStr(mapIndex) & "." & CStr(k) & ".WBS", position, 50, False).Trim
                            ' A row counts only when both Formula and WBS are set; otherwise both
                            ' halves are blanked.
                            If filterData(dataIndex).Trim = "" OrElse filterData(dataIndex + 1).Trim = "" Then
                                filterData(dataIndex) = ""
                                filterData(dataIndex + 1) = ""
                            End If
                            dataIndex = dataIndex + 2
                        Next

                        newNode = New TreeNode
                        newNode.Tag = filterData
                        nameParts = Split(mappingName, "\")
                        parentPath = nameParts(UBound(nameParts, 1))
                        If nameParts.Length = 1 Then
                            newNode.Text = mappingName
                            .Nodes.Add(newNode)
                        Else
                            ' Joins every part but the last into the parent path; a missing parent
                            ' chain is created as gray nodes without Tag and then looked up again.
                            parentPath = ""
                            For part As Integer = 0 To UBound(nameParts, 1) - 1
                                If parentPath = "" Then
                                    parentPath = nameParts(part)
                                Else
                                    parentPath = parentPath & "\" & nameParts(part)
                                End If
                            Next
                            parentNode = TreeFunctions.FindPathInTreeView(FilterList, parentPath)
                            If IsNothing(parentNode) Then
                                TreeFunctions.AddFullPathToTreeview(FilterList, parentPath, Nothing, Color.Gray, -1, -1)
                                parentNode = TreeFunctions.FindPathInTreeView(FilterList, parentPath)
                            End If
                            newNode.Text = nameParts(UBound(nameParts, 1))
                            parentNode.Nodes.Add(newNode)
                        End If
                    End If
                Next
                mappings = Nothing
            End If

            ' Root nodes get their full path as tooltip; deeper levels are handled by
            ' TreeToolTipText.
            .Sort()
            For Each node As TreeNode In .Nodes
                node.ToolTipText = node.FullPath
                If node.Nodes.Count > 0 Then
                    TreeToolTipText(node)
                End If
            Next

            mappings = MAPPini.SektionArray("NodeExpanded")
            If Not IsNothing(mappings) Then
                For mapIndex = 0 To UBound(mappings, 1)
                    parentPath = mappings(mapIndex).Trim
                    ' Entries look like "Walls\Outer=1"; only those ending in "=1" are expanded,
                    ' after cutting the two suffix characters to get "Walls\Outer".
                    If Strings.Right(parentPath.ToLower, 2) = "=1".ToLower Then
                        parentNode = TreeFunctions.FindPathInTreeView(FilterList, Strings.Left(parentPath, Len(parentPath) - 2))
                        If Not IsNothing(parentNode) Then
                            parentNode.Expand()
                        End If
                    End If
                Next
            End If

            .EndUpdate()
            .ResumeLayout()
            If .Nodes.Count > 0 Then
                .Nodes(0).EnsureVisible()
            End If

            ' Restores the previously selected node by path, paints it with highlight colors and
            ' remembers it in FilterListSeletedNode.
            parentPath = MAPPini.WertLesen("Show", "LastNode", "", 1024)
            If parentPath <> "" Then
                parentNode = TreeFunctions.FindPathInTreeView(FilterList, parentPath)
                If Not IsNothing(parentNode) Then
                    .SelectedNode = parentNode
                    .SelectedNode.BackColor = SystemColors.Highlight
                    .SelectedNode.ForeColor = SystemColors.HighlightText
                    FilterListSeletedNode = .SelectedNode
                End If
            End If
            .Refresh()
        End With

        If Not nUpdate Then
            ' Advances the undo ring: with Undos 10 and UndoNr 10 the next slot is 1. The freshly
            ' loaded tree is copied into the TreeView named "Undo" plus that number. Setting MIN
            ' and MAX to the same slot leaves no undo or redo steps, hence both buttons are
            ' disabled.
            UndoNr = UndoNr + 1
            If UndoNr > Undos Then
                UndoNr = 1
            End If
            TreeNodesCopy.ap(FilterList, CType(pan_Tab3.Controls.Find("Undo" & CStr(UndoNr), True).FirstOrDefault, TreeView), True)
            UndoMIN = UndoNr
            UndoMAX = UndoNr
            X_Undo.Enabled = False
            X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Pas
            X_Redo.Enabled = False
            X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Pas
        End If
        einlesen = False
        Debug.Print("FilterLoad: " & CInt(Now.Subtract(startTime).TotalMilliseconds).ToString)
    End Sub

    Private Sub FilterCalc()
        On Error Resume Next
        Dim startTime As DateTime = Now
        Debug.Print("FilterCalc")
        Info.Text = Modul_Allgemein.SprachInfo(301, "", "", "", "", "", "", "") & " ..."
        FilterCount = 0

        ' One slot per AVAcalcID entry; NodeCalc and NodeCalcRecursive fill these for every root
        ' node of FilterList.
        Dim counts(UBound(AVAcalcID, 1)) As Integer
        Dim quantities(UBound(AVAcalcID, 1)) As Double
        Dim states(UBound(AVAcalcID, 1)) As String
        Dim idIndex As Integer
        For n As Integer = 0 To UBound(AVAcalcID, 1)
            states(n) = ""
        Next

        dm.BeginInit()
        dm.BeginLoadData()
        ' Clears dm and zeroes g1 and g2 in every row of Modul_Allgemein.dt so each run starts
        ' from zero.
        dm.Rows.Clear()
        Modul_Allgemein.dt.BeginInit()
        Modul_Allgemein.dt.BeginLoadData()
        For Each row As DataRow In Modul_Allgemein.dt.Rows
            row.BeginEdit()
            row("g1") = 0
            row("g2") = 0
            row.EndEdit()
        Next

        ColDictionary.Clear()
        For col As Integer = 0 To DataGridViewFilter.Columns.Count - 1
            ' Wrapping the name in pipes makes the test match whole names only, so g1, g2 and a4
            ' are left out while a name like "g10" stays. A duplicate header text makes Add raise
            ' an error, which On Error Resume Next skips, keeping the first column for that
            ' header.
            If DataGridViewFilter.Columns(col).Name <> "" AndAlso InStr("|||g1|g2|a4|||", "|" & DataGridViewFilter.Columns(col).Name & "|", CompareMethod.Text) = 0 Then
                ColDictionary.Add(DataGridViewFilter.Columns(col).HeaderText, DataGridViewFilter.Columns(col).Name & "|" & DataGridViewFilter.Columns(col).Tag.ToString)
            End If
        Next
        ' The column picker (OZspalten, xSpalten1 to xSpalten9) offers these columns for #Header#.
        OZspalten.Nodes.Clear()
        For Each header As String In ColDictionary.Keys
            OZspalten.Nodes.Add(header)
        Next

        For Each node As TreeNode In FilterList.Nodes
            NodeCalc(node, counts, quantities, states)
            NodeCalcRecursive(node, counts, quantities, states)
        Next

        Modul_Allgemein.dt.EndLoadData()
        Modul_Allgemein.dt.EndInit()
        dm.EndLoadData()
        dm.EndInit()

        Info.Text = Modul_Allgemein.SprachInfo(302, "", "", "", "", "", "", "") & " ..."
        idIndex = -1
        With AVAgrid
            .BeginUpdate()
            For r As Integer = 0 To .Rows.Count - 1
                ' Only rows of these types, compared case-insensitively, are reset and refilled;
                ' other row types keep their values.
                If .Cells(r, "Type").Text.ToLower = "Item".ToLower OrElse .Cells(r, "Type").Text.ToLower = "maingroup".ToLower OrElse .Cells(r, "Type").Text.ToLower = "elementgroup".ToLower OrElse .Cells(r, "Type").Text.ToLower = "element".ToLower OrElse .Cells(r, "Type").Text.ToLower = "subelement".ToLower OrElse .Cells(r, "Type").Text.ToLower = "component".ToLower Then
                    .Cells(r, "Info").BackColor = Color.White
                    .Cells(r, "Info").Value = 0
                    .Cells(r, "UnitQuantityRevit").Value = 0
                    If .Cols("UnitPrice").Visible Then
                        .Cells(r, "PriceRevit").Value = 0
                    End If
                    ' idIndex -1 means the WBS is not in AVAcalcID. The test also skips index 0.
                    idIndex = Array.IndexOf(AVAcalcID, .Cells(r, "WBSzeroFalse").Text)
                    If idIndex > 0 Then
                        If counts(idIndex) <> 0 Then
                            .Cells(r, "Info").Value = counts(idIndex)
                            ' Rows with hits are tinted red for an "error" state and yellow for a
                            ' "warning" state.
                            If states(idIndex) = "error" Then
                                .Cells(r, "Info").BackColor = Color.FromArgb(255, 150, 150)
                            ElseIf states(idIndex) = "warning" Then
                                .Cells(r, "Info").BackColor = Color.FromArgb(255, 255, 150)
                            End If
                            If Not quantities(idIndex) = 0 Then
                                .Cells(r, "UnitQuantityRevit").Value = quantities(idIndex)
                                If .Cols("UnitPrice").Visible Then
                                    ' Rows with ItemProvis "1" keep PriceRevit at 0. Otherwise
                                    ' price is unit price times quantity in Decimal, rounded to
                                    ' cents away from zero: 2.5 * 3.01 = 7.525 gives 7.53.
                                    If .Cells(r, "ItemProvis").Text <> "1" Then
                                        .Cells(r, "PriceRevit").Value = Math.Round(CDec(.Cells(r, "UnitPrice").Value) * CDec(quantities(idIndex)), 2, MidpointRounding.AwayFromZero)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            .EndUpdate()
            .Refresh()
        End With

        Info.Text = Modul_Allgemein.SprachInfo(303, "", "", "", "", "", "", "") & " ..."
        ' Recomputes totals, indicators and the current row views from the new PriceRevit and
        ' quantity values.
        AVACalcTotal(False, "PriceRevit")
        AVAIndikatoren()
        GridRowChange(-1)
        AvaRowChange()
        ' The tree view is rebuilt here only when rows without quantities are not being shown.
        If Not AVAshowNoQuantities Then
            TreeAnsicht(AVAgrid, AVAshowText, AVAshowNoQuantities)
        End If
        Debug.Print("FilterCalc: " & CInt(Now.Subtract(startTime).TotalMilliseconds).ToString)
    End Sub

End Class
