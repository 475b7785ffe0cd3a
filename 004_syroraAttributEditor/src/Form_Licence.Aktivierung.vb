' Handles the header and licence area of the licence form: hover and click effects on the contact
' labels, copying licence and environment details to the clipboard, toggling the default attribute
' import, and entering licence keys or the list-generator server path. The licence-entry handlers
' first write a timestamp to the target INI file and read it back to prove the file is writable.
' They then ask for the key with an InputBox and store it under a key built from the computer
' name, or under a fixed server key. A successful change sets the shared TempString to "LicChange"
' and closes the form. Most handlers run under On Error Resume Next, so a failing statement is
' skipped rather than raised.
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography


Partial Public Class Form_Licence
    Inherits Form

#Region "LIZENZ > Header"

    '//////////////////////////////////////////
    ' Email
    '//////////////////////////////////////////

    Private Sub DEU_Email_MouseLeave(sender As Object, e As EventArgs) Handles DEU_Email.MouseLeave
        ' Puts a regular-style copy of the current font back when the pointer leaves the label,
        ' undoing any underline set on hover.
        On Error Resume Next
        DEU_Email.Font = New Font(DEU_Email.Font, System.Drawing.FontStyle.Regular)
    End Sub

    '//////////////////////////////////////////
    ' Homepage
    '//////////////////////////////////////////

    Private Sub DEU_HTML_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DEU_HTML.MouseDown
        ' The Tag holds the target passed to Process.Start; if Tag is Nothing, the ToString call
        ' fails and On Error Resume Next skips the statement, so nothing opens.
        On Error Resume Next
        ' Focus moves to the header label before launching, so the clicked label does not keep the
        ' focus.
        HeaderLabel.Focus()
        Process.Start(DEU_HTML.Tag.ToString)
    End Sub

    Private Sub DEU_HTML_MouseEnter(sender As Object, e As EventArgs) Handles DEU_HTML.MouseEnter
        On Error Resume Next
        ' Underline on enter and regular on leave together give the link-like hover effect; each
        ' builds a new Font from the current one with only the style changed.
        DEU_HTML.Font = New Font(DEU_HTML.Font, System.Drawing.FontStyle.Underline)
    End Sub

    Private Sub DEU_HTML_MouseLeave(sender As Object, e As EventArgs) Handles DEU_HTML.MouseLeave
        On Error Resume Next
        DEU_HTML.Font = New Font(DEU_HTML.Font, System.Drawing.FontStyle.Regular)
    End Sub


    '//////////////////////////////////////////
    ' Lebel Change Lizenz
    '//////////////////////////////////////////
    Private Sub aLB3_MouseDown(sender As Object, e As MouseEventArgs) Handles aLB3.MouseDown
        ' Only a right click, and only when Licence is LGlocal, opens the unlock dialog; left
        ' clicks and other licence types do nothing.
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Licence = LicType_Basic.LGlocal Then
                Dim NewReg As New INIRegistry
                Dim NewComp As String = Computer_Name.Trim
                Dim NewReg2 As String = ""
                If NewReg2 = "" Then
                    ' The Windows ProductId is read from HKEY_LOCAL_MACHINE first; the
                    ' XorX_LOCAL_MACHINE root is queried only if that returns an empty value.
                    NewReg2 = NewReg.QueryValue(INIRegistry.ERegistryPossibleRoots.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "").Trim
                End If
                If NewReg2 = "" Then
                    NewReg2 = NewReg.QueryValue(INIRegistry.ERegistryPossibleRoots.XorX_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "").Trim
                End If

                ' Without both a ProductId and a computer name there is nothing to match the
                ' entered code against, so the handler exits silently.
                If NewReg2 = "" OrElse NewComp = "" Then ' Keine Lizenzdaten 
                    Return
                End If

                ' The ProductId and the computer name are put on the clipboard, one per line, so
                ' the user can pass them on to obtain a matching code.
                My.Computer.Clipboard.SetText(NewReg2 & vbCrLf & NewComp)

                ' The prompt shows the same two values; InputBox returns an empty string on
                ' cancel, which the trim check below turns into an early return.
                Dim NewShow As String = InputBox(SprachInfo(506) & vbCrLf &
                                                 SprachInfo(507) & ": " & vbTab & NewReg2 & vbCrLf &
                                                 SprachInfo(508) & ": " & vbTab & NewComp & vbCrLf & vbCrLf &
                                                 SprachInfo(221) & ": " & vbCrLf &
                                                 SprachInfo(509), SprachInfo(510))


                NewShow = NewShow.Trim
                If NewShow = "" Then
                    Return
                End If

                ' StringCryptSimple is applied to the entered text with the lower-cased computer
                ' name as its second argument and False as its third, and the result must equal
                ' the lower-cased ProductId; a mismatch ends the handler without any message.
                Dim LBtxt As String = StringCryptSimple(NewShow, LCase(NewComp), False)
                Dim LBreg As String = LCase(NewReg2)
                If LBtxt = LBreg Then
                    ' The accepted code is stored as typed (trimmed) in csp.ini under a key
                    ' suffixed with the computer name, so each machine keeps its own entry in the
                    ' shared file.
                    INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "LizenzBL-" & Computer_Name, NewShow)
                    MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    ' TempString is set to "LicChange" before closing; every successful licence or
                    ' path change in this region leaves the same marker.
                    TempString = "LicChange"
                    Me.Close()
                End If

            End If
        End If
    End Sub

    '//////////////////////////////////////////
    ' Button clipboard
    '//////////////////////////////////////////

    Private Sub But_Clip_Click(sender As Object, e As EventArgs) Handles But_Clip.Click
        On Error Resume Next
        HeaderLabel.Focus()
        ' Copies the full report built by TooltipForClipboard as Unicode text; if building it
        ' throws, On Error Resume Next skips the whole copy.
        Clipboard.SetText(TooltipForClipboard, TextDataFormat.UnicodeText)
    End Sub


    '//////////////////////////////////////////
    ' Import Default Attributdefinitionen
    '//////////////////////////////////////////

    Private Sub But_AttribDef_Click(sender As Object, e As EventArgs) Handles But_AttribDef.Click
        On Error Resume Next
        HeaderLabel.Focus()
        ' Asks for confirmation first; answering No leaves the setting unchanged.
        Dim MsgReturn As MsgBoxResult = MsgBox(SprachInfo(512) & vbCrLf & SprachInfo(238), MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Question + MsgBoxStyle.YesNo, App_Title)
        If MsgReturn = MsgBoxResult.No Then ' Nein
            Return
        End If

        ' Toggles the flag and keeps three things in step: the STDPRJ value in the definition INI,
        ' the button image and its tooltip. For example, False becomes True, "true" is written,
        ' and the HeadColDEFADD image is shown with text 489.
        If ImportDefaultAttrib = False Then
            ImportDefaultAttrib = True
            Ini_DEFINITION.WertSchreiben("Attributes", "STDPRJ", "true")
            But_AttribDef.BackgroundImage = My.Resources.Res_Images.HeadColDEFADD
            ToolTipInfo.SetToolTip(But_AttribDef, SprachInfo(489))
        Else
            ImportDefaultAttrib = False
            Ini_DEFINITION.WertSchreiben("Attributes", "STDPRJ", "false")
            But_AttribDef.BackgroundImage = My.Resources.Res_Images.HeadColDEF
            ToolTipInfo.SetToolTip(But_AttribDef, SprachInfo(490))
        End If
        ' When Allpl_PathSettings(6) equals 2, End terminates the whole application right after
        ' the new value has been written.
        If Allpl_PathSettings(6) = 2 Then
            End
        End If
    End Sub


    ''' <summary>
    ''' Builds a plain-text report. It starts with a common Allplan block read from the user INI
    ''' plus the Report_10 registry value under the key for App_Version, and a block that depends on
    ''' App_Type follows.
    ''' </summary>
    Private Function TooltipForClipboard() As String
        Dim ToolTipClip As String
        Dim REG As New INIRegistry

        ' Each WertLesen call passes 1024 as its last argument; an empty registry value still
        ' yields a "Report:" line with nothing after it, because the default is "".
        ToolTipClip = "Allplan" & vbCrLf &
                      "=============================================" & vbCrLf &
                      "Prg: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Program", , 1024) & vbCrLf &
                      "PrgData: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_ProgramData", , 1024) & vbCrLf &
                      "Net: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Net", , 1024) & vbCrLf &
                      "Data: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_Data", , 1024) & vbCrLf &
                      "Prj: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_PrjDat", , 1024) & vbCrLf &
                      "Usr: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_NameUser", , 1024) & " (" & Ini_USER.WertLesen("AllplanInfo", "Allplan_Path_User", , 1024) & ")" & vbCrLf &
                      "Admin: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Admin", , 1024) & vbCrLf &
                      "Workgroup: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_Workgroup", , 1024) & vbCrLf &
                      "Server: " & Ini_USER.WertLesen("AllplanInfo", "Allplan_NameMachine", , 1024) & vbCrLf &
                      "Report: " & REG.QueryValue(INIRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, "SOFTWARE\Nemetschek\Allplan\" & App_Version & ".0\Settings\Reports", "Report_10", "").Trim &
                      vbCrLf & vbCrLf

        ' For syrora, the report adds program and data versions, folders, the local and server
        ' licence rows and the list-generator paths. The server serial is shown only when
        ' SN_Serv.Tag is "true"; otherwise text 610 takes its place.
        If App_Type = App_TypeName.syrora Then

            ' The Tag values of AP_AE, AP_GAEB, SERV_AE and SERV_GAEB are turned into text with
            ' ToString. This function has no On Error handling, so a Nothing Tag raises an
            ' exception in the caller.
            ToolTipClip &= HeaderLabel.Text & vbCrLf &
                           "=============================================" & vbCrLf &
                           SprachInfo(513) & ": " & vPRG & vbCrLf &
                           SprachInfo(514) & ": " & vData & vbCrLf &
                           SprachInfo(515) & ": " & Folder_Application & vbCrLf &
                           SprachInfo(516) & ": " & Folder_Data & vbCrLf &
                           SprachInfo(517) & ": " & Ini_DEFINITION.WertLesen("INTERFACE", "Path").Trim & vbCrLf &
                           SprachInfo(518) & ": " & Folder_Setting & vbCrLf &
                           vbCrLf &
                           aLB_AP.Text.ToUpper & vbCrLf &
                           "=============================================" & vbCrLf &
                           aLB1.Text & " " & bLB1.Text & vbCrLf &
                           aLB2.Text & " " & AP_AE.Text & " (" & AP_AE.Tag.ToString & ")" & vbCrLf &
                           GAEBap_L.Text & " " & AP_GAEB.Text & " (" & AP_GAEB.Tag.ToString & ")" & vbCrLf &
                           vbCrLf &
                           aLB_SERV.Text.ToUpper & vbCrLf &
                           "=============================================" & vbCrLf &
                           aLB3.Text & " " & IIf(SN_Serv.Tag.ToString = "true", bLB3.Text, SprachInfo(610)) & vbCrLf &
                           aLB4.Text & " " & SERV_AE.Text & " (" & SERV_AE.Tag.ToString & ")" & vbCrLf &
                           GAEBserv_L.Text & " " & SERV_GAEB.Text & " (" & SERV_GAEB.Tag.ToString & ")" & vbCrLf &
                           vbCrLf &
                           "syrora ListenGenerator" & vbCrLf &
                           "=============================================" & vbCrLf &
                           SprachInfo(493) & ": " & Folder_LG & "|" & INIansiDirect.DirectRead(Folder_Windows & "\syrora.ini", "Listengenerator", "AppPath6", "").TrimEnd("\"c).TrimEnd("\"c) & vbCrLf &
                           SprachInfo(494) & ": " & LGservPfad

        ElseIf App_Type = App_TypeName.AllplanAT Then

            ' For AllplanAT, the report lists the label and value pairs of the cLB and at_
            ' controls, with the Tag values of at_DBM and at_CAL in brackets, and then appends the
            ' wrapped FC text.
            ToolTipClip &= HeaderLabel.Text & vbCrLf &
                           "=============================================" & vbCrLf &
                           SprachInfo(513) & ": " & vPRG & vbCrLf &
                           SprachInfo(514) & ": " & vData & vbCrLf &
                           SprachInfo(515) & ": " & Folder_Application & vbCrLf &
                           SprachInfo(516) & ": " & Folder_Data & vbCrLf &
                           SprachInfo(518) & ": " & Folder_Setting & vbCrLf &
                           vbCrLf &
                           cLB0.Text.ToUpper & vbCrLf &
                           "=============================================" & vbCrLf &
                           cLB1.Text & " " & at_Date1.Text & vbCrLf &
                           cLB2.Text & " " & at_Knr1.Text & vbCrLf &
                           cLB3.Text & " " & at_Kname1.Text & vbCrLf &
                           cLB4.Text & " " & at_WP1.Text & vbCrLf &
                           cLB4a.Text & " " & at_SN1.Text & vbCrLf &
                           vbCrLf &
                           cLB10.Text.ToUpper & vbCrLf &
                           "=============================================" & vbCrLf &
                           at_Date2L.Text & " " & at_Date2.Text & vbCrLf &
                           at_Knr2L.Text & " " & at_Knr2.Text & vbCrLf &
                           at_Kname2L.Text & " " & at_Kname2.Text & vbCrLf &
                           at_DBML.Text & " " & at_DBM.Text & " (" & at_DBM.Tag.ToString & ")" & vbCrLf &
                           at_CalcL.Text & " " & at_CAL.Text & " (" & at_CAL.Tag.ToString & ")" & vbCrLf &
                           vbCrLf &
                           cLB5.Text.ToUpper.Replace(":", "") & vbCrLf &
                           "=============================================" & vbCrLf

            ' Wraps FC.Text by inserting a line break after every 75 characters. For example, 160
            ' characters give lines of 75, 75 and 10, and exactly 150 characters end with a
            ' trailing line break.
            Dim FC_Temp As String = ""
            Dim FC_TempCount As Integer = 0
            For xL = 1 To FC.Text.Length
                FC_Temp &= Mid(FC.Text, xL, 1)
                FC_TempCount += 1
                If FC_TempCount = 75 Then
                    FC_Temp &= vbCrLf
                    FC_TempCount = 0
                End If
            Next

            ToolTipClip &= FC_Temp

        Else

            ' Any other App_Type gets only the header block with versions and folders.
            ToolTipClip &= HeaderLabel.Text & vbCrLf &
                           "=============================================" & vbCrLf &
                           SprachInfo(513) & ": " & vPRG & vbCrLf &
                           SprachInfo(514) & ": " & vData & vbCrLf &
                           SprachInfo(515) & ": " & Folder_Application & vbCrLf &
                           SprachInfo(516) & ": " & Folder_Data & vbCrLf &
                           SprachInfo(518) & ": " & Folder_Setting

        End If

        Return ToolTipClip
    End Function

    '//////////////////////////////////////////
    ' serial number Allplan AT
    '//////////////////////////////////////////

    Private Sub at_SN1_Click(sender As Object, e As EventArgs) Handles at_SN1.Click
        On Error Resume Next
        HeaderLabel.Focus()
        ' Copies only the serial number shown in at_SN1.
        Clipboard.SetText(at_SN1.Text, TextDataFormat.UnicodeText)
    End Sub
    ''' <summary>
    ''' Copies just the licence block of the AllplanAT report; unlike the other handlers here, it
    ''' has no On Error Resume Next, so a clipboard failure is raised.
    ''' </summary>
    Private Sub LicClip_Click(sender As Object, e As EventArgs) Handles LicClip.Click
        Dim ClipAT As String

        ClipAT = cLB0.Text.ToUpper & vbCrLf &
                 "=============================================" & vbCrLf &
                 cLB1.Text & " " & at_Date1.Text & vbCrLf &
                 cLB2.Text & " " & at_Knr1.Text & vbCrLf &
                 cLB3.Text & " " & at_Kname1.Text & vbCrLf &
                 cLB4.Text & " " & at_WP1.Text & vbCrLf &
                 cLB4a.Text & " " & at_SN1.Text & vbCrLf

        Clipboard.SetText(ClipAT, TextDataFormat.UnicodeText)
    End Sub


    '//////////////////////////////////////////
    ' License AP
    '//////////////////////////////////////////
    Private Sub LicAP_AE_Click(sender As Object, e As EventArgs) Handles LicAP_AE.Click
        On Error Resume Next
        ' The timestamp has the form "yyyy-MM-dd - HH:mm:ss", so two clicks within the same second
        ' write the same value.
        Dim strDateTime As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString("HH:mm:ss")

        ' The timestamp is written to the ReadWrite key and read back. Only an exact match counts
        ' as proof that csp.ini is writable; otherwise text 10 is shown with the file path.
        INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "ReadWrite", strDateTime)

        Dim TestRead As String = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "ReadWrite", "")
        If TestRead = strDateTime Then
            ' The prompt shows the local serial label and value; the box title is the AE label
            ' with colons removed.
            Dim STempoutput As String = InputBox(aLB1.Text & vbTab & bLB1.Text & vbCrLf &
                                                vbCrLf &
                                                SprachInfo(221) & ": " & vbCrLf &
                                                SprachInfo(520), aLB2.Text.Replace(":", ""))

            ' Empty or blank input, including Cancel, leaves the stored key untouched and the form
            ' open.
            If STempoutput.Trim <> "" Then
                ' The local AE key is stored per machine under "LizenzV6-" plus the computer name,
                ' trimmed.
                INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "LizenzV6-" & Computer_Name, STempoutput.Trim)
                MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                TempString = "LicChange"
                Me.Close()
            End If
        Else
            MsgBox(SprachInfo(10) & vbCrLf & Folder_LG & "\csp.ini", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as LicAP_AE_Click, but the key is stored under "GAEBV6-" plus the
    ''' computer name and the dialog title comes from the GAEB label.
    ''' </summary>
    Private Sub LicAP_GAEB_Click(sender As Object, e As EventArgs) Handles LicAP_GAEB.Click
        On Error Resume Next
        Dim strDateTime As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString("HH:mm:ss")

        INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "ReadWrite", strDateTime)

        Dim TestRead As String = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "ReadWrite", "")
        If TestRead = strDateTime Then
            Dim STempoutput As String = InputBox(aLB1.Text & vbTab & bLB1.Text & vbCrLf &
                                                vbCrLf &
                                                SprachInfo(221) & ": " & vbCrLf &
                                                SprachInfo(520), GAEBap_L.Text.Replace(":", ""))

            If STempoutput.Trim <> "" Then
                INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "GAEBV6-" & Computer_Name, STempoutput.Trim)
                MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                TempString = "LicChange"
                Me.Close()
            End If
        Else
            MsgBox(SprachInfo(10) & vbCrLf & Folder_LG & "\csp.ini", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
        End If

    End Sub


    '//////////////////////////////////////////
    ' License SERVER
    '//////////////////////////////////////////
    Private Sub LicSERV_AE_Click(sender As Object, e As EventArgs) Handles LicSERV_AE.Click
        ' Follows the same probe-and-prompt flow as the local handlers, but against lizenz.ini in
        ' LGservPfad, section Admin, where the key is a single LizenzV6 entry not tied to any
        ' machine.
        On Error Resume Next
        Dim strDateTime As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString("HH:mm:ss")

        INIansiDirect.DirectWrite(LGservPfad & "\lizenz.ini", "Admin", "ReadWrite", strDateTime)

        Dim TestRead As String = INIansiDirect.DirectRead(LGservPfad & "\lizenz.ini", "Admin", "ReadWrite", "")
        If TestRead = strDateTime Then
            Dim STempoutput As String = InputBox(aLB3.Text & " " & vbTab & bLB3.Text & vbCrLf &
                                                vbCrLf &
                                                SprachInfo(221) & ": " & vbCrLf &
                                                SprachInfo(520), aLB4.Text.Replace(":", ""))

            If STempoutput.Trim <> "" Then
                INIansiDirect.DirectWrite(LGservPfad & "\lizenz.ini", "Admin", "LizenzV6", STempoutput.Trim)
                MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                TempString = "LicChange"
                Me.Close()
            End If
        Else
            MsgBox(SprachInfo(10) & vbCrLf & LGservPfad & "\lizenz.ini", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors LicSERV_AE_Click but stores GAEBV6; the prompt text and title are the same as there,
    ''' so only the target key tells the two apart.
    ''' </summary>
    Private Sub LicSERV_GAEB_Click(sender As Object, e As EventArgs) Handles LicSERV_GAEB.Click
        On Error Resume Next
        Dim strDateTime As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString("HH:mm:ss")

        INIansiDirect.DirectWrite(LGservPfad & "\lizenz.ini", "Admin", "ReadWrite", strDateTime)

        Dim TestRead As String = INIansiDirect.DirectRead(LGservPfad & "\lizenz.ini", "Admin", "ReadWrite", "")
        If TestRead = strDateTime Then
            Dim STempoutput As String = InputBox(aLB3.Text & " " & vbTab & bLB3.Text & vbCrLf &
                                                vbCrLf &
                                                SprachInfo(221) & ": " & vbCrLf &
                                                SprachInfo(520), aLB4.Text.Replace(":", ""))

            If STempoutput.Trim <> "" Then
                INIansiDirect.DirectWrite(LGservPfad & "\lizenz.ini", "Admin", "GAEBV6", STempoutput.Trim)
                MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                TempString = "LicChange"
                Me.Close()
            End If
        Else
            MsgBox(SprachInfo(10) & vbCrLf & LGservPfad & "\lizenz.ini", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
        End If
    End Sub


    '//////////////////////////////////////////
    ' PATH LISTENGENERATOR
    '//////////////////////////////////////////
    Private Sub SERV_Path_Click(sender As Object, e As EventArgs) Handles SERV_Path.Click
        On Error Resume Next
        ' The current server path is preselected in the folder dialog only if that directory
        ' exists.
        Dim dir As String = LGservPfad

        If Directory.Exists(dir) Then
            BrowseLic.SelectedPath = dir
        End If

        If BrowseLic.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Trailing backslashes are removed, so "D:\LG\" is stored as "D:\LG".
            Dim vPath As String = BrowseLic.SelectedPath.Trim.TrimEnd("\"c).TrimEnd("\"c)
            ' The same path goes to both Pfad and Pfadxla, and both are read back below.
            INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "Pfad", vPath)
            INIansiDirect.DirectWrite(Folder_LG & "\csp.ini", "Listengenerator", "Pfadxla", vPath)

            ' Each change adds an entry to path.ini whose key combines date, time, computer and
            ' user, so changes from different machines or times get separate keys.
            INIansiDirect.DirectWrite(Folder_LG & "\path.ini", "History", Date.Now.ToString("yyyyMMdd") & "|" & Date.Now.ToString("HHmmss") & "|" & Computer_Name & "|" & User_Name, vPath)
            ' Success requires both keys to read back equal to the chosen path, and And evaluates
            ' both reads. Only then is the marker set and the form closed.
            If INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "Pfad") = vPath And INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "Pfadxla") = vPath Then
                MsgBox(SprachInfo(511), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                TempString = "LicChange"
                Me.Close()
            Else
                MsgBox(SprachInfo(10) & vbCrLf & Folder_LG & "\csp.ini", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            End If

        End If

    End Sub


    '//////////////////////////////////////////
    ' Serial Number clip
    '//////////////////////////////////////////
    Private Sub SN_Loc_Click(sender As Object, e As EventArgs) Handles SN_Loc.Click
        On Error Resume Next
        ' Focus goes to the close button before the local serial from bLB1 is copied.
        But_Close.Focus()
        Clipboard.SetText(bLB1.Text, TextDataFormat.UnicodeText)
    End Sub

    Private Sub SN_Serv_Click(sender As Object, e As EventArgs) Handles SN_Serv.Click
        On Error Resume Next
        But_Close.Focus()
        ' A Tag of "true" marks a usable server serial. Otherwise the message shows text 610 and
        ' the result of LicCheckNetPath for bLX3.Text, and nothing is copied.
        If SN_Serv.Tag.ToString <> "true" Then
            MsgBox(SprachInfo(610) & vbCrLf &
                   "Hinweis:" & vbCrLf &
                   LicCheckNetPath(bLX3.Text), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            Exit Sub
        End If
        Clipboard.SetText(bLB3.Text, TextDataFormat.UnicodeText)
    End Sub


#End Region

End Class
