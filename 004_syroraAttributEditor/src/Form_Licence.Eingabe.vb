Imports System.IO
Imports System.Management
Imports System.IO.Compression

Partial Public Class Form_Licence
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves focus to the header label as soon as the form loads, so no input field starts out
    ''' holding the caret.
    ''' </summary>
    Private Sub Form_Licence_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HeaderLabel.Focus()
    End Sub

    ''' <summary>
    ''' Starts a drag of the borderless form by the header label. The form's location and the screen
    ''' point of the press go into the class fields nStartPos and nDragPos, which
    ''' HeaderLabel_MouseMove reads on every move.
    ''' </summary>
    Private Sub HeaderLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub HeaderLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim nCurrent = Me.PointToScreen(New Point(e.X, e.Y))
            ' The new location is the start location plus how far the mouse has moved in screen
            ' coordinates. Screen coordinates are used because the label's own coordinates move
            ' along with the form. Example: form at (100,50), pressed at (300,60), mouse now at
            ' (320,75) gives (120,65).
            Me.Location = New Point(nStartPos.X + nCurrent.X - nDragPos.X, nStartPos.Y + nCurrent.Y - nDragPos.Y)
            ' The form stays semi-transparent while it is dragged; HeaderLabel_MouseUp sets it
            ' back to full opacity.
            Me.Opacity = 0.7
        End If
    End Sub

    Private Sub HeaderLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next
        Me.Opacity = 1.0
    End Sub

    ''' <summary>
    ''' Closes the form on the mouse press itself rather than waiting for a click.
    ''' </summary>
    Private Sub But_Close_MouseDown(sender As Object, e As MouseEventArgs) Handles But_Close.MouseDown
        On Error Resume Next
        Me.Close()
    End Sub

    Private Sub But_Save_MouseDown(sender As Object, e As MouseEventArgs) Handles But_Save.MouseDown
        On Error Resume Next
        ' How the licence is stored depends on App_Type. The syrora branch stores nothing and
        ' leaves the form open. AllplanAT writes the trimmed FC text to attrib.all, under section
        ' App_Version_LizenzPRG and key LicenceString. AllplanDEU writes fLB2 to Licence.ini,
        ' under section Machine with the computer name as key. Both licence branches set
        ' TempString to "checkLic" before closing.
        If App_Type = App_TypeName.syrora Then
        ElseIf App_Type = App_TypeName.AllplanAT Then
            INIunicodeDirect.DirectWrite(Allpl_PathNet & "\std\attrib.all", App_Version & "_" & LizenzPRG, "LicenceString", FC.Text.Trim)
            TempString = "checkLic"
            Me.Close()

        ElseIf App_Type = App_TypeName.AllplanDEU Then
            INIansiDirect.DirectWrite(Folder_Setting & "\Licence.ini", "Machine", Computer_Name, fLB2.Text.Trim)
            TempString = "checkLic"
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' A right-click packs a support export into Folder_Temp\export.zip; any other button opens the
    ''' application folder. Only the right-click path switches to On Error GoTo ExportError, so only
    ''' failures there produce a message.
    ''' </summary>
    Private Sub But_PfadPRG_MouseDown(sender As Object, e As MouseEventArgs) Handles But_PfadPRG.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        If e.Button = Windows.Forms.MouseButtons.Right Then
            On Error GoTo ExportError
            Dim xdata As String = ""
            Dim myReg As New INIRegistry

            ' Files left by an earlier export are removed first, because
            ' ZipFile.CreateFromDirectory and ZipFile.Open in Create mode both fail when their
            ' target exists. If a file is still there after the delete, the export stops without a
            ' message.
            If File.Exists(Folder_Temp & "\export.zip") Then
                File.Delete(Folder_Temp & "\export.zip")
                If File.Exists(Folder_Temp & "\export.zip") Then Exit Sub
            End If

            If File.Exists(Folder_Temp & "\xml_etc.zip") Then
                File.Delete(Folder_Temp & "\xml_etc.zip")
                If File.Exists(Folder_Temp & "\xml_etc.zip") Then Exit Sub
            End If

            If File.Exists(Folder_Temp & "\xml_std.zip") Then
                File.Delete(Folder_Temp & "\xml_std.zip")
                If File.Exists(Folder_Temp & "\xml_std.zip") Then Exit Sub
            End If

            If File.Exists(Folder_Temp & "\xml_prj.zip") Then
                File.Delete(Folder_Temp & "\xml_prj.zip")
                If File.Exists(Folder_Temp & "\xml_prj.zip") Then Exit Sub
            End If

            If File.Exists(Folder_Temp & "\export.inf") Then
                File.Delete(Folder_Temp & "\export.inf")
                If File.Exists(Folder_Temp & "\export.inf") Then Exit Sub
            End If

            ' Each of the seven Allplan path settings (indices 0 to 6) is written with the digit 1
            ' shown as STD and 2 as PRJ; a value of "2" becomes "PRJ". The replacement texts
            ' contain no digits, so the order of the two Replace calls makes no difference.
            xdata &= vbNewLine & "STIFT=" & Allpl_PathSettings(0).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "FONTS=" & Allpl_PathSettings(1).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "MUSTER=" & Allpl_PathSettings(2).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "LISTEN=" & Allpl_PathSettings(3).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "LAYER=" & Allpl_PathSettings(4).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "ASW=" & Allpl_PathSettings(5).ToString.Replace("2", "PRJ").Replace("1", "STD")
            xdata &= vbNewLine & "ATTR=" & Allpl_PathSettings(6).ToString.Replace("2", "PRJ").Replace("1", "STD")

            ' The Allplan folders, user, admin, workgroup and server come from section AllplanInfo
            ' of Ini_USER. An empty value is written as an empty entry rather than left out.
            xdata &= vbNewLine & "Prg=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Program", "", 1024)
            xdata &= vbNewLine & "PrgData=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_ProgramData", "", 1024)
            xdata &= vbNewLine & "Net=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Net", "", 1024)
            xdata &= vbNewLine & "Data=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Data", "", 1024)
            xdata &= vbNewLine & "Prj=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_PrjDat", "", 1024)
            xdata &= vbNewLine & "Usr=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_NameUser", "", 1024) & " (" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_User", "", 1024) & ")"
            xdata &= vbNewLine & "Admin=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Admin", "", 1024)
            xdata &= vbNewLine & "Workgroup=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Workgroup", "", 1024)
            xdata &= vbNewLine & "Server=" & Ini_USER.WertLesen("AllplanInfo", "Allplan_NameMachine", "", 1024)
            ' Report_10 is read from the current user's registry under the Allplan settings of
            ' App_Version. The same value is read again later and used as a file path.
            xdata &= vbNewLine & "Report=" & myReg.QueryValue(INIRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, "SOFTWARE\Nemetschek\Allplan\" & App_Version & ".0\Settings\Reports", "Report_10", "").Trim

            ' export.inf has to exist before the zip is built, because it is added to export.zip
            ' below and deleted only after that.
            txt_WriteAll(Folder_Temp & "\export.inf", xdata, False, True)

            'xml_etc.zip
            xdata = Allpl_PathProgramData & "\etc\XML"
            ' Each XML folder is zipped on its own, with includeBaseDirectory False, so the
            ' entries are the folder's contents. A folder that does not exist gets no zip, and
            ' that zip is then skipped when export.zip is filled.
            If Directory.Exists(xdata) Then ZipFile.CreateFromDirectory(xdata, Folder_Temp & "\xml_etc.zip", CompressionLevel.Fastest, False)
            'xml_std.zip
            xdata = Allpl_PathNet & "\std\XML"
            If Directory.Exists(xdata) Then ZipFile.CreateFromDirectory(xdata, Folder_Temp & "\xml_std.zip", CompressionLevel.Fastest, False)
            'xml_prj.zip
            xdata = Allpl_PathPrj & "\XML"
            If Directory.Exists(xdata) Then ZipFile.CreateFromDirectory(xdata, Folder_Temp & "\xml_prj.zip", CompressionLevel.Fastest, False)

            ' export.zip gets every piece that exists, each under its bare file name: xml.txt,
            ' export.inf, the report file, and the three folder zips as nested archives. The Using
            ' block closes the archive before the files are checked and deleted.
            Using zip As ZipArchive = ZipFile.Open(Folder_Temp & "\export.zip", ZipArchiveMode.Create)
                xdata = Folder_Temp & "\xml.txt"
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)
                xdata = Folder_Temp & "\export.inf"
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)

                ' Here the Report_10 value is treated as a file path. It is added only when that
                ' file exists, so an empty or unset value adds nothing.
                xdata = myReg.QueryValue(INIRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, "SOFTWARE\Nemetschek\Allplan\" & App_Version & ".0\Settings\Reports", "Report_10", "").Trim
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)

                xdata = Folder_Temp & "\xml_etc.zip"
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)
                xdata = Folder_Temp & "\xml_std.zip"
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)
                xdata = Folder_Temp & "\xml_prj.zip"
                If File.Exists(xdata) Then zip.CreateEntryFromFile(xdata, Path.GetFileName(xdata), CompressionLevel.Fastest)
            End Using
            ' export.zip is written: clearing up and showing it stay best-effort.
            On Error Resume Next

            ' Once export.zip exists, the intermediate zips and export.inf are removed. Explorer
            ' is then opened with the zip selected, and a message asks the user to send it.
            If File.Exists(Folder_Temp & "\export.zip") Then
                If File.Exists(Folder_Temp & "\xml_etc.zip") Then File.Delete(Folder_Temp & "\xml_etc.zip")
                If File.Exists(Folder_Temp & "\xml_std.zip") Then File.Delete(Folder_Temp & "\xml_std.zip")
                If File.Exists(Folder_Temp & "\xml_prj.zip") Then File.Delete(Folder_Temp & "\xml_prj.zip")
                If File.Exists(Folder_Temp & "\export.inf") Then File.Delete(Folder_Temp & "\export.inf")

                ' The "/select," argument with the quoted path opens the folder with export.zip
                ' highlighted.
                Process.Start("explorer.exe", "/select,""" & Folder_Temp & "\export.zip" & """")
                MsgBox("Please send file 'export.zip' to support@vendor.example", MsgBoxStyle.Information + MsgBoxStyle.SystemModal, App_Title)
            End If
        Else
            ' Handing a folder path to Process.Start opens it in the shell.
            Process.Start(Folder_Application)
        End If

        ' Keeps the normal path from running into the error handler below.
        Exit Sub
ExportError:
        ' Reached only by errors raised between On Error GoTo ExportError and the switch back to
        ' Resume Next. It shows SprachInfo(345) followed by Err.Description.
        MsgBox(SprachInfo(345) & vbCrLf & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, App_Title)
    End Sub

    ''' <summary>
    ''' A middle click opens the folder of Allpl_ExportFile, and a right click opens Explorer with
    ''' that file selected. If the file is missing, or any other button is used, Folder_Data is
    ''' opened instead.
    ''' </summary>
    Private Sub But_PfadDATA_MouseDown(sender As Object, e As MouseEventArgs) Handles But_PfadDATA.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            If File.Exists(Allpl_ExportFile) Then
                Process.Start(Directory.GetParent(Allpl_ExportFile).FullName)
                Exit Sub
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If File.Exists(Allpl_ExportFile) Then
                Process.Start("explorer.exe", "/select,""" & Allpl_ExportFile & """")
                Exit Sub
            End If
        End If

        Process.Start(Folder_Data)

    End Sub

    ''' <summary>
    ''' Opens the fixed web address in the default browser.
    ''' </summary>
    Private Sub Version_MouseDown(sender As Object, e As MouseEventArgs) Handles Version.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start("http://www.vendor.example")
    End Sub

    ''' <summary>
    ''' Appends a subject of App_Title and App_Version to the address held in the label's Tag, then
    ''' hands the result to the shell.
    ''' </summary>
    Private Sub all_Email_MouseDown(sender As Object, e As MouseEventArgs) Handles all_Email.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start(all_Email.Tag.ToString & "?subject=" & App_Title & " " & App_Version)
    End Sub

    ''' <summary>
    ''' The underline on entry and the regular style on leave give the label the look of a link.
    ''' </summary>
    Private Sub all_Email_MouseEnter(sender As Object, e As EventArgs) Handles all_Email.MouseEnter
        On Error Resume Next
        all_Email.Font = New Drawing.Font(all_Email.Font, Drawing.FontStyle.Underline)
    End Sub
    Private Sub all_Email_MouseLeave(sender As Object, e As EventArgs) Handles all_Email.MouseLeave
        On Error Resume Next
        all_Email.Font = New Drawing.Font(all_Email.Font, Drawing.FontStyle.Regular)
    End Sub

    Private Sub all_HTML_MouseDown(sender As Object, e As MouseEventArgs) Handles all_HTML.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start(all_HTML.Tag.ToString)
    End Sub
    Private Sub all_HTML_MouseEnter(sender As Object, e As EventArgs) Handles all_HTML.MouseEnter
        On Error Resume Next
        all_HTML.Font = New Drawing.Font(all_HTML.Font, Drawing.FontStyle.Underline)
    End Sub
    Private Sub all_HTML_MouseLeave(sender As Object, e As EventArgs) Handles all_HTML.MouseLeave
        On Error Resume Next
        all_HTML.Font = New Drawing.Font(all_HTML.Font, Drawing.FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Save starts disabled on every change. When einlesen is set, LicAT rates the text: a positive
    ''' result becomes Licence and enables Save, zero sets NOlic, and a negative result leaves
    ''' Licence unchanged. The licAT_ values it leaves behind then fill the detail labels.
    ''' </summary>
    Private Sub FC_TextChanged(sender As Object, e As EventArgs) Handles FC.TextChanged
        On Error Resume Next

        But_Save.Enabled = False
        But_Save.BackgroundImage = My.Resources.Res_Images.savePAS

        If einlesen Then
            Dim nLic As Integer = LicAT(FC.Text, True)
            If nLic > 0 Then
                Licence = CType(nLic, LicType_Basic)
                But_Save.Enabled = True
                But_Save.BackgroundImage = My.Resources.Res_Images.saveACT
            ElseIf nLic = 0 Then
                Licence = LicType_Basic.NOlic
            End If

            at_Date2.Text = licAT_Date
            at_Knr2.Text = licAT_KNR
            at_Kname2.Text = licAT_KNAME
            at_DBM.Text = licAT_DBM
            at_CAL.Text = licAT_CAL

            LicenceAVA = LicType_AVA.NOlic
            ' The CAL text decides the AVA licence: SERVER in any case gives GAEBserver, an empty
            ' text or "---" keeps NOlic, and any other text gives GAEBlocal.
            If licAT_CAL.ToLower = "SERVER".ToLower Then
                LicenceAVA = LicType_AVA.GAEBserver
            ElseIf licAT_CAL.Trim = "" Then
            ElseIf licAT_CAL.Trim = "---" Then
            Else
                LicenceAVA = LicType_AVA.GAEBlocal
            End If

            LicEdit = True
        End If

        ' This colouring runs even when einlesen is off. The field turns green with Tag "TRUE"
        ' when Licence is above zero, otherwise red with "FALSE". The CAL field below is treated
        ' the same way for both GAEB licences.
        at_DBM.Text = licAT_DBM
        If Licence > 0 Then
            at_DBM.BackColor = Color.FromArgb(235, 255, 235)
            at_DBM.Tag = "TRUE"
        Else
            at_DBM.BackColor = Color.FromArgb(255, 235, 235)
            at_DBM.Tag = "FALSE"
        End If

        at_CAL.Text = licAT_CAL
        If LicenceAVA = LicType_AVA.GAEBserver OrElse LicenceAVA = LicType_AVA.GAEBlocal Then
            at_CAL.BackColor = Color.FromArgb(235, 255, 235)
            at_CAL.Tag = "TRUE"
        Else
            at_CAL.BackColor = Color.FromArgb(255, 235, 235)
            at_CAL.Tag = "FALSE"
        End If

    End Sub

    ''' <summary>
    ''' Checks the Austrian input in three steps: the customer number, then the licence text, and
    ''' only when the number passes, the dates decoded from that text. The only result written is
    ''' LicDate.
    ''' </summary>
    Private Sub CheckInput_AT()
        Dim binput_KNR As Boolean = False
        Dim binput_Text As Boolean = False

        'input KNR recht und Eingabe korrekt 
        Try
            ' The number must match allplanAT_KNR, ignoring case, and have one of two forms. The
            ' first is "AA-ddd-ddd" with exactly 10 characters, such as "AA-123-456":
            ' Mid(4,3)="123" and Mid(8,3)="456" must be numeric. The second is "C" followed by a
            ' number.
            If allplanAT_KNR.Trim.ToLower = at_Knr2.Text.Trim.ToLower Then
                If Strings.Left(at_Knr2.Text, 2) = "AA" Then
                    If at_Knr2.Text.Length = 10 Then
                        If Mid(at_Knr2.Text, 3, 1) = "-" Then
                            If Mid(at_Knr2.Text, 7, 1) = "-" Then
                                If IsNumeric(Mid(at_Knr2.Text, 4, 3)) Then
                                    If IsNumeric(Mid(at_Knr2.Text, 8, 3)) Then
                                        binput_KNR = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf Strings.Left(at_Knr2.Text, 1) = "C" Then
                    If IsNumeric(Strings.Right(at_Knr2.Text, at_Knr2.Text.Length - 1)) Then
                        binput_KNR = True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            ' This check runs after the format check and sets the flag for any number of three or
            ' more characters, whatever the format check decided.
            If at_Knr2.Text.Trim.Length >= 3 Then
                binput_KNR = True
            End If
        Catch ex As Exception
        End Try

        Try
            If binput_KNR Then
                If binput_KNR Then
                    ' Line breaks, blanks and Chr(129) are stripped from the licence text before
                    ' LicCrypt decodes it, with "AttributEditor" plus at_Knr1 as key. The result
                    ' must split on Chr(0) into exactly four parts.
                    Dim nString As String = FC.Text.Trim
                    nString = Replace(nString, vbCrLf, "", 1, -1, CompareMethod.Text)
                    nString = Replace(nString, vbLf & vbCr, "", 1, -1, CompareMethod.Text)
                    nString = Replace(nString, vbLf, "", 1, -1, CompareMethod.Text)
                    nString = Replace(nString, vbCr, "", 1, -1, CompareMethod.Text)
                    nString = Replace(nString, " ", "", 1, -1, CompareMethod.Text)
                    nString = Replace(nString, Chr(129), "", 1, -1, CompareMethod.Text)
                    nString = LicCrypt(nString, "AttributEditor" & at_Knr1.Text.Trim, False)
                    If nString.Trim <> "" Then
                        Dim strarr() As String = Split(nString, Chr(0), -1, CompareMethod.Text)
                        If strarr.Length = 4 Then
                            '20181121 / 20081121 / 221123135349 / 61737-00000
                            If strarr(0).ToString.Length = 8 AndAlso IsNumeric(strarr(0)) Then '20081121 >
                                If strarr(1).ToString.Length = 8 AndAlso IsNumeric(strarr(1)) Then '20081121 <

                                    ' Parts 0 and 1 are read as yyyyMMdd, so "20181121" gives 21
                                    ' Nov 2018. LicDate is set only when today lies between the
                                    ' two dates. A date that cannot exist, such as month 13,
                                    ' throws and is swallowed, and LicDate stays as it was.
                                    Dim nDateStart As Date = New Date(CInt(Mid(strarr(0).ToString, 1, 4)), CInt(Mid(strarr(0).ToString, 5, 2)), CInt(Mid(strarr(0).ToString, 7, 2)))
                                    Dim nDateEnde As Date = New Date(CInt(Mid(strarr(1).ToString, 1, 4)), CInt(Mid(strarr(1).ToString, 5, 2)), CInt(Mid(strarr(1).ToString, 7, 2)))
                                    If nDateStart <= Now AndAlso nDateEnde >= Now Then
                                        If nDateEnde >= nDateStart Then
                                            LicDate = strarr(0).Trim
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Try
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' XORs each character code with the key, cycling through the key's characters. With nMode
    ''' True, each result becomes two hex digits: "AA" with key "B" gives 65 Xor 66 = 3, so "0303".
    ''' With nMode False, the text is read as hex pairs and turned back into characters, so "0303"
    ''' with key "B" gives "AA". The loop then stops after Length\2 pairs.
    ''' </summary>
    Private Function StringCryptSimple(ByVal nString As String, nKey As String, nMode As Boolean) As String
        On Error Resume Next
        Dim ReturnStr As String = ""
        Dim KeyCnt As Integer = 0
        Dim ByteIn1 As Integer = 0
        Dim ByteOut As Integer = 0
        Dim ByteIn2 As Integer = 0
        Dim ByteKey As Integer = 0
        Dim ByteOutStr As String = ""

        For Counting As Integer = 1 To nString.Length
            KeyCnt = KeyCnt + 1
            If KeyCnt > nKey.Length Then KeyCnt = 1
            ByteKey = Asc(Mid(nKey, KeyCnt, 1))

            If nMode Then
                ByteIn1 = Asc(Mid(nString, Counting, 1))
                ByteOut = ByteIn1 Xor ByteKey
                ByteOutStr = Hex(ByteOut)

                If ByteOutStr.Length < 2 Then ByteOutStr = "0" & ByteOutStr
                ReturnStr = ReturnStr & ByteOutStr
            Else
                If Counting > (nString.Length \ 2) Then Exit For
                ByteOut = CByte("&H" & Mid(nString, (Counting * 2) - 1, 2))
                ByteIn2 = ByteOut Xor ByteKey
                ReturnStr = ReturnStr & Chr(ByteIn2)
            End If
        Next

        Return ReturnStr
    End Function

    ''' <summary>
    ''' Same mail link as all_Email, taking the address from AT_Email's Tag.
    ''' </summary>
    Private Sub AT_Email_MouseDown(sender As Object, e As MouseEventArgs) Handles AT_Email.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start(AT_Email.Tag.ToString & "?subject=" & App_Title & " " & App_Version)
    End Sub

    Private Sub AT_Email_MouseEnter(sender As Object, e As EventArgs) Handles AT_Email.MouseEnter
        On Error Resume Next
        AT_Email.Font = New Drawing.Font(AT_Email.Font, Drawing.FontStyle.Underline)
    End Sub

    Private Sub AT_Email_MouseLeave(sender As Object, e As EventArgs) Handles AT_Email.MouseLeave
        On Error Resume Next
        AT_Email.Font = New Drawing.Font(AT_Email.Font, Drawing.FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Opens the address stored in AT_HTML's Tag; the hover handlers below underline it like a
    ''' link.
    ''' </summary>
    Private Sub AT_HTML_MouseDown(sender As Object, e As MouseEventArgs) Handles AT_HTML.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start(AT_HTML.Tag.ToString)
    End Sub

    Private Sub AT_HTML_MouseEnter(sender As Object, e As EventArgs) Handles AT_HTML.MouseEnter
        On Error Resume Next
        AT_HTML.Font = New Drawing.Font(AT_HTML.Font, Drawing.FontStyle.Underline)
    End Sub

    Private Sub AT_HTML_MouseLeave(sender As Object, e As EventArgs) Handles AT_HTML.MouseLeave
        On Error Resume Next
        AT_HTML.Font = New Drawing.Font(AT_HTML.Font, Drawing.FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' EingabeLizenz counts every change to fLB2. From the 11th change on, the field turns
    ''' read-only and waits 0.25 s for each change beyond ten while still processing messages: the
    ''' 11th change waits 0.25 s, the 20th 2.5 s.
    ''' </summary>
    Private Sub f2_TextChanged(sender As Object, e As EventArgs) Handles fLB2.TextChanged
        Try

            EingabeLizenz += 1
            If EingabeLizenz > 10 Then
                Me.Cursor = Cursors.WaitCursor
                fLB2.Cursor = Cursors.WaitCursor
                fLB2.ReadOnly = True
                Application.DoEvents()
                Dim n = Now
                While Not (Now > n.AddSeconds((0.25 * (EingabeLizenz - 10))))
                    Application.DoEvents()
                End While
                fLB2.ReadOnly = False
                fLB2.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default
                Application.DoEvents()

            End If


            'hier check if allplanSN
            Dim nsumme As Integer = 0
            ' Each character code c of alltolDEU_SN adds c²+(c²+55c)−55, that is 2c²+55c−55. For
            ' c=65 that is 8450+3575−55=11970. If the Integer sum overflows, the exception lands
            ' in the Catch, and Save and the status stay as they were.
            For i As Integer = 1 To alltolDEU_SN.Length
                nsumme = nsumme + Asc(Mid(alltolDEU_SN, i, 1)) * Asc(Mid(alltolDEU_SN, i, 1)) + (Asc(Mid(alltolDEU_SN, i, 1)) * Asc(Mid(alltolDEU_SN, i, 1)) + 55 * Asc(Mid(alltolDEU_SN, i, 1))) - 55
            Next
            ' The entry is accepted when the sum's decimal text equals fLB2 exactly. While
            ' einlesen is set this enables Save; otherwise the field is locked. The status then
            ' shows SprachInfo 504 in green, or 505 in red when the entry does not match.
            If nsumme.ToString = fLB2.Text Then
                If einlesen Then
                    But_Save.Enabled = True
                    But_Save.BackgroundImage = My.Resources.Res_Images.saveACT
                Else
                    fLB2.Enabled = False
                End If
                DEU_Status.Text = SprachInfo(504, "", "", "", "", "", "", "")
                DEU_Status.ForeColor = Color.ForestGreen
            Else
                But_Save.Enabled = False
                But_Save.BackgroundImage = My.Resources.Res_Images.savePAS
                DEU_Status.Text = SprachInfo(505, "", "", "", "", "", "", "")
                DEU_Status.ForeColor = Color.Red
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same mail link as all_Email, taking the address from DEU_Email's Tag.
    ''' </summary>
    Private Sub DEU_Email_MouseDown(sender As Object, e As MouseEventArgs) Handles DEU_Email.MouseDown
        On Error Resume Next
        HeaderLabel.Focus()
        Process.Start(DEU_Email.Tag.ToString & "?subject=" & App_Title & " " & App_Version)
    End Sub

    Private Sub DEU_Email_MouseEnter(sender As Object, e As EventArgs) Handles DEU_Email.MouseEnter
        On Error Resume Next
        DEU_Email.Font = New Drawing.Font(DEU_Email.Font, Drawing.FontStyle.Underline)
    End Sub

End Class
