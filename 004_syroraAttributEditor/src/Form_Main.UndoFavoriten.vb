' Handles several toolbar actions on the main form: keeping a visible grid row selected under
' grouping, stepping through snapshots of FilterList held in controls named "Undo1", "Undo2" and
' so on inside pan_Tab3, clearing filter and mapping inputs, applying a saved column favourite,
' and renaming old mapping keys. UndoToDo records a new snapshot, and X_Undo and X_Redo move
' UndoNr around a ring of Undos slots. UndoMIN and UndoMAX bound that ring. Every action that
' changes the filter tree sets SaveFile and CalcFilter so that other code picks up the change.
Imports syrora.AttributEditor.MyAtribEditorControls
Imports syrora.User32API
Imports System.IO
Imports System.Drawing.Printing
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fav_MouseDown reads each item's Tag as a folder path and enables the item only if that
    ''' folder holds favourite files.
    ''' </summary>
    Dim FavCMS As ContextMenuStrip

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Reused for every favourite selection; FavMenu_Click sets its title, filter and start folder
    ''' again before each ShowDialog.
    ''' </summary>
    Friend WithEvents FavDialog As System.Windows.Forms.OpenFileDialog

    Private Sub AVAgrid_AfterRowStateChanged(ByVal sender As Object, ByVal e As EvteRio.Windows.iGridLib.iGAfterRowStateChangedEventArgs) Handles AVAgrid.AfterRowStateChanged
        On Error Resume Next
        ' Runs after any row state change, such as collapsing a group, so the selection never
        ' stays on a row that grouping has hidden.
        UpdateRowID(AVAgrid)
    End Sub

    Private Sub UpdateRowID(ByVal nGrid As EvteRio.Windows.iGridLib.iGrid)
        On Error Resume Next

        ' With no current row the first row becomes current, so the index lookup below has a row
        ' to work from.
        If IsNothing(nGrid.CurRow) = True Then
            nGrid.SetCurRow(0)
        End If
        If nGrid.Rows(nGrid.CurRow.Index).VisibleUnderGrouping = False Then
            ' Walks upward from the hidden row to the nearest row that grouping still shows,
            ' usually the group's header or an earlier visible row. If no row from this index down
            ' to 0 is visible, nothing is selected.
            For z0 As Integer = nGrid.CurRow.Index To 0 Step -1
                If nGrid.Rows(z0).VisibleUnderGrouping = True Then
                    nGrid.Rows(z0).Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub

    '****************************************************************************************************************************************************************************************************************************
    '************************************** Undo & Redo *************************************************************************************************************************************************************************
    '****************************************************************************************************************************************************************************************************************************
    Private Sub X_Undo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles X_Undo.Click
        On Error Resume Next
        Fokus.Focus()
        ' Steps back one slot in the ring, wrapping from 1 to Undos; with Undos of 5, slot 1 moves
        ' to slot 5.
        UndoNr = UndoNr - 1
        If UndoNr < 1 Then UndoNr = Undos

        ' UndoMIN is the oldest slot still held, so reaching it leaves nothing further to undo.
        If UndoNr = UndoMIN Then
            X_Undo.Enabled = False
            X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Pas
        Else
            X_Undo.Enabled = True
            X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Akt
        End If

        ' After any undo step there is at least one newer snapshot, so Redo is always available.
        X_Redo.Enabled = True
        X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Akt

        ' Slot control first and FilterList second, the reverse of UndoToDo, so the stored
        ' snapshot is brought back into the live tree.
        TreeNodesCopy.ap(pan_Tab3.Controls.Find("Undo" & UndoNr, True).FirstOrDefault, FilterList, True)

        ' The restored selection is shown in highlight colours by hand and kept in
        ' FilterListSeletedNode, so it stays visible while the tree lacks focus.
        If IsNothing(FilterList.SelectedNode) = False Then
            FilterList.SelectedNode.BackColor = SystemColors.Highlight
            FilterList.SelectedNode.ForeColor = SystemColors.HighlightText
            FilterListSeletedNode = FilterList.SelectedNode
        End If
        SaveFile = True
        CalcFilter = True
    End Sub
    Private Sub X_Redo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles X_Redo.Click
        On Error Resume Next

        ' Moves forward one slot, wrapping from Undos back to 1.
        UndoNr = UndoNr + 1
        If UndoNr > Undos Then UndoNr = 1

        ' UndoMAX is the newest snapshot written by UndoToDo, so redo stops there.
        If UndoNr = UndoMAX Then
            X_Redo.Enabled = False
            X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Pas
        Else
            X_Redo.Enabled = True
            X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Akt
        End If

        X_Undo.Enabled = True
        X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Akt

        TreeNodesCopy.ap(pan_Tab3.Controls.Find("Undo" & UndoNr, True).FirstOrDefault, FilterList, True)

        If IsNothing(FilterList.SelectedNode) = False Then
            FilterList.SelectedNode.BackColor = SystemColors.Highlight
            FilterList.SelectedNode.ForeColor = SystemColors.HighlightText
            FilterListSeletedNode = FilterList.SelectedNode
        End If
        SaveFile = True
        CalcFilter = True
    End Sub

    Public Function UndoToDo()
        On Error Resume Next

        ' Each recorded change takes the next ring slot and becomes the newest state, so any redo
        ' history after it is dropped.
        UndoNr = UndoNr + 1
        If UndoNr > Undos Then UndoNr = 1
        UndoMAX = UndoNr

        ' When the newest slot catches up with the oldest, the oldest is given up; with Undos of 3
        ' and UndoMIN 1, writing slot 1 again moves UndoMIN to 2.
        If UndoMAX = UndoMIN Then UndoMIN = UndoMIN + 1
        If UndoMIN > Undos Then UndoMIN = 1

        ' FilterList first and the slot control second, the reverse of undo and redo.
        TreeNodesCopy.ap(FilterList, pan_Tab3.Controls.Find("Undo" & UndoNr, True).FirstOrDefault, True)

        X_Undo.Enabled = True
        X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Akt
        ' A new change starts a new branch, so nothing is left to redo.
        X_Redo.Enabled = False
        X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Pas
        SaveFile = True
        CalcFilter = True
    End Function

    '****************************************************************************************************************************************************************************************************************************
    '************************************** Clear *************************************************************************************************************************************************************************
    '****************************************************************************************************************************************************************************************************************************
    Private Sub xClear0_Click(sender As Object, e As EventArgs) Handles xClear0.Click
        On Error Resume Next
        Fokus.Focus()
        ' Only the global filter asks for confirmation; the two other clear buttons act at once.
        If MsgBox(SprachInfo(369), MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = vbYes Then

            Glob_Filter.Text = ""

            ' Since the text is now empty, the reset button xGlob_Filter stays enabled only when
            ' Tag holds a non-empty stored filter.
            If (IsNothing(Glob_Filter.Tag) = True OrElse Glob_Filter.Tag.ToString = "") OrElse Glob_Filter.Tag.ToString = Glob_Filter.Text Then
                xGlob_Filter.Enabled = False
            Else
                xGlob_Filter.Enabled = True
            End If

            ' Entries of the filter are joined with " || ", and the tooltip lists one per line;
            ' here the text is empty, so the tooltip is cleared.
            ToolTipInfo.SetToolTip(Glob_Filter, Replace(Glob_Filter.Text, " || ", vbNewLine, 1, -1, CompareMethod.Text))
            ' The emptied global filter is also saved under Show/FilterGlobal, so it stays cleared
            ' when next loaded.
            MAPPini.WertSchreiben("Show", "FilterGlobal", "")
            CalcFilter = True
        End If
    End Sub
    Private Sub xClear1_Click(sender As Object, e As EventArgs) Handles xClear1.Click
        On Error Resume Next
        Fokus.Focus()
        Allg_Filter.Text = ""

        Allg_Filter.Focus()
    End Sub
    Private Sub xClear2_Click(sender As Object, e As EventArgs) Handles xClear2.Click
        On Error Resume Next
        Fokus.Focus()
        ' Clears every mapping row from 1 to MaxMappingZeilen; each row consists of three controls
        ' found by name plus the row number.
        For xx As Integer = 1 To MaxMappingZeilen
            pan_Tab3.Controls.Find("Allg_OZ" & xx, True).FirstOrDefault.Text = ""
            pan_Tab3.Controls.Find("Allg_UnitType" & xx, True).FirstOrDefault.Text = ""
            pan_Tab3.Controls.Find("Allg_Formel" & xx, True).FirstOrDefault.Text = ""
        Next
        pan_Tab3.Controls.Find("Allg_OZ1", True).FirstOrDefault.Focus()

    End Sub
    Private Sub xCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xCalc.Click
        Fokus.Focus()
        ' Flags task 4 and then runs the pending task handler; this handler has no On Error Resume
        ' Next, so errors from that call are raised.
        AVAtoDo(4) = True
        AVAtoDoAktion()
    End Sub
    '****************************************************************************************************************************************************************************************************************************
    '************************************** Favoriten *************************************************************************************************************************************************************************
    '****************************************************************************************************************************************************************************************************************************
    Private Sub Fav_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Fav.MouseDown
        On Error Resume Next
        Fokus.Focus()

        Dim Count As Boolean = False
        ' Checked again each time the menu opens, so folders that were created, emptied or removed
        ' since the last opening show their current state.
        For Each cmi1 As ToolStripMenuItem In FavCMS.Items

            ' Only the top folder is searched, so favourites in subfolders do not enable an item.
            If Directory.Exists(cmi1.Tag.ToString) = True Then
                Dim dirInfo = Directory.GetFiles(cmi1.Tag.ToString, "*.atfanfx", SearchOption.TopDirectoryOnly)
                If dirInfo.Length = 0 Then cmi1.Enabled = False Else cmi1.Enabled = True
            Else
                cmi1.Enabled = False
            End If
        Next

        FavCMS.Show(Fav, e.Location)

    End Sub
    Private Sub FavMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Fokus.Focus()
        ' The sender must be a menu item whose Tag holds the folder to start browsing in.
        Dim MenuItem As ToolStripMenuItem = sender
        Dim Datei As String = ""

        FavDialog.AutoUpgradeEnabled = True
        FavDialog.Title = SprachInfo(377)
        FavDialog.Filter = SprachInfo(378) & " (*.atfanfx)|*.atfanfx"
        FavDialog.InitialDirectory = MenuItem.Tag.ToString

        If FavDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Datei = FavDialog.FileName.Trim
            ' Appends the extension when it is missing, ignoring case; "C:\Fav\A" becomes
            ' "C:\Fav\A.atfanfx", which must then exist or the method stops.
            If Microsoft.VisualBasic.Right(Datei, ".atfanfx".Length).ToLower <> ".atfanfx" Then Datei = Datei & ".atfanfx"
            If File.Exists(Datei) = False Then Exit Sub
        Else
            Exit Sub
        End If

        FavToDo(Datei)

    End Sub

    Sub FavToDo(nFile As String)
        On Error Resume Next
        ' The object filter file is required; without it no favourite can be applied.
        If File.Exists(Allpl_PathNet & "\std\objekt.000") = False Then Exit Sub
        Dim ObjFilter As String() = Split(File.ReadAllText(Allpl_PathNet & "\std\objekt.000", System.Text.Encoding.Default), vbNewLine, -1, CompareMethod.Text)
        Dim retValue As String = ""

        Using XForm As New Form_Fav
            ' The dialog is shown only if Initialize succeeds; afterwards the chosen columns are
            ' read from the Tag of its Info control as a "|"-separated list.
            If XForm.Initialize(OBJselector.SelectedNode.Text, nFile, ObjFilter) = True Then
                XForm.ShowDialog(Me)
                retValue = XForm.Info.Tag.ToString
            End If
        End Using

        If retValue = "" Then Exit Sub

        FormSperren(SprachInfo(112) & " ...")

        ' Passes every active column to SpaltenPasAkt with "0" first. Counting down keeps the
        ' remaining indices valid if the call takes nodes out of SpaltenAkt.
        For z0 As Integer = (SpaltenAkt.Nodes.Count) - 1 To 0 Step -1
            SpaltenPasAkt(SpaltenAkt.Nodes.Item(z0), "0", "", False)
        Next
        FormSperren(SprachInfo(111) & " ...")

        Dim SpaltenInfo As String() = Split(retValue, "|", -1, CompareMethod.Text)

        ' Each name is looked up, trimmed and ignoring case, first in SpaltenPas with "1" and then
        ' in SpaltenAll with "-1". A name found in neither list is skipped.
        For z0 As Integer = 0 To UBound(SpaltenInfo)
            Dim found As Boolean = False
            For z1 As Integer = (SpaltenPas.Nodes.Count) - 1 To 0 Step -1
                If SpaltenPas.Nodes.Item(z1).Text.Trim.ToLower = SpaltenInfo(z0).Trim.ToLower Then
                    SpaltenPasAkt(SpaltenPas.Nodes.Item(z1), "1", "", False)
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                For z1 As Integer = (SpaltenAll.Nodes.Count) - 1 To 0 Step -1
                    If SpaltenAll.Nodes.Item(z1).Text.Trim.ToLower = SpaltenInfo(z0).Trim.ToLower Then
                        SpaltenPasAkt(SpaltenAll.Nodes.Item(z1), "-1", "", False)
                        Exit For
                    End If
                Next
            End If
        Next

        FormSperren(SprachInfo(124) & " ...")
        ' Column order follows the list from the dialog; with "A|B", A gets Order 1 and B Order 2.
        ' Names not found above are still written.
        For z0 As Integer = 0 To UBound(SpaltenInfo)
            Ini_COLUMN.WertSchreiben("Visible", SpaltenInfo(z0).Trim, "1")
            Ini_COLUMN.WertSchreiben("Order", SpaltenInfo(z0).Trim, z0 + 1)
        Next
        FormFrei()
        ' Reloads the selected object so that the new column settings take effect.
        OBJselectorToDo(OBJselector.SelectedNode)
    End Sub

    '****************************************************************************************************************************************************************************************************************************
    '************************************** Mapping *************************************************************************************************************************************************************************
    '****************************************************************************************************************************************************************************************************************************
    Public Sub UpdateMapping(nPath As String)
        On Error Resume Next
        ' Without a MAPPING.ini in the folder there is nothing to convert.
        If File.Exists(nPath & "\MAPPING.ini") = False Then Exit Sub
        Dim MappingInhalt As String = File.ReadAllText(nPath & "\MAPPING.ini", System.Text.Encoding.Unicode)
        ' InStr compares as text, so the check ignores case, as the Replace
        ' below does; a file already migrated is neither rewritten nor backed up again.
        If InStr(MappingInhalt, ".GAEB=", CompareMethod.Text) > 0 Then
            ' Renames the numbered keys, so ".3.GAEB=" becomes ".3.WBS="; keys numbered above
            ' MaxMappingZeilen keep their old name.
            For x0 As Integer = 1 To MaxMappingZeilen
                MappingInhalt = Replace(MappingInhalt, "." & x0 & ".GAEB=", "." & x0 & ".WBS=", 1, -1, vbTextCompare)
            Next
            ' The untouched file is copied to a backup named with today's date before the rewrite;
            ' a second run on the same day overwrites that backup.
            System.IO.File.Copy(nPath & "\MAPPING.ini", nPath & "\MAPPING." & DateTime.Today.ToString("yyyyMMdd") & ".ini", True)
            ' Written back in Unicode, the same encoding used to read it.
            File.WriteAllText(nPath & "\MAPPING.ini", MappingInhalt, System.Text.Encoding.Unicode)
        End If
        MappingInhalt = Nothing
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
