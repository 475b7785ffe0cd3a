' Lays out the main form's two icon toolbars and handles their buttons, which load a file, toggle
' grid views and expand or collapse the tree in AVAgrid. GButton positions every button from left
' to right and shows or hides each one from shared form state: the AVAshow* flags, AVAbereich, the
' row count of AVAgrid and the separator count in AVAattribute(30). Each toggle group is a pair of
' buttons stacked at one spot, and exactly one of the pair is visible to show the current flag.
' Click handlers flip the flag, swap the pair and call a shared routine that reapplies that flag
' to the grid. Every routine runs under On Error Resume Next, so a failing statement is skipped
' and the rest still runs.
Imports System.Runtime.InteropServices
Imports EvteRio.Windows.iGridLib
Imports System.IO
Imports syrora.AttributEditor.CustomControls
Imports System.IO.Compression

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Toolbar"
#Region "Toolbar Gemeinsame Methoden"
    ''' <summary>
    ''' Builds the G toolbar from left to right, starting just right of But_Trenner11, by adding
    ''' each placed button's width minus 1 to y, so neighbours overlap by one pixel and share a
    ''' border. Buttons that are hidden do not advance y, so the rest close up. Because errors are
    ''' ignored, a missing column or an empty ini value leaves that step undone without stopping the
    ''' layout.
    ''' </summary>
    Public Sub GButton()

        On Error Resume Next

        Dim x, y As Integer


        y = But_Trenner11.Left + But_Trenner11.Width - 1
        x = 0

        '#### G01 ####
        G01.Top = x
        G01.Left = y
        G01.Visible = True
        G01.BringToFront()

        '#### G02 ####
        AVAname.Text = AVAiniLV.WertLesen("FileInfo", "Name", "", 1024)
        Dim AVAstatus As String
        Dim AVAfullPath As String = AVAiniLV.WertLesen("FileInfo", "FullPath", "", 1024)
        ' G02 signals that the loaded file has been modified on disk. The file's last write time,
        ' formatted as a string, is compared with the stored FileInfo/Date string. If the file
        ' does not exist, the tooltip is cleared and the status stays empty.
        If File.Exists(AVAfullPath) = True Then
            ToolTipInfo.SetToolTip(AVAname, AVAname.Text & vbNewLine & SprachInfo(103, "", "", "", "", "", "", "") & ":" & vbTab & File.GetLastWriteTime(AVAfullPath).ToString & vbNewLine & SprachInfo(171, "", "", "", "", "", "", "") & ":" & vbTab &
        AVAfullPath)
            If File.GetLastWriteTime(AVAfullPath).ToString = AVAiniLV.WertLesen("FileInfo", "Date", "", 1024) Then
                AVAstatus = ""
            Else
                AVAstatus = "changed"
            End If
        Else
            ToolTipInfo.SetToolTip(AVAname, "")
            AVAstatus = ""
        End If
        ' G02 appears only when the grid holds rows and the status is "changed". It then sits
        ' right after G01, and y moves past it.
        If AVAgrid.Rows.Count > 0 AndAlso AVAstatus <> "" Then
            y = y + G01.Width - 1
            G02.Top = x
            G02.Left = y
            G02.Visible = True
            G02.BringToFront()
        Else
            G02.Visible = False
        End If


        '#### G03 ####
        y = y + G01.Width - 1
        ' For ONORM the zero-position pair is hidden and y is not advanced, so G04 takes its
        ' place.
        If AVAbereich = "ONORM" Then
            G03a.Visible = False
            G03b.Visible = False
        Else
            G03a.Top = x
            G03b.Top = x
            G03a.Left = y
            G03b.Left = y
            G03a.BringToFront()
            G03b.BringToFront()
            ' G03a is shown while AVAshowZero is False and G03b while it is True, so the visible
            ' button reflects the current state.
            G03a.Visible = Not (AVAshowZero)
            G03b.Visible = AVAshowZero
            y = y + G01.Width - 1
        End If


        '#### G04 ####
        G04a.Top = x
        G04b.Top = x
        G04a.Left = y
        G04b.Left = y
        G04a.BringToFront()
        G04b.BringToFront()
        G04a.Visible = Not (AVAshowText)
        G04b.Visible = AVAshowText
        y = y + G01.Width - 1

        '#### G05 ####
        G05a.Top = x
        G05b.Top = x
        G05a.Left = y
        G05b.Left = y
        G05a.BringToFront()
        G05b.BringToFront()
        G05a.Visible = Not (AVAshowNoQuantities)
        G05b.Visible = AVAshowNoQuantities
        y = y + G01.Width - 1


        '#### G06 ####
        G06a.Top = x
        ' After placing the G06 pair, y is not advanced here. Instead G08 adds the width itself,
        ' and only when G08 is shown.
        G06b.Top = x
        G06a.Left = y
        G06b.Left = y
        G06a.BringToFront()
        G06b.BringToFront()
        G06a.Visible = Not (AVAshowIndikatoren)
        G06b.Visible = AVAshowIndikatoren


        '#### G08 ####
        If AVAgrid.Rows.Count > 0 Then
            ' G08 and G09, the expand-all and collapse-all buttons, appear only when the grid has
            ' rows. They use G01's and G08's widths as the step, which assumes the buttons are
            ' equally wide.
            y = y + G01.Width - 1
            G08.Top = x
            G08.Left = y
            G08.Visible = True
            G08.BringToFront()
        Else
            G08.Visible = False
        End If

        '#### G09 ####
        If AVAgrid.Rows.Count > 0 Then
            y = y + G08.Width - 1
            G09.Top = x
            G09.Left = y
            G09.Visible = True
            G09.BringToFront()
        Else
            G09.Visible = False
        End If

        ' gButtonMax ends as the number of the rightmost level button shown, or 0 if none is
        ' shown. Button G1k is shown when AVAattribute(30), split on AVAtrennerNormal, yields more
        ' than k parts. For example, with three separators there are 4 parts, so Length - 1 = 3
        ' and G10 through G13 appear, leaving gButtonMax = 13.
        gButtonMax = 0

        '#### G10 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 0 Then
            y = y + G08.Width - 1
            G10.Top = x
            G10.Left = y
            G10.Visible = True
            G10.BringToFront()
            gButtonMax = 10
        Else
            G10.Visible = False
        End If

        '#### G11 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 1 Then
            y = y + G08.Width - 1
            G11.Top = x
            G11.Left = y
            G11.Visible = True
            G11.BringToFront()
            gButtonMax = 11
        Else
            G11.Visible = False
        End If

        '#### G12 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 2 Then
            y = y + G08.Width - 1
            G12.Top = x
            G12.Left = y
            G12.Visible = True
            G12.BringToFront()
            gButtonMax = 12
        Else
            G12.Visible = False
        End If

        '#### G13 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 3 Then
            y = y + G08.Width - 1
            G13.Top = x
            G13.Left = y
            G13.Visible = True
            G13.BringToFront()
            gButtonMax = 13
        Else
            G13.Visible = False
        End If

        '#### G14 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 4 Then
            y = y + G08.Width - 1
            G14.Top = x
            G14.Left = y
            G14.Visible = True
            G14.BringToFront()
            gButtonMax = 14
        Else
            G14.Visible = False
        End If

        '#### G15 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 5 Then
            y = y + G08.Width - 1
            G15.Top = x
            G15.Left = y
            G15.Visible = True
            G15.BringToFront()
            gButtonMax = 15
        Else
            G15.Visible = False
        End If

        '#### G16 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 6 Then
            y = y + G08.Width - 1
            G16.Top = x
            G16.Left = y
            G16.Visible = True
            G16.BringToFront()
            gButtonMax = 16
        Else
            G16.Visible = False
        End If

        '#### G17 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 7 Then
            y = y + G08.Width - 1
            G17.Top = x
            G17.Left = y
            G17.Visible = True
            G17.BringToFront()
            gButtonMax = 17
        Else
            G17.Visible = False
        End If

        '#### G18 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 8 Then
            y = y + G08.Width - 1
            G18.Top = x
            G18.Left = y
            G18.Visible = True
            G18.BringToFront()
            gButtonMax = 18
        Else
            G18.Visible = False
        End If

        '#### G19 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 9 Then
            y = y + G08.Width - 1
            G19.Top = x
            G19.Left = y
            G19.Visible = True
            G19.BringToFront()
            gButtonMax = 19
        Else
            G19.Visible = False
        End If


        '#### G21 ####
        If AVAgrid.Rows.Count > 0 Then
            ' The search box is 2 pixels taller than its text box, giving a 1-pixel frame. It is
            ' centred vertically against G01.
            G21.Height = G21text.Height + 2
            G21.Top = G01.Top + CInt((G01.Height - G21.Height) / 2)
            ' The gap before the search box equals its top offset, so the spacing to the left
            ' matches the spacing above it.
            y = y + G08.Width + G21.Top
            G21.Left = y
            ' The box is ten times its height wide. The magnifier is a square of the text height
            ' at (1,1), and the text box fills the remaining width minus the 1-pixel frame.
            G21.Width = 10 * G21.Height
            G21.Visible = True
            G21.BringToFront()
            G21Lupe.Left = 1
            G21Lupe.Top = 1
            G21Lupe.Height = G21text.Height
            G21Lupe.Width = G21text.Height
            G21text.Top = 1
            G21text.Left = G21Lupe.Left + G21Lupe.Width
            G21text.Width = G21.Width - G21text.Left - 1
            G21text.Tag = "0"
        Else
            G21.Visible = False
        End If

        ' The H toolbar is laid out the same way but starts at x position 0. H01, H04 and H00 are
        ' always placed, and their visibility is not changed here.
        y = 0
        '#### H01 ####
        H01a.Top = x
        H01b.Top = x
        H01a.Left = y
        H01b.Left = y
        H01a.BringToFront()
        H01b.BringToFront()

        '#### H04 ####
        y = y + H04a.Width - 1
        H04a.Top = x
        H04b.Top = x
        H04a.Left = y
        H04b.Left = y
        H04a.BringToFront()
        H04b.BringToFront()

        '#### H00 ####
        y = y + H00a.Width - 1
        H00a.Top = x
        H00b.Top = x
        H00a.Left = y
        H00b.Left = y
        H00a.BringToFront()
        H00b.BringToFront()

        '#### H08 ####
        If AVAgrid.Rows.Count > 0 Then
            y = y + H08.Width - 1
            H08.Top = x
            H08.Left = y
            H08.Visible = True
            H08.BringToFront()
        Else
            H08.Visible = False
        End If

        '#### H09 ####
        If AVAgrid.Rows.Count > 0 Then
            y = y + H09.Width - 1
            H09.Top = x
            H09.Left = y
            H09.Visible = True
            H09.BringToFront()
        Else
            H09.Visible = False
        End If

        '#### H10 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 0 Then
            ' H10 through H19 follow the same part-count rule as G10 through G19, so both toolbars
            ' always show the same number of level buttons.
            y = y + H10.Width - 1
            H10.Top = x
            H10.Left = y
            H10.Visible = True
            H10.BringToFront()
        Else
            H10.Visible = False
        End If

        '#### H11 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 1 Then
            y = y + H11.Width - 1
            H11.Top = x
            H11.Left = y
            H11.Visible = True
            H11.BringToFront()
        Else
            H11.Visible = False
        End If

        '#### H12 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 2 Then
            y = y + H12.Width - 1
            H12.Top = x
            H12.Left = y
            H12.Visible = True
            H12.BringToFront()
        Else
            H12.Visible = False
        End If

        '#### H13 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 3 Then
            y = y + H13.Width - 1
            H13.Top = x
            H13.Left = y
            H13.Visible = True
            H13.BringToFront()
        Else
            H13.Visible = False
        End If

        '#### H14 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 4 Then
            y = y + H14.Width - 1
            H14.Top = x
            H14.Left = y
            H14.Visible = True
            H14.BringToFront()
        Else
            H14.Visible = False
        End If

        '#### H15 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 5 Then
            y = y + H15.Width - 1
            H15.Top = x
            H15.Left = y
            H15.Visible = True
            H15.BringToFront()
        Else
            H15.Visible = False
        End If

        '#### H16 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 6 Then
            y = y + H16.Width - 1
            H16.Top = x
            H16.Left = y
            H16.Visible = True
            H16.BringToFront()
        Else
            H16.Visible = False
        End If

        '#### H17 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 7 Then
            y = y + H17.Width - 1
            H17.Top = x
            H17.Left = y
            H17.Visible = True
            H17.BringToFront()
        Else
            H17.Visible = False
        End If

        '#### H18 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 8 Then
            y = y + H18.Width - 1
            H18.Top = x
            H18.Left = y
            H18.Visible = True
            H18.BringToFront()
        Else
            H18.Visible = False
        End If

        '#### H19 ####
        If AVAgrid.Rows.Count > 0 AndAlso Split(AVAattribute(30), AVAtrennerNormal, , CompareMethod.Text).Length - 1 >= 9 Then
            y = y + H19.Width - 1
            H19.Top = x
            H19.Left = y
            H19.Visible = True
            H19.BringToFront()
        Else
            H19.Visible = False
        End If


        '#### H21 ####
        If AVAgrid.Rows.Count > 0 Then
            ' The H search box mirrors G21, except that it is centred and spaced against H04a.
            H21.Height = H21Text.Height + 2
            H21.Top = H04a.Top + CInt((H04a.Height - H21.Height) / 2)
            y = y + H04a.Width + H21.Top
            H21.Left = y
            H21.Width = 10 * H21.Height
            H21.Visible = True
            H21.BringToFront()
            H21Lupe.Left = 1
            H21Lupe.Top = 1
            H21Lupe.Height = H21Text.Height
            H21Lupe.Width = H21Text.Height
            H21Text.Top = 1
            H21Text.Left = H21Lupe.Left + H21Lupe.Width
            H21Text.Width = H21.Width - H21Text.Left - 1
            H21Text.Tag = "0"
        Else
            H21.Visible = False
        End If


        ' The file name label starts right after G21, with the same gap as G21's top offset, and
        ' stretches to the right edge of G_Header.
        AVAname.Left = G21.Left + G21.Width + G21.Top
        AVAname.Width = G_Header.Width - AVAname.Left


    End Sub
#End Region

#Region "Gruppe G01 Update & Import"


#Region "G01"
    ''' <summary>
    ''' Shared handler for G01 and G02. It acts on mouse-down so the context menu can open at the
    ''' click position inside G01.
    ''' </summary>
    Private Sub FileOpen_MouseDown(sender As Object, e As MouseEventArgs) Handles G01.MouseDown, G02.MouseDown

        On Error Resume Next

        Fokus.Focus()

        ' With an empty grid or in ONORM mode there is nothing to update, so G01 goes straight to
        ' the file dialog. Otherwise the user chooses between a plain import and an update import.
        If DirectCast(sender, Button).Name.ToString.ToLower = "G01".ToLower Then
            If AVAgrid.Rows.Count = 0 OrElse AVAbereich = "ONORM" Then
                G01_ToDo("Import")
            Else
                ' The menu items are identified only by their Name. gMenu_Click dispatches on
                ' "Import" and "Update", so the two must stay in sync.
                cmI = New ContextMenuStrip
                Dim tsEinz = cmI.Items.Add(SprachInfo(304, "", AVAbereich, "", "", "", "", ""), My.Resources.Res_Images.S1821_Gaeb_Open1, AddressOf gMenu_Click)
                tsEinz.Name = "Import"
                tsEinz.Enabled = True
                Dim tsAlle = cmI.Items.Add(SprachInfo(305, "", AVAbereich, "", "", "", "", ""), My.Resources.Res_Images.S1821_Gaeb_Open2, AddressOf gMenu_Click)
                tsAlle.Name = "Update"
                tsAlle.Enabled = True
                cmI.Show(G01, e.Location)
            End If
        Else
            'G02
            G01_ToDo("Update", True)
        End If

    End Sub

    ''' <summary>
    ''' Both menu entries open the file dialog. "Update" only adds the update flag, which G01_ToDo
    ''' stores in AVAimportUpdate.
    ''' </summary>
    Private Sub gMenu_Click(sender As System.Object, e As System.EventArgs)

        On Error Resume Next

        Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        If item.Name.ToLower = "Import".ToLower Then
            G01_ToDo("Import")
        ElseIf item.Name.ToLower = "Update".ToLower Then
            G01_ToDo("Import", True)
        End If

    End Sub

    ''' <summary>
    ''' Prepares and starts a load. It chooses the source file, backs up the working folder, flushes
    ''' unsaved filters and then hands over to AVAtoDoAktion. Any nTyp other than "Import" (G02
    ''' passes "Update") skips the dialog and reloads the path stored under FileInfo/FullPath.
    ''' </summary>
    Private Sub G01_ToDo(nTyp As String, Optional nUpdate As Boolean = False)

        On Error Resume Next
        Fokus.Focus()

        Dim Ordner() As String

        'Ausgabe Datei Variable importieren => aus Dialog entnehmen => Dialog öffnen
        AVAimport_File = ""
        ' AVAimport_File is cleared and AVAimportUpdate is set first, so a cancelled dialog leaves
        ' the file empty and exits before any backup is touched.
        AVAimportUpdate = nUpdate
        If nTyp.ToLower = "Import".ToLower Then
            Using My_Dialog As New MyOpenFileDialogControl(AVAbereich)
                If My_Dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    AVAimport_File = My_Dialog.MSDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
        Else
            AVAimport_File = AVAiniLV.WertLesen("FileInfo", "FullPath", "", 1024)
        End If

        ' The Backup folder is emptied, or created if it does not exist, so it only ever holds the
        ' copy from the most recent load.
        If Directory.Exists(AVAaktordner & "\Backup") = True Then
            Ordner = Directory.GetFiles(AVAaktordner & "\Backup", "*.*", SearchOption.TopDirectoryOnly)
            For Each ZIPfiles As String In Ordner
                File.Delete(ZIPfiles)
            Next
        Else
            Directory.CreateDirectory(AVAaktordner & "\Backup")
        End If

        ' Errors from emptying the folder are cleared here, so only failures while copying abort
        ' the load.
        Err.Clear()
        ' Only the files directly inside AVAaktordner are copied, with overwrite. Subfolders,
        ' including Backup itself, are not included. If any copy fails, the user sees the error
        ' text and no import runs.
        Ordner = Directory.GetFiles(AVAaktordner, "*.*", SearchOption.TopDirectoryOnly)
        For Each ZIPfiles As String In Ordner
            Dim fileName As String = New FileInfo(ZIPfiles).Name
            File.Copy(ZIPfiles, AVAaktordner & "\Backup\" & fileName, True)
        Next
        If Err.Number <> 0 Then
            MsgBox(SprachInfo(181) & vbNewLine & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If

        'Befehl zum Laden ausgeben
        ' Unsaved mappings are written first: after the import, failed or not, they are read anew.
        If SaveFile Then FilterSave() : SaveFile = False
        ' Sets entries 1 and 0 of AVAtoDo and then calls AVAtoDoAktion, which carries out the
        ' actual load.
        AVAtoDo(1) = True

        AVAtoDo(0) = True
        AVAtoDo(0) = True
        AVAtoDo(0) = True

        AVAtoDoAktion()
    End Sub
#End Region


#End Region

#Region "Gruppe G03 Nullpositionen Einkürzen"

    Private Sub G03a_Click(sender As System.Object, e As System.EventArgs) Handles G03a.Click

        On Error Resume Next

        Fokus.Focus()

        G03a.Visible = False
        G03b.Visible = True

        AVAshowZero = True
        ZeroTrueFalse()
    End Sub
    Private Sub G03b_Click(sender As System.Object, e As System.EventArgs) Handles G03b.Click

        On Error Resume Next

        Fokus.Focus()

        G03a.Visible = True
        G03b.Visible = False

        AVAshowZero = False
        ZeroTrueFalse()

    End Sub

    ''' <summary>
    ''' Switches between two versions of the structure column and the WBS column, one pair for each
    ''' zero-position mode. Before swapping, the width of the column being shown is copied from the
    ''' one being hidden, so the tree column keeps its width. TreeCol is moved as well, so the tree
    ''' lines are drawn in the visible column.
    ''' </summary>
    Private Sub ZeroTrueFalse(Optional nInit As Boolean = True)

        On Error Resume Next

        With AVAgrid
            If .Rows.Count = 0 Then Exit Sub

            ' Pass nInit = False when the caller already has the grid inside BeginUpdate, so this
            ' routine does not open or close its own update block.
            If nInit = True Then .BeginUpdate()
            If AVAshowZero = True Then
                .Cols("StructureZeroTrue").Width = .Cols("StructureZeroFalse").Width
                .Cols("StructureZeroFalse").Visible = False
                .Cols("StructureZeroTrue").Visible = True
                .Cols("WBSzeroFalse").Visible = False
                .Cols("WBSzeroTrue").Visible = True
                .TreeCol = .Cols("StructureZeroTrue")
            Else
                .Cols("StructureZeroFalse").Width = .Cols("StructureZeroTrue").Width
                .Cols("StructureZeroFalse").Visible = True
                .Cols("StructureZeroTrue").Visible = False
                .Cols("WBSzeroFalse").Visible = True
                .Cols("WBSzeroTrue").Visible = False
                .TreeCol = .Cols("StructureZeroFalse")
            End If
            If nInit = True Then .EndUpdate()
        End With

    End Sub
#End Region

#Region "Gruppe G04 Langtext Anzeigen"

    Private Sub G04a_Click(sender As System.Object, e As System.EventArgs) Handles G04a.Click

        On Error Resume Next
        Fokus.Focus()

        G04a.Visible = False
        G04b.Visible = True

        AVAshowText = True
        TextTrueFalse()

    End Sub
    Private Sub G04b_Click(sender As System.Object, e As System.EventArgs) Handles G04b.Click

        On Error Resume Next
        Fokus.Focus()

        G04a.Visible = True
        G04b.Visible = False

        AVAshowText = False

        TextTrueFalse()

    End Sub

    ''' <summary>
    ''' Reapplies row visibility for the current text and quantity flags, then refreshes the
    ''' long-text display from AVALangtext.
    ''' </summary>
    Private Sub TextTrueFalse()
        On Error Resume Next

        TreeAnsicht(AVAgrid, AVAshowText, AVAshowNoQuantities)
        LangtextShow(AVAgrid, AVALangtext)
    End Sub

#End Region

#Region "Gruppe G05 keine Mengen anzeigen"

    Private Sub G05a_Click(sender As System.Object, e As System.EventArgs) Handles G05a.Click

        On Error Resume Next
        Fokus.Focus()

        G05a.Visible = False
        G05b.Visible = True

        AVAshowNoQuantities = True

        'Die Zeilen welche KEINE Menge haben ausblenden
        TreeAnsicht(AVAgrid, AVAshowText, AVAshowNoQuantities)
    End Sub
    Private Sub G05b_Click(sender As System.Object, e As System.EventArgs) Handles G05b.Click

        On Error Resume Next

        Fokus.Focus()

        G05a.Visible = True
        G05b.Visible = False

        AVAshowNoQuantities = False

        'Die Zeilen welche KEINE Menge haben ausblenden
        TreeAnsicht(AVAgrid, AVAshowText, AVAshowNoQuantities)
    End Sub
    ''' <summary>
    ''' Sets row visibility in two passes, working from the last row up to row 1. Row 0 is never
    ''' changed. First, rows whose Type starts with "text" (any case) follow nAVAshowText. Other
    ''' rows are all shown when nAVAshowNoQuantities is True. When it is False, only rows with a
    ''' non-empty Info cell are shown.
    ''' </summary>
    Private Sub TreeAnsicht(nGrid As iGrid, nAVAshowText As Boolean, nAVAshowNoQuantities As Boolean)

        On Error Resume Next
        With nGrid

            If .Rows.Count = 0 Then Exit Sub
            .BeginUpdate()
            'Die Zeilen welche KEINE Menge haben ausblenden
            For i As Integer = .Rows.Count - 1 To 1 Step -1

                'Wenn Langtext, dann on/off
                If Strings.Left(.Cells(i, "Type").Text.ToLower(), 4) = "Text".ToLower Then
                    If .Rows(i).Visible = nAVAshowText Then

                    Else
                        .Rows(i).Visible = nAVAshowText
                    End If
                Else

                    'keine mengen anzeigen aktiv
                    If nAVAshowNoQuantities = True Then
                        'eine Position anzeigen
                        If .Rows(i).Visible = False Then .Rows(i).Visible = True
                    Else
                        ' This inner check is always true at this point, because the outer If
                        ' already handled True.
                        If nAVAshowNoQuantities = False Then
                            If .Cells(i, "Info").Text = "" Then
                                'Eine Position ausblenden
                                If .Rows(i).Visible = True Then .Rows(i).Visible = False
                            Else
                                'eine Position anzeigen
                                If .Rows(i).Visible = False Then .Rows(i).Visible = True
                            End If
                        End If
                    End If
                End If
            Next

            ' The second pass runs only when rows were filtered by Info. It makes the ancestors of
            ' each visible row visible, so no shown position loses its parent titles.
            If nAVAshowNoQuantities = False Then

                For i As Integer = .Rows.Count - 1 To 1 Step -1
                    If .Rows(i).Visible = True Then
                        ' Walks upward looking for the nearest earlier row at each parent level.
                        ' For example, a visible level-3 row makes its nearest level-2 row above
                        ' it visible, then the nearest level-1 row above that, and stops once the
                        ' target level reaches 0. Level-0 rows are left untouched.
                        Dim LevelReverse As Integer = .Rows(i).Level - 1
                        Dim start As Integer = i - 1
                        For x As Integer = start To 1 Step -1
                            If .Rows(x).Level = LevelReverse Then
                                LevelReverse = LevelReverse - 1
                                If .Rows(x).Visible = False Then .Rows(x).Visible = True
                                If LevelReverse = 0 Then Exit For
                            End If
                        Next
                    End If
                Next


            End If

            .EndUpdate()
        End With

    End Sub

#End Region

#Region "Gruppe G06 Indikatoren anzeigen"
    Private Sub G06a_Click(sender As System.Object, e As System.EventArgs) Handles G06a.Click
        On Error Resume Next
        Fokus.Focus()

        G06a.Visible = False
        G06b.Visible = True

        AVAshowIndikatoren = True

        IndikatorenTrueFalse()

    End Sub
    Private Sub G06b_Click(sender As System.Object, e As System.EventArgs) Handles G06b.Click
        On Error Resume Next
        Fokus.Focus()

        G06a.Visible = True
        G06b.Visible = False

        AVAshowIndikatoren = False

        IndikatorenTrueFalse()

    End Sub

    ''' <summary>
    ''' The difference columns are only shown when indicators are on and their matching LV column is
    ''' visible. The G06 buttons are disabled when neither LV column is visible, because there is
    ''' then nothing to indicate. Exits if the grid has no columns yet.
    ''' </summary>
    Private Sub IndikatorenTrueFalse()

        On Error Resume Next

        If AVAgrid.Cols.Count = 0 Then Exit Sub
        With AVAgrid

            .BeginUpdate()
            If AVAshowIndikatoren = False Then
                .Cols("UnitQuantityDif").Visible = False
                .Cols("PriceDif").Visible = False
            Else
                If .Cols("UnitQuantityLV").Visible = True Then
                    .Cols("UnitQuantityDif").Visible = True
                Else
                    .Cols("UnitQuantityDif").Visible = False
                End If

                If .Cols("PriceLV").Visible = True Then
                    .Cols("PriceDif").Visible = True
                Else
                    .Cols("PriceDif").Visible = False
                End If

            End If

            If .Cols("UnitQuantityLV").Visible = False AndAlso .Cols("PriceLV").Visible = False Then
                G06a.Enabled = False
                G06b.Enabled = False
            Else
                G06a.Enabled = True
                G06b.Enabled = True
            End If

            .EndUpdate()
        End With

    End Sub
#End Region

#Region "Gruppe G08 Alles aufklappen"
    ''' <summary>
    ''' Expands every Title or Root row in the current row's subtree. The subtree is the current row
    ''' plus the following rows whose Structure text starts with the current row's Structure,
    ''' compared case-insensitively. The loop stops at the first row without that prefix.
    ''' </summary>
    Private Sub G08_Click(sender As System.Object, e As System.EventArgs) Handles G08.Click

        On Error Resume Next

        Fokus.Focus()

        If IsNothing(AVAgrid.CurRow) Then Exit Sub
        With AVAgrid
            .BeginUpdate()
            Dim AktTitelNoFocus As String = .Cells(.CurRow.Index, "Structure").Text
            For i As Integer = .CurRow.Index To AVAgrid.Rows.Count - 1
                ' With an empty Structure on the current row, every row matches the prefix, so the
                ' whole rest of the grid is expanded.
                If Strings.Left(.Cells(i, "Structure").Text, Len(AktTitelNoFocus)).ToLower = AktTitelNoFocus.ToLower Then
                    'Wenn Titelzeile oder Leistungsbereich
                    If .Cells(i, "Type").Text = "Title" OrElse .Cells(i, "Type").Text = "Root" Then
                        .Rows(i).Expanded = True
                    End If
                Else
                    Exit For
                End If
            Next
            .EndUpdate()
        End With
        UpdateRowID(AVAgrid)

    End Sub

#End Region

#Region "Gruppe G09 Alles zuklappen"
    ''' <summary>
    ''' Collapses the current row's subtree, using the same Structure-prefix scan as G08. Title and
    ''' Root rows are collapsed directly. For any other row, the nearest Title or Root row above it
    ''' is collapsed and selected.
    ''' </summary>
    Private Sub G09_Click(sender As System.Object, e As System.EventArgs) Handles G09.Click
        On Error Resume Next
        Fokus.Focus()

        If IsNothing(AVAgrid.CurRow) Then Exit Sub
        With AVAgrid
            .BeginUpdate()

            Dim AktTitelNoFocus As String = .Cells(.CurRow.Index, "Structure").Text
            For i As Integer = .CurRow.Index To AVAgrid.Rows.Count - 1
                If Strings.Left(.Cells(i, "Structure").Text, Len(AktTitelNoFocus)).ToLower = AktTitelNoFocus.ToLower Then
                    'Wenn Titelzeile oder Leistungsbereich
                    If .Cells(i, "Type").Text = "Title" OrElse .Cells(i, "Type").Text = "Root" Then
                        .Rows(i).Expanded = False
                    Else 'eine LV Position gefunden
                        'Nach hinten eine Titelzeile suchen und dann zuklappen 
                        For x As Integer = i - 1 To 0 Step -1
                            ' Unlike the check above, this search compares Type
                            ' case-insensitively. It can run back to row 0.
                            If .Cells(x, "Type").Text.ToLower = "Title".ToLower Or .Cells(x, "Type").Text.ToLower = "Root".ToLower Then
                                .Rows(x).Expanded = False
                                .Rows(x).Selected = True
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Exit For
                End If
            Next
            UpdateRowID(AVAgrid)
            .EndUpdate()
        End With

        UpdateRowID(AVAgrid)

    End Sub
#End Region

#Region "Gruppe G10 Layer"
    ''' <summary>
    ''' Shared handler for the ten level buttons. The last digit of the button name is the level to
    ''' open to, so G10 means level 0 and G19 means level 9.
    ''' </summary>
    Private Sub Glevel_Click(sender As System.Object, e As System.EventArgs) Handles _
        G19.Click, G18.Click, G17.Click, G16.Click, G15.Click, G14.Click, G13.Click, G12.Click, G11.Click, G10.Click

        On Error Resume Next

        Fokus.Focus()

        Dim glevel As Integer = CInt(Strings.Right(DirectCast(sender, Button).Name.ToString, 1))

        With AVAgrid
            .BeginUpdate()
            For i As Integer = AVAgrid.Rows.Count - 1 To 0 Step -1
                If .Cells(i, "Type").Text = "Title" Then
                    ' For example, G12 gives glevel 2. Title rows at levels 0 to 2 are expanded
                    ' and deeper Title rows are collapsed, while non-Title rows keep their state.
                    If .Rows(i).Level <= glevel Then
                        .Rows(i).Expanded = True
                    Else
                        .Rows(i).Expanded = False
                    End If
                End If
            Next
            ' Row 0 is expanded afterwards whatever its type, so the top of the tree always stays
            ' open.
            .Rows(0).Expanded = True
            .EndUpdate()
        End With

        UpdateRowID(AVAgrid)
    End Sub

#End Region


#Region "G21 Einzelnen Filter anzeigen"
    ''' <summary>
    ''' Clicking the search box frame only moves focus to Fokus. The search itself is handled
    ''' elsewhere.
    ''' </summary>
    Private Sub G21_Click(sender As System.Object, e As System.EventArgs) Handles G21.Click
        On Error Resume Next
        Fokus.Focus()

    End Sub

#End Region


#End Region
End Class
