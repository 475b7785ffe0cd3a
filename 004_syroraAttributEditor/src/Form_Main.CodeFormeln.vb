' Keeps a tree of named formula mappings in FilterList, where a node whose Tag holds a string
' array is an entry and a node without a Tag only groups others by path. X_AddNode, X_Ren_Click
' and X_Del_Click edit that tree from the input fields and dialogs, then record an undo step and
' raise the SaveFile flag. X_DBAdd_Click merges another project's MAPPING.ini, and
' X_DBReplace_Click replaces the current one after a backup and rereads its display settings.
' Pressing Enter in X_Suche steps through matches collected by RecursiveSearch. FilterSave writes
' the tree back as a [Mapping] section through the shared SaveString and SaveCounter fields.
Imports System.IO
Imports EvteRio.Windows.iGridLib

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Memberdeklarationen"


    ''' <summary>
    ''' Filled by X_DBReplace_Click from the keys ZeroVisible and IndicatorVisible; zeros count as
    ''' shown unless the key is "0", indicators only when it is "1".
    ''' </summary>
    Private AVAshowZero As Boolean
    Private AVAshowIndikatoren As Boolean


    ''' <summary>
    ''' Text buffer and entry counter filled by SaveNodeAppend during FilterSave; when
    ''' SaveZeilenvorschub is True a blank line goes before each entry.
    ''' </summary>
    Private SaveString As String
    Private SaveCounter As Integer
    Private SaveZeilenvorschub As Boolean

    ''' <summary>
    ''' Matches of the current search, in tree order; X_Suche.Tag holds the index of the next match
    ''' to show.
    ''' </summary>
    Private NodesThatMatch As List(Of TreeNode)

    Friend WithEvents X_Suche As System.Windows.Forms.TextBox

#End Region

#Region "Allgemeine Code-Formeln eingeben"

    ''' <summary>
    ''' nPath is the parent path of the new entry; the typed name may itself contain backslashes,
    ''' which creates intermediate group nodes below nPath.
    ''' </summary>
    Public Sub X_AddNode(ByVal nPath As String)
        On Error Resume Next

        Dim nNewName As String = ""
        Dim nPreviousSelection As String = ""
        If Not IsNothing(FilterList.SelectedNode) Then
            If Not IsNothing(FilterList.SelectedNode.Tag) Then
                nPreviousSelection = FilterList.SelectedNode.Text
            End If
        End If

        ' The dialog is prefilled with the selected node's text only when that node is an entry,
        ' so an entry can be copied under a similar name.
        Dim nFG As New _myInputbox(SprachInfo(370) & vbNewLine & vbNewLine & SprachInfo(371) & " " & nPath, SprachInfo(372), nPreviousSelection, "")

        If nFG.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The following loop repeats until no leading or trailing backslash and no doubled
            ' separator (with up to three spaces between) is left; for example "\A\ \B\" becomes
            ' "\A\B\", then "A\B".
            nNewName = nFG.result.Trim

            ' Allgemein

            While Strings.Left(nNewName, 1) = "\" Or Strings.Right(nNewName, 1) = "\" Or InStr(nNewName, "\\", CompareMethod.Text) > 0 Or InStr(nNewName, "\ \", CompareMethod.Text) > 0 Or InStr(nNewName, "\  \", CompareMethod.Text) > 0 Or InStr(nNewName, "\   \", CompareMethod.Text) > 0
                nNewName = Replace(nNewName, "\   \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\  \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\ \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\\", "\", , , CompareMethod.Text)
                If Strings.Left(nNewName, 1) = "\" Then nNewName = Strings.Right(nNewName, nNewName.Length - 1)
                If Strings.Right(nNewName, 1) = "\" Then nNewName = Strings.Left(nNewName, nNewName.Length - 1)
            End While

            If nNewName.Trim = "" Then Exit Sub

            ' The variable is reused as the list of characters to strip; the backslash is not in
            ' it because it separates the path levels here.
            nPreviousSelection = "/*:?|<>'" & ControlChars.Quote
            For i As Integer = 1 To nPreviousSelection.Length
                nNewName = Replace(nNewName, Mid(nPreviousSelection, i, 1), "")
            Next
            nNewName = nNewName.Trim

            If nNewName = "" Then Exit Sub

            ' Pfad checken
            Dim LastNode As TreeNode = Nothing
            ' Example: nPath "Walls" and input "Outer\Brick" give "Walls\Outer\Brick", split into
            ' "Walls", "Outer" and "Brick".
            Dim nFullPathOriginal As String = nNewName
            If nPath <> "" Then
                nFullPathOriginal = nPath & "\" & nFullPathOriginal
            End If
            Dim nPathToAdd As String = ""

            Dim nNodeArray() As String = Split(nFullPathOriginal, "\", , CompareMethod.Text)
            ' Each ancestor prefix ("Walls", then "Walls\Outer") is looked up; an existing
            ' ancestor that is an entry cannot hold children, so the add is refused with message
            ' 373.
            For i = 0 To UBound(nNodeArray) - 1 ' letzten Wert immer auslassen
                If i = 0 Then
                    nPathToAdd = nNodeArray(i).Trim
                Else
                    nPathToAdd = nPathToAdd & "\" & nNodeArray(i).Trim
                End If
                LastNode = FindPathInTreeView(FilterList, nPathToAdd)
                If Not IsNothing(LastNode) Then
                    If Not IsNothing(LastNode.Tag) Then
                        MsgBox(SprachInfo(373), MsgBoxStyle.MsgBoxSetForeground, App_Title)
                        Exit Sub
                    End If
                End If
            Next

            nNewName = nNodeArray(UBound(nNodeArray)).Trim

            ' The parent path is rebuilt from all segments but the last; it stays empty when the
            ' full path has no backslash, which means a root node.
            nPathToAdd = ""
            For i = 0 To UBound(nNodeArray) - 1 ' letzten Wert immer auslassen
                If i = 0 Then
                    nPathToAdd = nNodeArray(i).Trim
                Else
                    nPathToAdd = nPathToAdd & "\" & nNodeArray(i).Trim
                End If
            Next

            ' Startposition vor checken
            If nPathToAdd = "" Then
                LastNode = FindPathInTreeView(FilterList, nNewName)
            Else
                LastNode = FindPathInTreeView(FilterList, nPathToAdd & "\" & nNewName)
            End If

            ' A group node already at the target path is refused; an existing entry there is
            ' offered for overwriting, and on Yes LastNode keeps pointing to it.
            If Not IsNothing(LastNode) Then
                If IsNothing(LastNode.Tag) Then
                    MsgBox(SprachInfo(373), MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    Exit Sub
                End If
            End If


            ' Falls angehängt weiter checken
            If Not IsNothing(LastNode) Then
                If Not IsNothing(LastNode.Tag) Then
                    If (MsgBox(SprachInfo(374), vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = vbNo) Then Exit Sub
                End If
            End If

            ' Alle Nodes anlegen
            Dim nWert As String() = New String(MaxMappingZeilen * 2) {}
            ' Layout of the Tag array: index 0 is the filter, then formula and WBS for mapping row
            ' n at indices 2n-1 and 2n; with MaxMappingZeilen 3 the indices run 0 to 6 and row 2
            ' uses 3 and 4.
            nWert(0) = Allg_Filter.Text.Trim
            For i = 1 To UBound(nWert)
                nWert(i) = ""
            Next
            Dim MappingZähler As Integer = 1
            For i = 1 To UBound(nWert) Step 2
                ' A row is stored only when both its formula and its WBS field are filled;
                ' otherwise both slots remain empty strings.
                If Not (pan_Tab3.Controls.Find("Allg_Formel" & MappingZähler, True).FirstOrDefault.Text.Trim = "" OrElse pan_Tab3.Controls.Find("Allg_OZ" & MappingZähler, True).FirstOrDefault.Text.Trim = "") Then
                    nWert(i) = pan_Tab3.Controls.Find("Allg_Formel" & MappingZähler, True).FirstOrDefault.Text.Trim
                    nWert(i + 1) = pan_Tab3.Controls.Find("Allg_OZ" & MappingZähler, True).FirstOrDefault.Text.Trim
                End If
                MappingZähler += 1
            Next

            ' Overwriting changes only the data; the node keeps its text and place in the tree.
            If Not IsNothing(LastNode) Then
                LastNode.Tag = nWert
            Else
                Dim nTM As New TreeNode
                nTM.Text = nNewName
                nTM.Tag = nWert

                If nPathToAdd = "" Then
                    FilterList.Nodes.Add(nTM)
                    FilterList.SelectedNode = FindPathInTreeView(FilterList, nNewName)

                Else
                    LastNode = FindPathInTreeView(FilterList, nPathToAdd)
                    If IsNothing(LastNode) Then
                        ' Missing ancestors are created as gray group nodes, then the parent is
                        ' looked up again so the new entry can be attached.
                        AddFullPathToTreeview(FilterList, nPathToAdd, Nothing, Color.Gray, -1, -1)
                        LastNode = FindPathInTreeView(FilterList, nPathToAdd)
                    End If
                    LastNode.Nodes.Add(nTM)
                    ' Every ancestor up to the root is expanded so the new entry is visible before
                    ' it is selected.
                    While Not IsNothing(LastNode)
                        LastNode.Expand()
                        LastNode = LastNode.Parent
                    End While
                    FilterList.SelectedNode = FindPathInTreeView(FilterList, nPathToAdd & "\" & nNewName)
                End If
            End If

            UndoToDo()

            CheckAVAsave()

            SaveFile = True
            CalcFilter = True

        Else

            ' On cancel the handler returns before ButtonCheck, so button states are left as they
            ' were.
            Exit Sub

        End If

        ButtonCheck()

    End Sub

    Private Sub X_Ren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X_Ren.Click
        On Error Resume Next

        FilterList.Focus()

        If IsNothing(FilterList.SelectedNode) Then Exit Sub

        Dim nFG As New _myInputbox(SprachInfo(375), SprachInfo(372), FilterList.SelectedNode.Text, "")

        If nFG.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim nNewName As String = nFG.result.Trim

            If nNewName.Trim = "" Then Exit Sub

            ' Allgemein

            While Strings.Left(nNewName, 1) = "\" Or Strings.Right(nNewName, 1) = "\" Or InStr(nNewName, "\\", CompareMethod.Text) > 0 Or InStr(nNewName, "\ \", CompareMethod.Text) > 0 Or InStr(nNewName, "\  \", CompareMethod.Text) > 0 Or InStr(nNewName, "\   \", CompareMethod.Text) > 0
                nNewName = Replace(nNewName, "\   \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\  \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\ \", "\", , , CompareMethod.Text)
                nNewName = Replace(nNewName, "\\", "\", , , CompareMethod.Text)
                If Strings.Left(nNewName, 1) = "\" Then nNewName = Strings.Right(nNewName, nNewName.Length - 1)
                If Strings.Right(nNewName, 1) = "\" Then nNewName = Strings.Left(nNewName, nNewName.Length - 1)
            End While

            ' Here the backslash is stripped as well, so a rename can never move the node to
            ' another path level.
            Dim nNext As String = "\/*:?|<>'" & ControlChars.Quote
            For i As Integer = 1 To nNext.Length
                nNewName = Replace(nNewName, Mid(nNext, i, 1), "")
            Next
            If nNewName.Trim = "" Then Exit Sub

            'Ist die Node ein Hauptzweig? Dann auf max1 prüfen!
            If IsNothing(FilterList.SelectedNode.Parent) Then
                ' Names are compared case-insensitively among the siblings, including the node
                ' itself, so a new name that differs only in case from the current one is also
                ' dropped without a message.
                For i = 0 To FilterList.Nodes.Count - 1
                    If FilterList.Nodes.Item(i).Text.ToLower = nNewName.ToLower Then
                        Exit Sub
                    End If
                Next
            Else
                For i = 0 To FilterList.SelectedNode.Parent.Nodes.Count - 1
                    If FilterList.SelectedNode.Parent.Nodes.Item(i).Text.ToLower = nNewName.ToLower Then
                        Exit Sub
                    End If
                Next
            End If

            ' Only the text changes; the Tag data stays, and the saved names of all descendants
            ' change with it because FilterSave writes each FullPath.
            FilterList.SelectedNode.Text = nNewName

            UndoToDo()

            SaveFile = True

        Else

            Exit Sub

        End If

        ButtonCheck()

    End Sub

    ''' <summary>
    ''' Only nodes without children can be deleted, and only after confirmation.
    ''' </summary>
    Private Sub X_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X_Del.Click
        On Error Resume Next

        FilterList.Focus()

        If IsNothing(FilterList.SelectedNode) Then Exit Sub

        If FilterList.SelectedNode.Nodes.Count > 0 Then Exit Sub

        If MsgBox(SprachInfo(337, "", FilterList.SelectedNode.Text), vbQuestion + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = vbNo Then Exit Sub

        ' After removal each parent left without children is removed too, walking upward; deleting
        ' "A\B\C" when C is B's only child and B is A's only child also removes B and A.
        Dim toDel As TreeNode = FilterList.SelectedNode.Parent

        FilterList.SelectedNode.Remove()

        While Not IsNothing(toDel) AndAlso toDel.Nodes.Count = 0
            Dim OldDel As TreeNode = toDel
            toDel = toDel.Parent
            FilterList.Nodes.Remove(OldDel)
        End While

        UndoToDo()

        SaveFile = True
        CalcFilter = True

    End Sub

#End Region

#Region "Allgemeine Code-Formeln eingeben DB hinzufügen"

    Private Sub X_DBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X_DBAdd.Click
        On Error Resume Next

        Fokus.Focus()

        ' Formular aufrufen
        Dim objForm As New Form_AVAprj
        Using objForm
            ' Form_AVAprj is opened in "add" mode with the project and bill of quantities
            ' currently mapped for this Allplan project; it reports success through TempString
            ' "ok".
            If objForm.Initialize(AVApfad, AVAbereich, AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".PRJ"), AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".BOQ"), "add") Then
                objForm.ShowDialog(Me)
            End If
            ' Rückgabewert abholen
            If TempString = "ok" Then

                Dim DBPfad As String = AVApfad & "\" & objForm.x_Prj.Text & "\" & objForm.x_Lv.Text & "\MAPPING.ini"

                If File.Exists(DBPfad) Then

                    FormSperren(SprachInfo(300) & " ...", Nothing, False, False)

                    UpdateMapping(AVApfad & "\" & objForm.x_Prj.Text & "\" & objForm.x_Lv.Text)

                    einlesen = True

                    ' einlesen is True only while FilterLoad runs; the second argument True is
                    ' what distinguishes this merge from the replace path.
                    FilterLoad(DBPfad, True)

                    einlesen = False

                    UndoToDo()

                    SaveFile = True

                    ' Only action 4 is requested after a merge, while a replace also requests
                    ' action 3.
                    AVAtoDo(1) = False : AVAtoDo(2) = False : AVAtoDo(3) = False : AVAtoDo(4) = True
                    AVAtoDoAktion()

                    FormFrei()

                End If

            End If
        End Using

    End Sub

#End Region

#Region "Allgemeine Code-Formeln eingeben DB ersetzen"

    Private Sub X_DBReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X_DBReplace.Click
        On Error Resume Next

        Fokus.Focus()

        ' Formular aufrufen
        Dim objForm As New Form_AVAprj
        Using objForm
            If objForm.Initialize(AVApfad, AVAbereich, AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".PRJ"), AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".BOQ"), "copy") Then
                objForm.ShowDialog(Me)
            End If

            ' Rückgabewert abholen
            If TempString = "ok" Then

                Dim DBPfad As String = AVApfad & "\" & objForm.x_Prj.Text & "\" & objForm.x_Lv.Text & "\MAPPING.ini"

                If File.Exists(DBPfad) Then

                    FormSperren(SprachInfo(376) & " ... ", Nothing, False, False)

                    UpdateMapping(AVApfad & "\" & objForm.x_Prj.Text & "\" & objForm.x_Lv.Text)

                    einlesen = True

                    ' Pending edits are written first so the backup copy taken next contains them;
                    ' the backup overwrites any earlier one with the same file name.
                    If SaveFile = True Then
                        FilterSave()
                        SaveFile = False
                    End If

                    If Not Directory.Exists(AVAaktordner & "\Backup") Then Directory.CreateDirectory(AVAaktordner & "\Backup")
                    If File.Exists(MAPPini.Pfad) Then
                        File.Copy(MAPPini.Pfad, AVAaktordner & "\Backup\" & System.IO.Path.GetFileName(MAPPini.Pfad), True)
                    End If
                    ' The chosen MAPPING.ini is copied over the current file, so all following
                    ' settings are read from the imported file.
                    File.Copy(DBPfad, MAPPini.Pfad, True)

                    ' Text is shown unless the key is "0", while indicators below are shown only
                    ' when the key is "1"; each a/b button pair shows the state opposite to the
                    ' other.
                    If MAPPini.WertLesen(AVAbereich, "TextVisible") = "0" Then
                        AVAshowText = False
                    Else
                        AVAshowText = True
                    End If
                    G04a.Visible = Not AVAshowText
                    G04b.Visible = AVAshowText
                    TextTrueFalse()

                    If MAPPini.WertLesen(AVAbereich, "ZeroVisible") = "0" Then
                        AVAshowZero = False
                    Else
                        AVAshowZero = True
                    End If
                    G03a.Visible = Not AVAshowZero
                    G03b.Visible = AVAshowZero
                    ZeroTrueFalse(True)

                    If MAPPini.WertLesen(AVAbereich, "IndicatorVisible") = "1" Then
                        AVAshowIndikatoren = True
                    Else
                        AVAshowIndikatoren = False
                    End If
                    G06a.Visible = Not AVAshowIndikatoren
                    G06b.Visible = AVAshowIndikatoren
                    IndikatorenTrueFalse()

                    ' After a replace, entries without quantities are always shown, regardless of
                    ' the imported file.
                    AVAshowNoQuantities = True
                    G05a.Visible = False
                    G05b.Visible = True

                    TreeAnsicht(AVAgrid, AVAshowText, AVAshowNoQuantities)

                    ' Stored widths are keyed by column header text; a missing or non-numeric
                    ' value keeps the current width, but autosizing is switched off for every
                    ' column either way.
                    For i = 0 To MengeRevit.Columns.Count - 1
                        Dim sp As String = MAPPini.WertLesen("AllplanQTOColumns", "Col_Width_" & MengeRevit.Columns(i).HeaderText)
                        If IsNumeric(sp) Then MengeRevit.Columns(i).Width = CInt(sp)
                        MengeRevit.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Next
                    For i = 0 To MengeAVA.Columns.Count - 1
                        Dim sp As String = MAPPini.WertLesen("AvaQTOColumns", "Col_Width_" & MengeAVA.Columns(i).HeaderText)
                        If IsNumeric(sp) Then MengeAVA.Columns(i).Width = CInt(sp)
                        MengeAVA.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    Next

                    einlesen = False

                    AVAtoDo(1) = False : AVAtoDo(2) = False : AVAtoDo(3) = True : AVAtoDo(4) = True
                    AVAtoDoAktion()

                    FormFrei()

                End If

            End If
        End Using

    End Sub

#End Region

#Region "Allgemeine Code-Formeln suchen"

    ''' <summary>
    ''' Tag 0 means a new search: the first Enter collects matches, and each further Enter shows the
    ''' next one. With three matches the Tag goes 1, 2, 3, and the fourth Enter clears the text and
    ''' sets it back to 0. Any other key also resets Tag to 0.
    ''' </summary>
    Private Sub X_Suche_KeyPress(sender As Object, e As KeyPressEventArgs) Handles X_Suche.KeyPress
        On Error GoTo N

        If e.KeyChar = ControlChars.Cr Then

            If X_Suche.Tag = 0 Then

                If FilterList.Nodes.Count = 0 Then e.Handled = True : Exit Sub

                X_Suche.Text = X_Suche.Text.Trim

                If X_Suche.Text = "" Then e.Handled = True : Exit Sub


                NodesThatMatch.Clear()

                ' Root nodes match only on exact text; deeper nodes are checked by RecursiveSearch
                ' with a case-insensitive substring test.
                For Each NoDE As TreeNode In FilterList.Nodes
                    If NoDE.Text = X_Suche.Text Then
                        NodesThatMatch.Add(NoDE)
                    End If
                    RecursiveSearch(NoDE, X_Suche.Text)
                Next

            End If

            For i As Integer = X_Suche.Tag To NodesThatMatch.Count - 1

                X_Suche.Tag = i + 1

                Dim selectedNode = NodesThatMatch(i)

                Dim toExpand As TreeNode = selectedNode
                While Not IsNothing(toExpand.Parent)
                    toExpand.Parent.Expand()
                    toExpand = toExpand.Parent
                End While

                FilterList.SelectedNode = selectedNode
                ' The highlight colors are set on the node itself and stay on it after the
                ' selection moves; FilterListSeletedNode keeps a reference to the node.
                FilterList.SelectedNode.BackColor = SystemColors.Highlight
                FilterList.SelectedNode.ForeColor = SystemColors.HighlightText
                FilterListSeletedNode = FilterList.SelectedNode

                selectedNode.EnsureVisible()

                e.Handled = True

                X_Suche.Focus()

                Exit Sub

            Next

            X_Suche.Text = ""
            X_Suche.Tag = 0

            e.Handled = True

            Exit Sub

        Else

            X_Suche.Tag = 0

        End If

' Any runtime error jumps here and ends the handler without a message.
N:

    End Sub

    ''' <summary>
    ''' Walks the subtree depth first, adding each node before its children. Matching on FullPath
    ''' means all descendants of a matching group match as well; a search for "wall" finds "Walls"
    ''' and also "Walls\Outer".
    ''' </summary>
    Private Sub RecursiveSearch(treeNode As TreeNode, TextToFind As String)
        For Each subNode As TreeNode In treeNode.Nodes
            If InStr(subNode.Text, TextToFind, CompareMethod.Text) > 0 OrElse InStr(subNode.FullPath, TextToFind.ToLower, CompareMethod.Text) > 0 Then
                NodesThatMatch.Add(subNode)
            End If
            RecursiveSearch(subNode, TextToFind)
        Next
    End Sub


#End Region

#Region "Allgemeine Code-Formeln speichern"

    ''' <summary>
    ''' The current file is copied to the Backup folder before it is rewritten, and the Mapping
    ''' section is removed before the rebuilt text is written.
    ''' </summary>
    Public Sub FilterSave()
        On Error Resume Next

        Info.Text = SprachInfo(338) & " ..."

        SaveCounter = 0
        ' The counter restarts at zero so entry numbers run 1, 2, 3 in tree order.
        SaveString = "[Mapping]" & vbCrLf

        If Not Directory.Exists(AVAaktordner & "\Backup") Then Directory.CreateDirectory(AVAaktordner & "\Backup")
        If File.Exists(MAPPini.Pfad) Then
            File.Copy(MAPPini.Pfad, AVAaktordner & "\Backup\" & System.IO.Path.GetFileName(MAPPini.Pfad), True)
        End If

        For Each node As TreeNode In FilterList.Nodes
            SaveNodeAppend(node)
            SaveRecursiveAppend(node)
        Next

        MAPPini.SektionLöschen("Mapping")

        'Die Liste speichern um CPU-Performance zu sparen!!!!!
        txt_WriteAll(MAPPini.Pfad, SaveString, True)

    End Sub

    ''' <summary>
    ''' Writes one numbered entry per node with data; group nodes add nothing and do not advance the
    ''' counter. For entry 1 named "Walls\Outer" with formulas only in rows 1 and 3, the keys are
    ''' 1.0.Name, 1.0.Filter, 1.1.Formula, 1.1.WBS, 1.2.Formula and 1.2.WBS, because h numbers only
    ''' the filled pairs.
    ''' </summary>
    Private Sub SaveNodeAppend(ByVal nNode As TreeNode)
        On Error Resume Next

        If Not IsNothing(nNode.Tag) Then
            SaveCounter += 1

            Dim nWert As String() = CType(nNode.Tag, String())

            If SaveZeilenvorschub = True Then SaveString += vbCrLf

            SaveString += "" & SaveCounter & ".0.Name=" & nNode.FullPath.Trim & vbCrLf
            SaveString += "" & SaveCounter & ".0.Filter=" & nWert(0).ToString.Trim & vbCrLf
            Dim h As Integer = 1
            For i = 1 To UBound(nWert) Step 2
                If Trim(nWert(i).ToString) = "" Then Continue For
                If Trim(nWert(i + 1).ToString) = "" Then Continue For
                SaveString += "" & SaveCounter & "." & h & ".Formula=" & Trim(nWert(i).ToString) & vbCrLf
                SaveString += "" & SaveCounter & "." & h & ".WBS=" & Trim(nWert(i + 1).ToString) & vbCrLf
                h += 1
            Next

        End If

    End Sub

    ''' <summary>
    ''' Each child is written before its own children, so entries appear in the same depth-first
    ''' order as shown in the tree.
    ''' </summary>
    Private Sub SaveRecursiveAppend(ByVal tNode As TreeNode)
        On Error Resume Next

        ' Rekursiv die Nodes durchlaufen
        For Each Node As TreeNode In tNode.Nodes
            SaveNodeAppend(Node)
            SaveRecursiveAppend(Node)
        Next

    End Sub

#End Region

End Class
