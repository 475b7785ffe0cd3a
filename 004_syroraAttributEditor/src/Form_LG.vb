' Shows a dialog that edits and stores office address fields, lists template folders and the Excel
' templates inside them, and merges several Excel workbooks into one. Initialize must run before
' the form is shown: it lays out every control from computed positions, loads the address values
' from Ini_DEFINITION and fills the folder combo. The einlesen flag keeps the load from writing
' values straight back, while later edits are saved as they happen. Choosing a folder fills the
' template list, and double-clicking an entry stores a path in TempString and closes the form. For
' merging, ExcelMerge collects files as nodes in SpaltenAkt, drag and drop reorders them, and
' ExcelGo copies their visible sheets into the workbook of the last node.
Option Explicit On
Option Strict Off

Imports System.IO
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Public Class Form_LG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form location captured when the left button goes down on the header; MouseMove adds the
    ''' cursor's travel to it.
    ''' </summary>
    Private nStartPos As System.Drawing.Point
    ''' <summary>
    ''' Screen position of the cursor at that moment, used as the reference point for the travel.
    ''' </summary>
    Private nDragPos As System.Drawing.Point

    ''' <summary>
    ''' Margin in pixels used to place Info and SpaltenAkt_HG and to trim the form height in
    ''' Initialize.
    ''' </summary>
    Private Rahmen As Integer = 10
    ''' <summary>
    ''' True only while Initialize fills the controls, so that the TextChanged events raised by
    ''' loading do not write the values back to Ini_DEFINITION.
    ''' </summary>
    Private einlesen As Boolean = False
    ''' <summary>
    ''' Empty means the user may pick any template folder. A non-empty value fixes the folder, locks
    ''' the combo, hides the merge buttons, stops TemplatePath from being saved and leaves out the
    ''' extra first entry in Vorlagen.
    ''' </summary>
    Private xFolder As String

#Region "WIN32API_ShellExecute"
    ''' <summary>
    ''' Show command passed to ShellExecute so the opened file or folder appears in a normal window.
    ''' </summary>
    Const SW_SHOWNORMAL As Integer = 1
    ''' <summary>
    ''' Shell call used with the "open" verb to open a template file or a template folder with its
    ''' associated program; callers ignore the returned handle.
    ''' </summary>
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr _
    , ByVal lpszOp As String _
    , ByVal lpszFile As String _
    , ByVal lpszParams As String _
    , ByVal LpszDir As String _
    , ByVal FsShowCmd As Integer) As IntPtr
#End Region

#Region "LG initialisieren"
    '************************************************************************************************
    '*** Dialog initialisieren **********************************************************************
    '************************************************************************************************
    Public Function Initialize(nFolder As String) As Boolean
        ' Any exception during layout or loading reaches the Catch block and returns False; a
        ' completed run returns True.
        Initialize = True

        Try
            xFolder = nFolder
            ' Only ADR_TextChanged checks this flag. VorlagenPfad_SelectedIndexChanged does not,
            ' so selecting a folder further down still fills the template list during the load.
            einlesen = True

            'FÜR LOKALISIERUNG: Zuweisung GUI
            Dim akt_Raster As Integer = 10

            ' Starting size for the layout below; the height is trimmed again once the address
            ' block is placed.
            Me.Width = 600
            Me.Height = 480

            'Kopfzeile --------------------------------------------------------------------------------
            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Me.Header.Height
            HeaderLabel.Text = SprachInfo(462) & " [" & App_Title & "]"
            Info.Text = SprachInfo(464)

            'Beschriftungen ---------------------------------------------------------------------------
            aLB0.Text = SprachInfo(474) '"Büroadresse :"
            aLB1.Text = SprachInfo(475) & ":" '"Anschrift1 :"
            aLB2.Text = SprachInfo(476) & ":" '"Anschrift2 :"
            aLB3.Text = SprachInfo(477) & ":" '"Strasse :"
            aLB4.Text = SprachInfo(478) & ":" '"Plz/Ort :"
            aLB5.Text = SprachInfo(479) & ":" '"Telefon :"
            aLB6.Text = SprachInfo(480) & ":" '"Telefax :"
            aLB7.Text = SprachInfo(481) & ":" '"Internet :"
            aLB8.Text = SprachInfo(482) & ":" '"E-Mail:"
            aLB9.Text = SprachInfo(483) & ":" ' "Logo :"

            aLB100.Text = SprachInfo(484) '"Formatvorlagen :"

            'Tooltipps---------------------------------------------------------------------------------
            ToolTipInfo.SetToolTip(But_Close, SprachInfo(402))
            ToolTipInfo.SetToolTip(But_Attribute, SprachInfo(485))
            ToolTipInfo.SetToolTip(But_ExcelMerge, SprachInfo(486))
            ToolTipInfo.SetToolTip(But_ExcelGo, SprachInfo(487))

            'Textdarstellung initialisieren------------------------------------------------------------
            'Beschriftungen-----------------
            aLB0.Left = akt_Raster '1. Block abstand unterhalb des Headers
            ' The labels stack down the left edge: a full akt_Raster gap under the header and
            ' before aLB1, then half gaps. With a 30 px header, aLB0.Top is 40, and each later
            ' label starts 5 px below the one above it.
            aLB0.Top = HeaderLabel.Top + HeaderLabel.Height + akt_Raster

            aLB1.Left = akt_Raster '1. Block abstand unterhalb des Headers
            aLB1.Top = aLB0.Top + aLB0.Height + akt_Raster
            aLB2.Left = akt_Raster
            ' CInt(10 / 2) is exactly 5, so no rounding takes place at the current raster.
            aLB2.Top = aLB1.Top + aLB1.Height + CInt(akt_Raster / 2)
            aLB3.Left = akt_Raster
            aLB3.Top = aLB2.Top + aLB2.Height + CInt(akt_Raster / 2)
            aLB4.Left = akt_Raster
            aLB4.Top = aLB3.Top + aLB3.Height + CInt(akt_Raster / 2)
            aLB5.Left = akt_Raster
            aLB5.Top = aLB4.Top + aLB4.Height + CInt(akt_Raster / 2)
            aLB6.Left = akt_Raster
            aLB6.Top = aLB5.Top + aLB5.Height + CInt(akt_Raster / 2)
            aLB7.Left = akt_Raster
            aLB7.Top = aLB6.Top + aLB6.Height + CInt(akt_Raster / 2)
            aLB8.Left = akt_Raster
            aLB8.Top = aLB7.Top + aLB7.Height + CInt(akt_Raster / 2)
            aLB9.Left = akt_Raster
            aLB9.Top = aLB8.Top + aLB8.Height + CInt(akt_Raster / 2)

            'Panels-------------------------
            ' zentrierte Spaltenbreiten  anlegen
            Address1.Width = 200
            ' All text boxes share the width of Address1, so changing that single value resizes
            ' the whole column.
            Address2.Width = Address1.Width
            Street.Width = Address1.Width
            ZIP.Width = Address1.Width
            Phone.Width = Address1.Width
            Fax.Width = Address1.Width
            Internet.Width = Address1.Width
            Email.Width = Address1.Width
            Logo.Width = Address1.Width

            'Ränder Addieren
            aPA1.Width = Address1.Width + 2
            aPA2.Width = aPA1.Width
            aPA3.Width = aPA1.Width
            aPA4.Width = aPA1.Width
            aPA5.Width = aPA1.Width
            aPA6.Width = aPA1.Width
            aPA7.Width = aPA1.Width
            aPA8.Width = aPA1.Width
            aPA9.Width = aPA1.Width

            aPA1.Height = Address1.Height + 2
            aPA2.Height = aPA1.Height
            aPA3.Height = aPA1.Height
            aPA4.Height = aPA1.Height
            aPA5.Height = aPA1.Height
            aPA6.Height = aPA1.Height
            aPA7.Height = aPA1.Height
            aPA8.Height = aPA1.Height
            aPA9.Height = aPA1.Height

            ' The column's left edge comes from aLB1 alone, so all labels need to be no wider than
            ' aLB1 to avoid overlapping the panels.
            aPA1.Left = aLB1.Left + aLB1.Width + CInt(akt_Raster / 2)
            aPA2.Left = aPA1.Left
            aPA3.Left = aPA1.Left
            aPA4.Left = aPA1.Left
            aPA5.Left = aPA1.Left
            aPA6.Left = aPA1.Left
            aPA7.Left = aPA1.Left
            aPA8.Left = aPA1.Left
            aPA9.Left = aPA1.Left

            ' Each framed text box is aligned with the top of its own label.
            aPA1.Top = aLB1.Top
            aPA2.Top = aLB2.Top
            aPA3.Top = aLB3.Top
            aPA4.Top = aLB4.Top
            aPA5.Top = aLB5.Top
            aPA6.Top = aLB6.Top
            aPA7.Top = aLB7.Top
            aPA8.Top = aLB8.Top
            aPA9.Top = aLB9.Top

            ' The template section header sits on the row of aLB0, 10 px to the right of the
            ' address column.
            aLB100.Top = aLB0.Top
            aLB100.Left = aPA1.Left + aPA1.Width + akt_Raster

            aPA101.Left = aLB100.Left
            aPA101.Top = aPA1.Top
            ' aPA101 runs from the top of the first panel to the bottom of the ninth, so the
            ' template list matches the height of the address column. Its width fills the
            ' remaining client width minus one raster.
            aPA101.Height = aPA9.Top + aPA9.Height - aPA1.Top
            aPA101.Width = Me.ClientRectangle.Width - akt_Raster - aPA101.Left
            Vorlagen.Width = aPA101.Width - 2
            Vorlagen.Height = aPA101.Height - 2

            VorlagenPfad.Left = aLB100.Left + aLB100.Width + akt_Raster
            VorlagenPfad.Width = Me.ClientRectangle.Width - akt_Raster - VorlagenPfad.Left
            ' Centres the combo vertically on the label. With a 21 px combo and a 13 px label,
            ' CInt(8 / 2) = 4 moves it 4 px above the label top.
            VorlagenPfad.Top = aLB100.Top - CInt((VorlagenPfad.Height - aLB100.Height) / 2)

            'Sonstiges Setzen Ränder-Werte usw.-----------------------------------------------------------
            lgHG.Height = But_Close.Height - 1
            lgLinie.Height = 1

            ' The bottom row of buttons is anchored to the bottom edge, so the height change made
            ' below keeps them at the bottom of the form.
            But_Close.Left = Me.ClientRectangle.Width - But_Close.Width
            But_Close.Top = Me.ClientRectangle.Height - But_Close.Height
            But_Close.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            But_ExcelMerge.Left = 0
            But_ExcelMerge.Top = But_Close.Top
            But_ExcelMerge.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            ' But_Attribute overlaps ExcelMerge by 1 px. But_ExcelGo takes the same slot, and the
            ' merge handlers swap the visibility of these two.
            But_Attribute.Left = But_ExcelMerge.Left + But_ExcelMerge.Width - 1
            But_Attribute.Top = But_Close.Top
            But_Attribute.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            But_ExcelGo.Left = But_Attribute.Left
            But_ExcelGo.Top = But_Close.Top
            But_ExcelGo.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            ' Info is centred on the button row and stretched between But_Attribute and But_Close
            ' with a Rahmen gap on each side. Its left and right anchors make it grow with the
            ' form.
            Info.Top = But_Attribute.Top + CInt((But_Attribute.Height - Info.Height) / 2)
            Info.Left = But_Attribute.Left + But_Attribute.Width + Rahmen
            Info.Width = But_Close.Left - Rahmen - Info.Left
            Info.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Info.Text = ""
            Info.BringToFront()

            ' Shrinks the form so that the space above lgLinie ends Rahmen below aPA9. With
            ' lgLinie.Top at 400 and the bottom of aPA9 at 330, the height drops by 400 - 330 - 10
            ' = 60.
            Me.Height = Me.Height - (lgLinie.Top - aPA9.Top - aPA9.Height - Rahmen)

            ' The merge list frame spans from the combo's top down to Rahmen above lgLinie and
            ' across the full width less the margins, so it lies over both the address and the
            ' template sections.
            SpaltenAkt_HG.Top = VorlagenPfad.Top
            SpaltenAkt_HG.Left = Rahmen
            SpaltenAkt_HG.Width = Me.ClientRectangle.Width - Rahmen - Rahmen
            SpaltenAkt_HG.Height = lgLinie.Top - Rahmen - SpaltenAkt_HG.Top
            SpaltenAkt.Width = SpaltenAkt_HG.Width - 2
            SpaltenAkt.Height = SpaltenAkt_HG.Height - 2

            'Werte aus Projektdatei lesen ------------------------------------------------------------------
            Address1.Text = Ini_DEFINITION.WertLesen("Address", "Address1", "", 1024)
            Address2.Text = Ini_DEFINITION.WertLesen("Address", "Address2", "", 1024)
            Street.Text = Ini_DEFINITION.WertLesen("Address", "Street", "", 1024)
            ZIP.Text = Ini_DEFINITION.WertLesen("Address", "ZIP", "", 1024)
            Phone.Text = Ini_DEFINITION.WertLesen("Address", "Phone", "", 1024)
            Fax.Text = Ini_DEFINITION.WertLesen("Address", "Fax", "", 1024)
            Internet.Text = Ini_DEFINITION.WertLesen("Address", "Internet", "", 1024)
            Email.Text = Ini_DEFINITION.WertLesen("Address", "Email", "", 1024)
            Logo.Text = Ini_DEFINITION.WertLesen("Address", "Logo", "", 1024)
            ' A stored logo path whose file no longer exists is blanked only in the display; the
            ' stored value stays unchanged until a new logo is chosen.
            If File.Exists(Logo.Text) = False Then Logo.Text = ""

            'Ordner in comboximmpfen / oder aktuellen Ordner einsetzen ------------------------------------
            If xFolder = "" Then
                Dim TemplatePath As String = Ini_USER.WertLesen("Settings", "TemplatePath", "", 1024).Trim
                Dim di As New IO.DirectoryInfo(LGservPfad)
                Dim diArr As IO.DirectoryInfo() = di.GetDirectories()
                Dim dri As IO.DirectoryInfo
                For Each dri In diArr
                    ' The name comparisons here are case-insensitive, so a folder with any
                    ' capitalisation of these names is skipped.
                    If dri.Name.ToLower = "AddOn".ToLower Then Continue For
                    If dri.Name.ToLower = "Referenz".ToLower Then Continue For
                    If dri.Name.ToLower = "Reference".ToLower Then Continue For
                    If VB.Left(dri.Name, "Revit".Length).ToLower = "Revit".ToLower Then Continue For
                    ' Folder names that contain this word anywhere, in any case, are skipped.
                    If InStr("xxx" & dri.Name & "xxx", "Revit", CompareMethod.Text) > 0 Then Continue For
                    ' Folders that start with this prefix are kept only when their last four
                    ' characters equal App_Version (a case-sensitive compare). All other folders
                    ' are added.
                    If VB.Left(dri.Name, "Allplan".Length).ToLower = "Allplan".ToLower Then
                        If VB.Right(dri.Name, 4) = App_Version Then VorlagenPfad.Items.Add(dri.Name)
                    Else
                        VorlagenPfad.Items.Add(dri.Name)
                    End If
                Next
                ' Restores the remembered folder only on an exact, case-sensitive name match.
                ' Setting SelectedIndex raises VorlagenPfad_SelectedIndexChanged, which fills
                ' Vorlagen.
                If TemplatePath <> "" Then
                    For i As Integer = 0 To VorlagenPfad.Items.Count - 1
                        If TemplatePath = VorlagenPfad.Items.Item(i) Then
                            VorlagenPfad.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
                ' Falls back to the first folder when nothing matched. With no folders at all, the
                ' combo and the template list stay empty.
                If VorlagenPfad.Text = "" Then If VorlagenPfad.Items.Count > 0 Then VorlagenPfad.SelectedIndex = 0
            Else
                ' With a fixed folder the combo holds that single entry and is locked. The merge
                ' buttons are hidden, and the attribute button moves into the freed slot at the
                ' left edge.
                VorlagenPfad.Items.Add(xFolder)
                VorlagenPfad.SelectedIndex = 0
                VorlagenPfad.Enabled = False
                But_ExcelMerge.Visible = False
                But_ExcelGo.Visible = False
                But_Attribute.Left = 0
            End If

            ' Loading is finished, so from here on edits to the address fields are written to
            ' Ini_DEFINITION.
            einlesen = False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "LG Verschieben"
    '************************************************************************************************
    '*** LG Verschieben: Header Ereignisse **********************************************************
    '************************************************************************************************
    Private Sub HeaderLabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        ' Any failing statement in this handler is skipped and execution continues with the next
        ' one, as in the other non-empty handlers of this form.
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.nStartPos = Me.Location
            Me.nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub HeaderLabel_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim nAktPos As Point = Me.PointToScreen(New Point(e.X, e.Y))
            ' Screen coordinates are used because the form moves under the cursor. Example: start
            ' (100,100), press at (150,110), cursor now at (170,130) gives a new location of
            ' (120,120).
            Me.Location = New Point(Me.nStartPos.X + nAktPos.X - Me.nDragPos.X, Me.nStartPos.Y + nAktPos.Y - Me.nDragPos.Y)
            ' The form turns translucent while it is dragged; MouseUp restores full opacity.
            Me.Opacity = 0.7
        End If
    End Sub

    Private Sub HeaderLabel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next
        Me.Opacity = 1
    End Sub
#End Region

#Region "Button schliessen"
    '************************************************************************************************
    '*** Button schliessen **************************************************************************
    '************************************************************************************************
    Private Sub But_Close_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_Close.MouseDown
        On Error Resume Next
        ' The button has two roles. While the merge list is shown, a press cancels merge mode by
        ' hiding the list, clearing its nodes and bringing back the attribute button; otherwise it
        ' closes the form. It acts on MouseDown, so it responds to the press itself.
        If SpaltenAkt_HG.Visible = True Then
            SpaltenAkt_HG.Visible = False
            But_ExcelGo.Visible = False
            But_Attribute.Visible = True
            SpaltenAkt.Nodes.Clear()
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "Excel merge"
    '************************************************************************************************
    '*** Button Excel merge1*************************************************************************
    '************************************************************************************************
    Private Sub But_ExcelMerge_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_ExcelMerge.MouseDown
        On Error Resume Next

        Vorlagen.Focus()

        ' The dialog starts in the folder of the last merge selection, but only if that folder
        ' still exists.
        If Directory.Exists(Ini_USER.WertLesen("Settings", "ExcelMergePath", "", 1024)) = True Then OpenFileDialog1.InitialDirectory = Ini_USER.WertLesen("Settings", "ExcelMergePath", "", 1024)
        OpenFileDialog1.Title = SprachInfo(463)
        OpenFileDialog1.Filter = SprachInfo(143) & " (*.xls,*.xlsx,*.xlsb,*.xlsm)|*.xls;*.xlsx;*.xlsb;*.xlsm"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The folder of the first selected file is remembered for the next merge.
            Ini_USER.WertSchreiben("Settings", "ExcelMergePath", System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))
            For i As Integer = 0 To UBound(OpenFileDialog1.FileNames)

                ' Each file becomes a node whose text is the bare file name. The Tag holds the
                ' full path that ExcelGo opens, and the tooltip shows that path. Nodes are
                ' appended to any already present, so repeated selections add up.
                Dim nNode As TreeNode = Me.SpaltenAkt.Nodes.Add(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileNames(i)))
                nNode.Tag = OpenFileDialog1.FileNames(i)
                nNode.ToolTipText = OpenFileDialog1.FileNames(i)
            Next
            SpaltenAkt_HG.Visible = True
            But_Attribute.Visible = False
            ' A merge needs at least two workbooks. With only one, ExcelGo stays hidden and only
            ' Close is left to leave merge mode.
            If SpaltenAkt.Nodes.Count > 1 Then
                But_ExcelGo.Visible = True
            Else
                But_ExcelGo.Visible = False
            End If
        End If
    End Sub
#End Region

#Region "Excel GO"
    '************************************************************************************************
    '*** Button Excel GO *************************************************************************
    '************************************************************************************************
    Private Sub But_ExcelGo_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_ExcelGo.MouseDown
        On Error Resume Next

        ' Colon-separated sheet names that are never copied. A sheet matches only when ":" & name
        ' & ":" is found (without regard to case), so "Sheet" is excluded while "Sheet2" is not.
        Const def_Del = ":::Def:Deckblatt:CoverSheet:Ende:End:Sheet:::"

        ' Index of the sheet in the target workbook before which each copy is inserted. It is 1
        ' normally and 2 when the target's first sheet is a cover sheet, so that sheet stays
        ' first.
        Dim Sheet_LastInsert As Integer = 1

        Dim xx As Microsoft.Office.Interop.Excel.Worksheet, yy As Microsoft.Office.Interop.Excel.Workbook
        Dim Wb As Microsoft.Office.Interop.Excel.Workbook, So As Microsoft.Office.Interop.Excel.Worksheet
        Dim s As Integer, i As Integer, e2 As Integer

        SpaltenAkt_HG.Focus()

        ' The form is disabled during the automation so the list cannot change while it is being
        ' read.
        Me.Enabled = False
        Info.Text = SprachInfo(464)
        Info.Refresh()

        'Excelversion ermitteln ----------------------------------------------------------------------
        Dim TestExcel As Microsoft.Office.Interop.Excel.Application = TryCast(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
        Dim ExcelVer As String = ""
        If TestExcel Is Nothing = False Then ExcelVer = TestExcel.Version
        If ExcelVer = "" Then
            Info.Text = ""
            Info.Refresh()
            TestExcel = Nothing
            Me.Enabled = True
            MsgBox(SprachInfo(157), MsgBoxStyle.Information, App_Title)
            Exit Sub
        Else
            'Excel vorbereiten ---------------------------------------------------------------------------
            Dim EXCEL As Microsoft.Office.Interop.Excel.Application = TestExcel

            ' Alerts are off so that copying and closing raise no prompts. Manual calculation
            ' avoids recalculating after every copy, and the instance stays hidden until the merge
            ' is done.
            EXCEL.DisplayAlerts = False 'die Excel-Warnungen ausschalten
            EXCEL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
            EXCEL.Visible = False


            Info.Text = SprachInfo(465, "", SpaltenAkt.Nodes(SpaltenAkt.Nodes.Count - 1).Text, "", "", "", "", "") & " ..."
            Info.Refresh()

            ' The last node is the target workbook. It is opened with link updating on and as
            ' read-only, so the merged result cannot be saved over the original file.
            Wb = EXCEL.Workbooks.Open(SpaltenAkt.Nodes(SpaltenAkt.Nodes.Count - 1).Tag.ToString, True, True)
            So = Wb.Sheets.Item(1)

            ' If the target or its first sheet could not be obtained, calculation is reset and the
            ' instance is closed. _ExcelXML.KillExcelInstanceById is then called on it, and the
            ' message shows the Excel version and the file name.
            If VB.IsNothing(Wb) Or VB.IsNothing(So) Then
                Info.Text = ""
                Info.Refresh()
                So = Nothing
                EXCEL.DisplayAlerts = False
                EXCEL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                Wb.Saved = True
                Wb.Close()
                Wb = Nothing
                EXCEL.Quit()
                _ExcelXML.KillExcelInstanceById(EXCEL)
                EXCEL = Nothing
                Me.Enabled = True
                Dim FileName As String = System.IO.Path.GetFileName(SpaltenAkt.Nodes(SpaltenAkt.Nodes.Count - 1).Tag.ToString)
                MsgBox(SprachInfo(466) & vbCrLf & SprachInfo(467) & ":  " & vbTab & ExcelVer & vbCrLf & SprachInfo(468) & ":  " & vbTab & FileName & vbCrLf, MsgBoxStyle.Information, App_Title)
                Exit Sub
            End If

            ' A first sheet named as a cover sheet (in either language, ignoring case and spaces)
            ' moves the insertion point behind it.
            If So.Name.Trim.ToLower = "Deckblatt".ToLower OrElse So.Name.Trim.ToLower = "CoverSheet".ToLower Then Sheet_LastInsert = 2
            ' Schleife über alle ausgewählten Excel-Mappen
            For s = SpaltenAkt.Nodes.Count - 2 To 0 Step -1
                Info.Text = SprachInfo(465, "", SpaltenAkt.Nodes(s).Text, "", "", "", "", "") & " ..."
                Info.Refresh()

                ' Each source workbook is opened read-only and closed without saving, so the
                ' source files are left unchanged.
                yy = EXCEL.Workbooks.Open(SpaltenAkt.Nodes(s).Tag.ToString, True, True)
                If Not VB.IsNothing(yy) Then
                    ' e2 counts the sheets handled so far and is shown with the sheet total as
                    ' progress in Info.
                    e2 = 0
                    For i = yy.Sheets.Count To 1 Step -1
                        e2 = e2 + 1
                        Info.Text = SprachInfo(469, "", SpaltenAkt.Nodes(s).Text, e2.ToString, yy.Sheets.Count.ToString, "", "", "") & " ..."
                        Info.Refresh()
                        xx = yy.Sheets(i)
                        ' Hidden and very hidden sheets are skipped; only visible sheets are
                        ' copied.
                        If xx.Visible <> Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible Then
                        Else
                            If InStr(1, def_Del, ":" & xx.Name & ":", CompareMethod.Text) = 0 Then
                                xx.Copy(Before:=Wb.Sheets(Sheet_LastInsert))
                            End If
                        End If
                        xx = Nothing
                    Next
                    ' Marking the workbook as saved and closing with False discards anything the
                    ' copying changed in the source.
                    yy.Saved = True
                    yy.Close(False)
                    yy = Nothing
                End If
            Next

            Info.Text = ""
            Info.Refresh()

            ' With a cover sheet present, that sheet is activated so the result opens on it.
            If Sheet_LastInsert = 2 Then So.Activate()
            ' Alerts and automatic calculation come back before Excel is shown. The instance stays
            ' open for the user, and only the references to it are released here.
            EXCEL.DisplayAlerts = True 'Die Excel-Warnungen einschalten
            EXCEL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
            EXCEL.Visible = True
            So = Nothing
            Wb = Nothing
            EXCEL = Nothing

            ' Leaves merge mode the same way the Close button does.
            SpaltenAkt_HG.Visible = False
            But_ExcelGo.Visible = False
            But_Attribute.Visible = True
            SpaltenAkt.Nodes.Clear()
            Me.Enabled = True
        End If

    End Sub


#End Region

#Region "Excel merge Drag and Drop Actvebene"
    ''' <summary>
    ''' Dropping is handed to TreeDrag.TreeDragDrop. The node order it leaves decides which workbook
    ''' is the merge target (the last node) and the order in which the sheets appear.
    ''' </summary>
    Private Sub SpaltenAkt_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles SpaltenAkt.DragDrop
        On Error Resume Next

        TreeDrag.TreeDragDrop(SpaltenAkt, e)

    End Sub

    Private Sub SpaltenAkt_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles SpaltenAkt.DragEnter
        On Error Resume Next

        ' Every drag entering the tree is offered as a move, whatever its data.
        e.Effect = DragDropEffects.Move

    End Sub

    Private Sub SpaltenAkt_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles SpaltenAkt.DragOver
        On Error Resume Next

        TreeDrag.TreeDragOver(SpaltenAkt, e)

    End Sub
    Private Sub SpaltenAkt_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles SpaltenAkt.ItemDrag
        On Error Resume Next

        ' Dragging a node starts a move operation that carries the node itself as the data.
        Me.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

#End Region

#Region "Attributliste anzeigen"
    '************************************************************************************************
    '*** Button Attributliste öffnen *****************************************************************
    '************************************************************************************************
    Private Sub But_Attribute_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_Attribute.MouseDown
        On Error Resume Next

        Vorlagen.Focus()

        ' The old file is deleted first, so the existence check after the call only finds a file
        ' written by this call.
        If File.Exists(Folder_Temp & "\" & "Attributes.xml") Then File.Delete(Folder_Temp & "\" & "Attributes.xml")
        ' Position 0 is left empty and the eight address values and the logo path follow in field
        ' order, so the order of this array has to match what GetAllplanComPrjAttrib expects.
        Dim akt_Prj_Attributes() As String = {"", Address1.Text, Address2.Text, Street.Text, ZIP.Text, Phone.Text, Fax.Text, Internet.Text, Email.Text, Logo.Text}
        Modul_AllplanCom.GetAllplanComPrjAttrib(Folder_Temp & "\" & "Attributes.xml", akt_Prj_Attributes, Nothing)
        If File.Exists(Folder_Temp & "\" & "Attributes.xml") Then
            Dim File_Info As New ProcessStartInfo
            Dim File_Write As Process
            File_Info.FileName = Folder_Temp & "\" & "Attributes.xml"
            File_Info.Arguments = ""
            File_Info.UseShellExecute = True
            File_Info.WindowStyle = ProcessWindowStyle.Normal
            ' The XML file is opened through the shell with whatever program is associated with
            ' it.
            File_Write = Process.Start(File_Info)
        End If

    End Sub
#End Region

#Region "AdressAngaben Ereignisse"
    '************************************************************************************************
    '*** Adressangaben eintragen und speichern ******************************************************
    '************************************************************************************************
    Private Sub ADR_TextChanged(sender As System.Object, e As System.EventArgs) Handles Address1.TextChanged, Address2.TextChanged, Street.TextChanged, ZIP.TextChanged, Phone.TextChanged, Fax.TextChanged, Internet.TextChanged, Email.TextChanged

        On Error Resume Next
        ' Skips the write while Initialize is filling the fields.
        If einlesen = True Then Exit Sub

        ' The sender is one of the eight address text boxes, and its control name is used as the
        ' key. Renaming a text box therefore changes the key it is stored under.
        Dim T As System.Windows.Forms.TextBox = TryCast(sender, System.Windows.Forms.TextBox)
        Ini_DEFINITION.WertSchreiben("Address", T.Name, T.Text)

    End Sub
    '************************************************************************************************
    '*** Adressangaben eintragen und speichern *******************************************************
    '************************************************************************************************
    Private Sub Logo_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Logo.MouseClick

        On Error Resume Next

        OpenFileDialog1.Title = SprachInfo(470)
        OpenFileDialog1.Filter = SprachInfo(471) & " (*.png)|*.png"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Logo.Text = OpenFileDialog1.FileName
            ' The logo is stored here directly, because the Logo box is not among the fields
            ' handled by ADR_TextChanged.
            Ini_DEFINITION.WertSchreiben("Address", "Logo", OpenFileDialog1.FileName)
        End If

    End Sub
#End Region

#Region "Änderung Vorlagenordner"
    '************************************************************************************************
    '*** Änderung Vorlagenordner *********************************************************************
    '************************************************************************************************
    Private Sub VorlagenPfad_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles VorlagenPfad.SelectedIndexChanged
        On Error Resume Next

        ' The chosen folder is remembered only in free mode. This also runs when Initialize
        ' selects a folder.
        If xFolder = "" Then Ini_USER.WertSchreiben("Settings", "TemplatePath", VorlagenPfad.Text)

        Vorlagen.Items.Clear()
        ' The first entry is a special item: double-clicking it lets the user pick any workbook
        ' instead of a template.
        If xFolder = "" Then Vorlagen.Items.Add(SprachInfo(472))

        If Directory.Exists(LGservPfad & "\" & VorlagenPfad.Text) = True Then

            Dim di As New IO.DirectoryInfo(LGservPfad & "\" & VorlagenPfad.Text)
            Dim diArr As IO.FileInfo() = di.GetFiles()
            Dim dri As IO.FileInfo
            For Each dri In diArr
                Dim File_Name As String = ""
                ' Only .xlt, .xltm and .xltx files are listed, with the extension and its dot
                ' removed; for example "Plan.xltx" becomes "Plan". Any other file leaves File_Name
                ' empty and is skipped.
                If LCase(VB.Right(dri.Name, 3)) = LCase("xlt") Then
                    File_Name = VB.Left(dri.Name, Len(dri.Name) - 4)
                ElseIf LCase(VB.Right(dri.Name, 4)) = LCase("xltm") Then
                    File_Name = VB.Left(dri.Name, Len(dri.Name) - 5)
                ElseIf LCase(VB.Right(dri.Name, 4)) = LCase("xltx") Then
                    File_Name = VB.Left(dri.Name, Len(dri.Name) - 5)
                End If
                If File_Name = "" Then Continue For
                ' Names are compared without regard to case, so "Plan.xlt" and "Plan.xltx" appear
                ' only once. getName then picks .xltm first, then .xltx, then .xlt.
                For i As Integer = 0 To Vorlagen.Items.Count - 1
                    If Vorlagen.Items.Item(i).ToString.ToLower = File_Name.ToLower Then
                        File_Name = ""
                        Exit For
                    End If
                Next
                If File_Name = "" Then Continue For
                Vorlagen.Items.Add(File_Name)
            Next
            Vorlagen.Focus()

        End If

    End Sub


#End Region

#Region "Vorlagenlistbox "
    '************************************************************************************************
    '*** Vorlagenlistbox DoppelClick *********************************************************
    '************************************************************************************************
    Private Sub Vorlagen_DoubleClick(sender As Object, e As System.EventArgs) Handles Vorlagen.DoubleClick

        On Error Resume Next
        ' The special first entry asks for a workbook and remembers its folder. Cancelling leaves
        ' TempString unchanged, but the form still closes.
        If xFolder = "" AndAlso Vorlagen.Text = SprachInfo(472) Then
            Vorlagen.Focus()
            If Directory.Exists(Ini_USER.WertLesen("Settings", "ExcelUpdatePath", "", 1024)) = True Then OpenFileDialog1.InitialDirectory = Ini_USER.WertLesen("Settings", "ExcelUpdatePath", "", 1024)
            OpenFileDialog1.Title = SprachInfo(473)
            OpenFileDialog1.Filter = SprachInfo(143) & " (*.xls,*.xlsx,*.xlsb,*.xlsm)|*.xls;*.xlsx;*.xlsb;*.xlsm"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Ini_USER.WertSchreiben("Settings", "ExcelUpdatePath", System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName))
                TempString = OpenFileDialog1.FileName
            End If
        Else
            ' getName returns an empty string when none of the three template files exists, so
            ' TempString becomes empty.
            TempString = getName()
        End If

        Me.Close()
    End Sub
    '************************************************************************************************
    '*** Vorlagenlistbox MouseDown-rechte Maustaste **************************************************
    '************************************************************************************************
    Private Sub Vorlagen_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Vorlagen.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim lst As ListBox
            Dim name As String
            Dim task As String
            lst = CType(sender, ListBox)
            ' A right click first selects the item under the cursor. A click below the last item
            ' gives -1 and does nothing.
            lst.SelectedIndex = lst.IndexFromPoint(e.X, e.Y)
            If lst.SelectedIndex < 0 Then Exit Sub
            name = getName()
            If Not name = "" Then
                task = "open"
                ShellExecute(0, task, name, "", name, SW_SHOWNORMAL)
            End If
        End If
    End Sub

    Private Function getName() As String
        getName = ""
        On Error Resume Next
        ' The path is built from LGservPfad, the selected folder and the template name. The
        ' extension is tried in the order .xltm, .xltx, .xlt and the first existing file wins; if
        ' none exists the result is empty.
        If File.Exists(LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xltm") Then
            getName = LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xltm"
        ElseIf File.Exists(LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xltx") Then
            getName = LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xltx"
        ElseIf File.Exists(LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xlt") Then
            getName = LGservPfad & "\" & VorlagenPfad.Text & "\" & Vorlagen.Text & ".xlt"
        End If
    End Function
#End Region

#Region "Vorlagen/ Pfad Titel "
    '************************************************************************************************
    '**** Vorlagen / Pfad Titel Linke Masutaste ****************************************************************
    '************************************************************************************************
    Private Sub a100_Click(sender As Object, e As System.EventArgs) Handles aLB100.Click
        On Error Resume Next
        ' Clicking the template section header opens a folder in the shell: LGservPfad itself when
        ' no folder is selected, otherwise the selected subfolder, and only if it exists.
        If VorlagenPfad.Text.Trim = "" Then
            If Directory.Exists(LGservPfad) Then ShellExecute(0, "open", LGservPfad, "", LGservPfad, SW_SHOWNORMAL)
        Else
            If Directory.Exists(LGservPfad & "\" & VorlagenPfad.Text) Then ShellExecute(0, "open", LGservPfad & "\" & VorlagenPfad.Text, "", LGservPfad & "\" & VorlagenPfad.Text, SW_SHOWNORMAL)
        End If

    End Sub


#End Region

#Region "Vorlagenlistbox Einfachclick"
    Private Sub Vorlagen_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Vorlagen.SelectedIndexChanged
    End Sub
#End Region

End Class
