' Lets the user choose a folder under a base path in the x_Prj combo and one of its subfolders in
' the x_Lv combo, and lets them rename or delete either folder. Initialize must run first: it
' stores the base path, area and mode, fills x_Prj from disk, lays out every control in code, and
' preselects the given names if their folders exist. The Load handler then sets the label texts
' and calls check. check is the central routine: it re-reads lock files and decides which buttons
' are enabled. The einlesen flag stops the TextChanged handlers from calling check while code
' refills the combos. The choice is reported through the shared TempString, which is "ok" or empty
' when the form closes.
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports EvteRio.Windows.iGridLib

Public Class Form_AVAprj

    ''' <summary>
    ''' nStartPos holds the form location and nDragPos the screen position of the cursor, both taken
    ''' when the left button goes down on HeaderLabel. MouseMove then moves the form by how far the
    ''' cursor has travelled since then.
    ''' </summary>
    Private nStartPos As Point
    Private nDragPos As Point
    ''' <summary>
    ''' Margin in pixels, used for every gap and inset in the layout code.
    ''' </summary>
    Private Rahmen As Integer = 10

    ''' <summary>
    ''' True while code itself changes combo text or items. The TextChanged handlers then return at
    ''' once, so check does not run on half-filled state.
    ''' </summary>
    Private einlesen As Boolean = False
    ''' <summary>
    ''' Mode string. It is compared case-insensitively with "copy", "add" and "normal", so "COPY"
    ''' behaves like "copy".
    ''' </summary>
    Private xToDo As String = ""
    Private xPath As String = ""
    ''' <summary>
    ''' Passed to SprachInfo and also used as the INI section name when check reads MAPPING.ini.
    ''' </summary>
    Private xBereich As String

    ''' <summary>
    ''' Returns True when setup finishes and False when any step throws, for example when nPath does
    ''' not exist and GetDirectories fails.
    ''' </summary>
    Public Function Initialize(ByVal nPath As String,ByVal nBereich As String, ByVal nPrj As String, ByVal nLV As String, ByVal nToDo As String) As Boolean


        Try

            einlesen = True

            Me.Width = 480
            Me.Height = 270
            xToDo = nToDo
            xPath = nPath
            xBereich = nBereich
            HeaderLabel.Text = SprachInfo(441, "",xBereich, "", "", "", "", "")

            ' combo füllen
            x_Prj.Items.Clear()
            ' Only direct subfolders are listed, and each name is trimmed before it is added to
            ' x_Prj.
            Dim dirs As New System.IO.DirectoryInfo(xPath)
            Dim dirsInside As IO.DirectoryInfo() = dirs.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

            For Each xDir As System.IO.DirectoryInfo In dirsInside
                x_Prj.Items.Add(xDir.Name.ToString.Trim)
            Next


            ' feste Positionen
            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            ' The whole layout is computed from the client area at a fixed 480x270 form size
            ' instead of relying on designer positions.
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            ButCancel.Left = Me.ClientRectangle.Width - ButCancel.Width
            ButCancel.Top = Me.ClientRectangle.Height - ButCancel.Height
            ButCancel.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)

            ' ButOk is placed using ButCancel's width, so it sits flush left of ButCancel with one
            ' pixel of overlap only when both buttons are equally wide.
            ButOk.Left = ButCancel.Left - ButCancel.Width + 1
            ButOk.Top = Me.ClientRectangle.Height - ButOk.Height
            ButOk.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)

            ' Centres ButPfad vertically on ButOk. For example, with ButOk 30 px high and ButPfad
            ' 20 px high, ButPfad.Top = ButOk.Top + 5.
            ButPfad.Top = CInt((ButOk.Height - ButPfad.Height) / 2) + ButOk.Top
            ButPfad.Left = Rahmen
            ButPfad.Text = SprachInfo(442, "",xBereich, "", "", "", "", "") & ": " & xPath
            ' ButPfad runs from the left margin to one margin short of ButOk.
            ButPfad.Width = ButOk.Left - Rahmen - Rahmen
            ToolTipInfo.SetToolTip(ButPfad, xPath)

            ' Replaces the Bottom|Right anchor set just above, so on a resize ButOk keeps its
            ' distance from the left edge.
            ButOk.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)

            FilterHG.Height = ButCancel.Height - 1
            FilterLinie.Height = 1

            x_AllplanL.Top = HeaderLabel.Height + Rahmen
            x_AllplanL.Left = Rahmen - 2

            x_AllplanP.Top = x_AllplanL.Top + x_AllplanL.Height + 2
            x_AllplanP.Left = Rahmen
            x_AllplanP.Width = Me.ClientRectangle.Width - Rahmen - Rahmen
            x_AllplanP.Height = x_Allplan.Height
            x_Allplan.Left = 0
            x_Allplan.Top = 0
            x_Allplan.Width = x_AllplanP.Width
            x_Allplan.Height = x_AllplanP.Height
            x_Allplan.Text = Allpl_PrjName

            x_PrjL.Top = x_AllplanP.Top + x_AllplanP.Height + Rahmen
            x_PrjL.Left = Rahmen - 2

            x_PrjP.Top = x_PrjL.Top + x_PrjL.Height + 2
            x_PrjP.Left = Rahmen
            ' Leaves room on the right for x_PrjR, x_PrjD and one more margin. For example, with a
            ' client width of 470 and 24 px buttons: 470 - 10 - 10 - 24 - 24 - 10 = 392.
            x_PrjP.Width = Me.ClientRectangle.Width - Rahmen - Rahmen - x_PrjR.Width - x_PrjD.Width - Rahmen
            ' The panel is 2 px larger than the combo and the combo sits at offset 1. The panel's
            ' BackColor therefore shows as a 1 px frame, which is how check's red lock marking
            ' becomes visible.
            x_PrjP.Height = x_Prj.Height + 2
            x_Prj.Left = 1
            x_Prj.Top = 1
            x_Prj.Width = x_PrjP.Width - 2
            x_Prj.Height = x_PrjP.Height - 2

            x_PrjD.Top = x_PrjP.Top
            x_PrjD.Height = x_PrjP.Height
            x_PrjD.Left = Me.ClientRectangle.Width - x_PrjD.Width - Rahmen
            x_PrjR.Top = x_PrjP.Top
            x_PrjR.Height = x_PrjP.Height
            ' x_PrjD is set against the right margin and x_PrjR directly to its left, overlapping
            ' it by one pixel.
            x_PrjR.Left = x_PrjD.Left + 1 - x_PrjR.Width

            ' The preselected name is used only if its folder exists. Because einlesen is True,
            ' setting Text here does not trigger check, so x_Lv is filled explicitly.
            If IO.Directory.Exists(xPath & "\" & nPrj) Then
                x_Prj.Text = nPrj

                ' combo Lv füllen
                x_Lv.Items.Clear()
                Dim dirs1 As New System.IO.DirectoryInfo(xPath & "\" & x_Prj.Text)
                Dim dirsInside1 As IO.DirectoryInfo() = dirs1.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                For Each xDir As System.IO.DirectoryInfo In dirsInside1
                    x_Lv.Items.Add(xDir.Name.ToString.Trim)
                Next

            Else
                x_Prj.Text = ""
                ' Clearing nPrj makes sure no stale name is combined into a path later on.
                nPrj = ""
            End If


            x_LvL.Top = x_PrjP.Top + x_PrjP.Height + Rahmen
            x_LvL.Left = Rahmen - 2

            x_LvP.Top = x_LvL.Top + x_LvL.Height + 2
            x_LvP.Left = Rahmen
            x_LvP.Width = Me.ClientRectangle.Width - Rahmen - Rahmen - x_LvR.Width - x_LvD.Width - Rahmen
            x_LvP.Height = x_Lv.Height + 2
            x_Lv.Left = 1
            x_Lv.Top = 1
            x_Lv.Width = x_LvP.Width - 2
            x_Lv.Height = x_LvP.Height - 2

            x_LvD.Top = x_LvP.Top
            x_LvD.Height = x_LvP.Height
            x_LvD.Left = Me.ClientRectangle.Width - x_LvD.Width - Rahmen
            x_LvR.Top = x_LvP.Top
            x_LvR.Height = x_LvP.Height
            x_LvR.Left = x_LvD.Left + 1 - x_LvR.Width

            ' nLV is accepted only when x_Prj was accepted and the nested folder exists.
            If x_Prj.Text <> "" AndAlso IO.Directory.Exists(xPath & "\" & nPrj & "\" & nLV) Then
                x_Lv.Text = nLV
            Else
                x_Lv.Text = ""
                nLV = ""
            End If

            x_CommentL.Top = x_LvP.Top + x_LvP.Height + Rahmen
            x_CommentL.Left = Rahmen - 2

            x_CommentP.Top = x_CommentL.Top + x_CommentL.Height + 2
            x_CommentP.Left = Rahmen
            x_CommentP.Width = x_LvP.Width
            x_CommentP.Height = x_Comment.Height + 2
            x_Comment.Left = 1
            x_Comment.Top = 1
            x_Comment.Width = x_CommentP.Width - 2
            x_Comment.Height = x_CommentP.Height - 2

            ' In "copy" or "add" mode the rename and delete buttons are hidden, and each combo
            ' widens into the space they used. DropDownList then allows only existing folder names
            ' to be picked.
            If xToDo.ToLower = "copy".ToLower OrElse xToDo.ToLower = "add".ToLower Then
                x_PrjR.Visible = False
                x_PrjD.Visible = False
                ' The new width runs from the panel's left edge to x_PrjD's right edge, covering
                ' both hidden buttons.
                x_PrjP.Width = x_PrjD.Left + x_PrjD.Width - x_PrjP.Left
                x_Prj.Width = x_PrjP.Width - 2
                x_Prj.DropDownStyle = ComboBoxStyle.DropDownList

                x_LvR.Visible = False
                x_LvD.Visible = False
                x_LvP.Width = x_LvD.Left + x_LvD.Width - x_LvP.Left
                x_Lv.Width = x_LvP.Width - 2
                x_Lv.DropDownStyle = ComboBoxStyle.DropDownList

                If xToDo.ToLower = "copy".ToLower Then
                    HeaderLabel.Text = SprachInfo(443, "",xBereich, "", "", "", "", "")
                Else
                    HeaderLabel.Text = SprachInfo(444, "",xBereich, "", "", "", "", "")
                End If
            End If

            'Comment
            x_Comment.Items.Add(Form_Main.DatagridViewAuswertung.Columns("a1").HeaderText)
            For iComm As Integer = 0 To Form_Main.DatagridViewAuswertung.Columns.Count - 1
                If Strings.Left(Form_Main.DatagridViewAuswertung.Columns(iComm).Name, 1) = "b" AndAlso
                        Strings.Left(Form_Main.DatagridViewAuswertung.Columns(iComm).HeaderText, 1) <> "!" AndAlso
                        Form_Main.DatagridViewAuswertung.Columns(iComm).HeaderText.Trim <> "" AndAlso
                        Form_Main.DatagridViewAuswertung.Columns(iComm).Tag.ToString.ToLower = "String".ToLower Then
                    x_Comment.Items.Add(Form_Main.DatagridViewAuswertung.Columns(iComm).HeaderText)
                End If
            Next

            ' The comment label and panel are shown only in "normal" mode.
            If xToDo.ToLower = "normal".ToLower Then
                x_CommentL.Visible = True
                x_CommentP.Visible = True
            Else
                x_CommentL.Visible = False
                x_CommentP.Visible = False
            End If

            ButOk.Focus()

            ' Reset only after all combo texts are set, so later user edits trigger check again.
            einlesen = False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the label texts and tooltips, then calls check(False). This evaluates locks and button
    ''' states for the preselected names without clearing the x_Lv list that Initialize filled.
    ''' </summary>
    Private Sub Form_AVAprj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
' On Error Resume Next

        Me.HeaderLabel.Text = SprachInfo(448, "",xBereich, "", "", "", "", "")
        Me.x_AllplanL.Text = SprachInfo(449, "","", "", "", "", "", "")
        Me.x_PrjL.Text = SprachInfo(450, "",xBereich, "", "", "", "", "")
        Me.x_LvL.Text = SprachInfo(451, "",xBereich, "", "", "", "", "")
        Me.x_CommentL.Text = SprachInfo(600, "",xBereich, "", "", "", "", "")

        Me.ButPfad.Text = SprachInfo(442, "",xBereich, "", "", "", "", "") & ": " & xPath

        ToolTipInfo.SetToolTip(ButCancel, SprachInfo(402, "", "", "", "", "", "", ""))
        ToolTipInfo.SetToolTip(x_PrjR, SprachInfo(452, "",xBereich, "", "", "", "", ""))
        ToolTipInfo.SetToolTip(x_PrjD, SprachInfo(453, "",xBereich, "", "", "", "", ""))
        ToolTipInfo.SetToolTip(x_LvR, SprachInfo(454, "",xBereich, "", "", "", "", ""))
        ToolTipInfo.SetToolTip(x_LvD, SprachInfo(455, "",xBereich, "", "", "", "", ""))

        Call check(False)

    End Sub

#Region "Fenster"

    Private Sub HeaderLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
' On Error Resume Next

        If e.Button = Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub HeaderLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
' On Error Resume Next

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim nPos As Point
            nPos = Me.PointToScreen(New Point(e.X, e.Y))
            ' For example, form at (100,50), pressed at screen (300,60), cursor now at (320,90):
            ' the new location is (120,80). Opacity drops to 0.7 while dragging and MouseUp
            ' restores it.
            Me.Location = New Point(nStartPos.X + nPos.X - nDragPos.X, nStartPos.Y + nPos.Y - nDragPos.Y)
            Me.Opacity = 0.7
        End If

    End Sub
    Private Sub HeaderLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
' On Error Resume Next

        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Acts on MouseDown, not Click. An empty TempString reports that the dialog was cancelled.
    ''' </summary>
    Private Sub ButCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles ButCancel.MouseDown
' On Error Resume Next
        TempString = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' TempString "ok" is the only success signal the form leaves behind after closing.
    ''' </summary>
    Private Sub ButOk_MouseDown(sender As Object, e As MouseEventArgs) Handles ButOk.MouseDown
' On Error Resume Next
        TempString = "ok"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Focus moves to HeaderLabel before anything else. A right click opens Ini_DEFINITION.Pfad and
    ''' any other button opens xPath, each through Process.Start.
    ''' </summary>
    Private Sub ButPfad_MouseDown(sender As Object, e As MouseEventArgs) Handles ButPfad.MouseDown
' On Error Resume Next

        HeaderLabel.Focus()
        If e.Button = Windows.Forms.MouseButtons.Right Then
            System.Diagnostics.Process.Start(Ini_DEFINITION.Pfad)
        Else
            System.Diagnostics.Process.Start(xPath)
        End If

    End Sub

    ''' <summary>
    ''' Wrapping the typed character in commas makes it match a whole entry of the comma-separated
    ''' list. For example, "*" becomes ",*,", which is found, so the key is swallowed.
    ''' </summary>
    Private Sub x_Prj_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles x_Prj.KeyPress
' On Error Resume Next
        If InStr(",\,/,*,?,"",<,>,|,=,#,',°,^,:,;{,},[,],", "," & e.KeyChar & ",", CompareMethod.Text) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub x_Prj_TextChanged(sender As Object, e As EventArgs) Handles x_Prj.TextChanged
' On Error Resume Next
        If einlesen Then Exit Sub
        ' Passing True clears x_Lv and refills it from the newly named folder.
        Call check(True)
    End Sub

    Private Sub x_Lv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles x_Lv.KeyPress
' On Error Resume Next
        If InStr(",\,/,*,?,"",<,>,|,=,#,',°,^,:,;{,},[,],", "," & e.KeyChar & ",", CompareMethod.Text) > 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub x_Lv_TextChanged(sender As Object, e As EventArgs) Handles x_Lv.TextChanged
' On Error Resume Next
        If einlesen Then Exit Sub
        ' Passing False keeps the x_Lv items and only re-evaluates locks and buttons.
        Call check(False)
    End Sub

    ''' <summary>
    ''' After the user confirms, the folder is deleted with everything in it. Only on success are
    ''' both combos emptied and x_Prj reloaded from disk under einlesen. check(True) then resets the
    ''' buttons, which are now disabled because x_Prj is blank.
    ''' </summary>
    Private Sub x_PrjD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles x_PrjD.Click
' On Error Resume Next
        ButOk.Focus()
        If MsgBox(SprachInfo(445, "", x_Prj.Text, "", "", "", "", ""), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), App_Title) = MsgBoxResult.Yes Then
            'x_Prj komplett löschen
            If Me.FolderDelete(xPath & "\" & x_Prj.Text) Then
                einlesen = True
                x_Prj.Text = ""
                x_Lv.Text = ""
                x_Prj.Items.Clear()
                x_Lv.Items.Clear()

                ' combo füllen
                Dim dirs As New System.IO.DirectoryInfo(xPath)
                Dim dirsInside As IO.DirectoryInfo() = dirs.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                For Each xDir As System.IO.DirectoryInfo In dirsInside
                    x_Prj.Items.Add(xDir.Name.ToString.Trim)
                Next
                einlesen = False
                Call check(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The dialog's DialogResult is read right after it is created. The disallowed characters are
    ''' passed to it in the same list the KeyPress filter uses.
    ''' </summary>
    Private Sub x_PrjR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles x_PrjR.Click
' On Error Resume Next

        ButOk.Focus()
        Dim xInputTo As New _myInputbox(SprachInfo(446, "", x_Prj.Text, "", "", "", "", ""), App_Title, "", "\,/,*,?,"",<,>,|,=,#,',°,^,:,;{,},[,]")
        If xInputTo.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim s As String = xInputTo.result.Trim
            ' The name is accepted only if it is not blank and differs from the current name
            ' ignoring case. It also must not already be an item; FindStringExact ignores case
            ' too. For example, renaming "Alpha" to "alpha" is rejected.
            If s <> "" AndAlso s.ToLower <> x_Prj.Text.Trim.ToLower AndAlso x_Prj.FindStringExact(s) = -1 Then
                ' After the move the list is reloaded and the new name selected under einlesen, so
                ' check does not run. The x_Lv items stay valid because the subfolders moved along
                ' with their parent.
                If Me.FolderMove(xPath & "\" & x_Prj.Text, xPath & "\" & s) Then
                    einlesen = True
                    x_Prj.Text = ""
                    x_Prj.Items.Clear()

                    ' combo füllen
                    Dim dirs As New System.IO.DirectoryInfo(xPath)
                    Dim dirsInside As IO.DirectoryInfo() = dirs.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                    For Each xDir As System.IO.DirectoryInfo In dirsInside
                        x_Prj.Items.Add(xDir.Name.ToString.Trim)
                    Next

                    x_Prj.Text = s

                    einlesen = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the nested folder and reloads x_Lv from the x_Prj folder. check(False) then
    ''' re-evaluates the buttons without clearing the list again.
    ''' </summary>
    Private Sub x_LvD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles x_LvD.Click
' On Error Resume Next
        ButOk.Focus()
        If MsgBox(SprachInfo(447, "", x_Lv.Text, "", "", "", "", ""), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), App_Title) = MsgBoxResult.Yes Then
            'x_Prj\x_lv komplett löschen
            If Me.FolderDelete(xPath & "\" & x_Prj.Text & "\" & x_Lv.Text) Then
                einlesen = True
                x_Lv.Text = ""
                x_Lv.Items.Clear()

                ' combo füllen
                Dim dirs As New System.IO.DirectoryInfo(xPath & "\" & x_Prj.Text)
                Dim dirsInside As IO.DirectoryInfo() = dirs.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                For Each xDir As System.IO.DirectoryInfo In dirsInside
                    x_Lv.Items.Add(xDir.Name.ToString.Trim)
                Next
                einlesen = False
                Call check(False)
            End If
        End If
    End Sub

    Private Sub x_LvR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles x_LvR.Click
' On Error Resume Next
        ButOk.Focus()
        Dim xInputTo As New _myInputbox(SprachInfo(446, "", x_Lv.Text, "", "", "", "", ""), App_Title, "", "\,/,*,?,"",<,>,|,=,#,',°,^,:,;{,},[,]")
        If xInputTo.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim s As String = xInputTo.result.Trim
            If s <> "" AndAlso s.ToLower <> x_Lv.Text.Trim.ToLower AndAlso x_Lv.FindStringExact(s) = -1 Then
                ' Both paths share the x_Prj folder, so only the last path segment changes.
                If Me.FolderMove(xPath & "\" & x_Prj.Text & "\" & x_Lv.Text, xPath & "\" & x_Prj.Text & "\" & s) Then
                    einlesen = True
                    x_Lv.Text = ""
                    x_Lv.Items.Clear()

                    ' combo füllen
                    Dim dirs As New System.IO.DirectoryInfo(xPath & "\" & x_Prj.Text)
                    Dim dirsInside As IO.DirectoryInfo() = dirs.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                    For Each xDir As System.IO.DirectoryInfo In dirsInside
                        x_Lv.Items.Add(xDir.Name.ToString.Trim)
                    Next
                    x_Lv.Text = s
                    einlesen = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False instead of throwing for any failure of Directory.Move, such as an existing
    ''' target or a folder in use.
    ''' </summary>
    Function FolderMove(ByVal FromFolder As String, ToFolder As String) As Boolean
        Try
            System.IO.Directory.Move(FromFolder, ToFolder)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The recursive flag removes all contents. Any exception is turned into False.
    ''' </summary>
    Function FolderDelete(ByVal DeleteFolder As String) As Boolean
        Try
            System.IO.Directory.Delete(DeleteFolder, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts from a fully disabled state: all four action buttons are passive and both panel
    ''' colours are reset to x_AllplanP's colour. It then enables only what the current folders and
    ''' lock files allow, so calling it repeatedly always gives the same result for the same disk
    ''' state.
    ''' </summary>
    Sub check(ByVal nPrjClear As Boolean)
        Try

            x_PrjR.BackgroundImage = My.Resources.Res_Images.RenamePAS
            x_PrjR.Enabled = False
            x_PrjD.BackgroundImage = My.Resources.Res_Images.DeletePas
            x_PrjD.Enabled = False
            x_LvR.BackgroundImage = My.Resources.Res_Images.RenamePAS
            x_LvR.Enabled = False
            x_LvD.BackgroundImage = My.Resources.Res_Images.DeletePas
            x_LvD.Enabled = False
            x_PrjP.BackColor = x_AllplanP.BackColor
            x_LvP.BackColor = x_AllplanP.BackColor

            ToolTipInfo.SetToolTip(x_Prj, "")
            ToolTipInfo.SetToolTip(x_Lv, "")

            ' True when x_Prj changed, because the old x_Lv names belong to the previous folder.
            If nPrjClear Then
                ' combo Lv füllen
                x_Lv.Text = ""
                x_Lv.Items.Clear()
            End If

            If x_Prj.Text.Trim <> "" AndAlso IO.Directory.Exists(xPath & "\" & x_Prj.Text) Then
                Dim xProjektLocked As Boolean = False

                Dim di As New IO.DirectoryInfo(xPath & "\" & x_Prj.Text)
                Dim fi As IO.FileInfo

                ' Each *.lck file is deleted. If a deletion throws, for example because another
                ' process holds the file open, the folder counts as locked. Its panel frame turns
                ' red, the tooltip shows the file's content, and the loop stops at that first
                ' file.
                For Each fi In di.GetFiles("*.lck")
                    Try
                        System.IO.File.Delete(fi.FullName)
                    Catch exi As Exception
                        System.Diagnostics.Debug.Print("=> " & fi.FullName)
                        x_PrjP.BackColor = Color.Red
                        xProjektLocked = True
                        ToolTipInfo.SetToolTip(x_Prj, GetLockInfo(fi.FullName))
                        Exit For
                    End Try
                Next

                If nPrjClear Then
                    Dim dirsInside As IO.DirectoryInfo() = di.GetDirectories("*.*", IO.SearchOption.TopDirectoryOnly)

                    For Each xDir As System.IO.DirectoryInfo In dirsInside
                        x_Lv.Items.Add(xDir.Name.ToString.Trim)
                    Next
                End If

                ' Rename and delete for x_Prj are enabled only when the folder exists and none of
                ' its lock files resisted deletion.
                If xProjektLocked = False Then
                    x_PrjR.BackgroundImage = My.Resources.Res_Images.RenameACT
                    x_PrjR.Enabled = True
                    x_PrjD.BackgroundImage = My.Resources.Res_Images.DeleteAct
                    x_PrjD.Enabled = True
                End If

            End If

            If x_Prj.Text.Trim <> "" AndAlso x_Lv.Text.Trim <> "" AndAlso IO.Directory.Exists(xPath & "\" & x_Prj.Text & "\" & x_Lv.Text) Then
                Dim xLvLocked As Boolean = False

                ' This lock file sits beside the nested folder, not inside it. For example,
                ' base\P1\L2 is guarded by base\P1\L2.lck.
                Dim LvFileLock As String = xPath & "\" & x_Prj.Text & "\" & x_Lv.Text & ".lck"
                If IO.File.Exists(LvFileLock) Then
                    Try
                        System.IO.File.Delete(LvFileLock)
                    Catch exi As Exception
                        System.Diagnostics.Debug.Print("=> " & LvFileLock)
                        x_LvP.BackColor = Color.Red
                        xLvLocked = True
                        ToolTipInfo.SetToolTip(x_Lv, GetLockInfo(LvFileLock))
                    End Try
                End If
                If xLvLocked = False Then
                    x_LvR.BackgroundImage = My.Resources.Res_Images.RenameACT
                    x_LvR.Enabled = True
                    x_LvD.BackgroundImage = My.Resources.Res_Images.DeleteAct
                    x_LvD.Enabled = True
                End If
            End If


            ' OK depends only on both texts being non-blank and the x_LvP frame not being red.
            ' Neither folder has to exist, and a lock on x_Prj alone does not block it.
            If x_Prj.Text.Trim <> "" AndAlso x_Lv.Text.Trim <> "" AndAlso x_LvP.BackColor = x_AllplanP.BackColor Then
                ButOk.Enabled = True
                ButOk.BackgroundImage = My.Resources.Res_Images.saveACT
            Else
                ButOk.Enabled = False
                ButOk.BackgroundImage = My.Resources.Res_Images.savePAS
            End If

            ' The comment comes from MAPPING.ini inside the nested folder, using section xBereich
            ' and key "Comment", with the QuantityComment text as the default. If the folder does
            ' not exist, that default is shown directly.
            If IO.Directory.Exists(xPath & "\" & x_Prj.Text & "\" & x_Lv.Text) Then
                x_Comment.Text = INIunicodeDirect.DirectRead(xPath & "\" & x_Prj.Text & "\" & x_Lv.Text & "\MAPPING.ini", xBereich, "Comment", SprachInfo("QuantityComment", "", "", "", "", "", "", ""),1024).Trim

            Else
                x_Comment.Text = SprachInfo("QuantityComment", "", "", "", "", "", "", "")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' FileShare.ReadWrite lets the lock file be read while another process still has it open for
    ''' writing. The result is the SprachInfo(154) text, an empty line, then the whole file content.
    ''' </summary>
    Private Function GetLockInfo(nFile As String) As String
' On Error Resume Next

        Dim xlockInfo As String = SprachInfo(154, "", "", "", "", "", "", "") & vbCrLf

        Using fileReader As New IO.FileStream(nFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Using sReader As New IO.StreamReader(fileReader)
                xlockInfo &= vbCrLf & sReader.ReadToEnd
            End Using
        End Using


        Return xlockInfo
    End Function

#End Region

End Class
