' Builds the licence dialog in code: it sets fixed start sizes, fills captions and tooltips from
' SprachInfo, and lays out a shared bottom button bar. It then shows one of three docked panels,
' chosen by App_Type, and positions that panel's controls row by row. Controls are placed by
' chaining each Top or Left from the previous control's edge, with vbBreit (10) as the spacing
' unit. Each panel is filled from licence values held outside this class, and the form is resized
' to fit its content. Initialize reads label sizes that are set earlier in the same call, so the
' order of steps matters.
Partial Public Class Form_Licence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when App_Type matches one of the three branches and no exception occurs.
    ''' An unknown App_Type or any thrown exception returns False, and the form is left partly laid
    ''' out. einlesen is set only on the success path.
    ''' </summary>
    Public Function Initialize() As Boolean
        Dim vbBreit As Integer
        Try
            ' vbBreit is the spacing unit for every gap below. Half gaps are written as vbBreit /
            ' 2, which is Double division converted back to Integer (10 / 2 = 5 exactly).
            vbBreit = 10

            ' The start size comes first because the bottom bar below is positioned from
            ' ClientRectangle. The chosen branch then resizes the form from these values.
            Me.Width = 750
            Me.Height = 500

            HeaderLabel.Left = 0
            HeaderLabel.Top = 0
            ' The header spans the client width that exists at this point, so it depends on the
            ' 750-pixel width set just above.
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height
            HeaderLabel.Text = SprachInfo(488) & " [" & App_Title & "]"

            '1 allgemein
            aLB1.Text = SprachInfo(507) & ":"
            ' These captions must be set before the tooltips below, because several tooltips reuse
            ' a label's text with its colon removed.
            aLB2.Text = SprachInfo(524) & ":"
            aLB3.Text = SprachInfo(507) & ":"
            aLB4.Text = SprachInfo(524) & ":"
            aLX3.Text = SprachInfo(525) & ":"
            aLB_SERV.Text = SprachInfo(526) ' Lizenzen auf Server
            GAEBap_L.Text = SprachInfo(527) & ":"
            GAEBserv_L.Text = SprachInfo(527) & ":"
            ' In a WinForms label "&&" shows one literal ampersand, and vbCrLf splits the caption
            ' over two lines.
            all_Support.Text = SprachInfo(528) & " &&" & vbCrLf & SprachInfo(529) & ":"
            ' "z1"/"z2" is only an initial text; every path through the first branch overwrites
            ' aLB5 from SprachInfo.
            aLB5.Text = "z1" & vbCrLf & "z2"
            aLB_AP.Text = SprachInfo(530) ' Lizenz am Arbeitsplatzrechner

            'Allplan
            cLB10.Text = SprachInfo(84)
            cLB11.Text = SprachInfo(529) & ":"
            cLB1.Text = SprachInfo(103) & ":"
            cLB2.Text = SprachInfo(531) & ":"
            cLB3.Text = SprachInfo(532) & ":"
            cLB4.Text = SprachInfo(533) & ":"
            cLB5.Text = SprachInfo(534) & ":"

            Version.Text = SprachInfo(328) & ":"

            DEU_Status.Text = SprachInfo(505) 'German Support 
            eLB0.Text = SprachInfo(84) 'Lizenznehmer
            eLB1.Text = SprachInfo(507) & ":" 'Seriennummer (6-14)
            eLB2.Text = SprachInfo(536) & ":" 'Aktivierung
            eLB3.Text = SprachInfo(535) & ":" 'Status&
            eLB4.Text = SprachInfo(528) & " &&" & vbCrLf & SprachInfo(529) & ":" 'Support &Kontakt

            ToolTipInfo.SetToolTip(But_Save, SprachInfo(537)) 'Lizenzliste in die Zwischenablage 
            ToolTipInfo.SetToolTip(But_PfadPRG, SprachInfo(538)) 'Laden einer Programm-Setupdatei zur Aktivierung 
            ToolTipInfo.SetToolTip(But_PfadDATA, SprachInfo(539)) 'Eingabepfad Infodatei
            ToolTipInfo.SetToolTip(But_Clip, SprachInfo(501)) 'In Zwischenablage kopieren 
            ToolTipInfo.SetToolTip(But_AttribDef, SprachInfo(501)) 'In Zwischenablage kopieren 
            ToolTipInfo.SetToolTip(But_Close, SprachInfo(402)) 'Neu Starten

            ToolTipInfo.SetToolTip(at_SN1, SprachInfo(501)) 'In Zwischenablage kopieren 
            ' The tooltip copies aLB2's caption minus ":", so it changes whenever that caption
            ' changes, including the override in the licence-type check further down.
            ToolTipInfo.SetToolTip(LicAP_AE, aLB2.Text.Replace(":", "")) 'Aktivieren
            ToolTipInfo.SetToolTip(LicAP_GAEB, GAEBap_L.Text.Replace(":", "")) 'Aktivieren

            ToolTipInfo.SetToolTip(SERV_Path, aLX3.Text.Replace(":", "")) 'Suche nach Lizenzdatei
            ToolTipInfo.SetToolTip(LicSERV_AE, aLB4.Text.Replace(":", "")) 'Aktivieren
            ToolTipInfo.SetToolTip(LicSERV_GAEB, GAEBserv_L.Text.Replace(":", "")) 'Aktivieren

            ToolTipInfo.SetToolTip(LicClip, SprachInfo(501)) 'In Zwischenablage kopieren 

            ToolTipInfo.SetToolTip(SN_Loc, SprachInfo(501)) 'In Zwischenablage kopieren 
            ToolTipInfo.SetToolTip(SN_Serv, SprachInfo(501)) 'In Zwischenablage kopieren 

            '5 Lizenzhinweis
            LizenzHG.Height = But_Close.Height - 1
            LizenzLinie.Height = 1
            ' But_Close sits in the bottom-right corner of the client area, and But_Save is placed
            ' directly to its left.
            But_Close.Left = (Me.ClientRectangle.Width) - But_Close.Width
            But_Close.Top = (Me.ClientRectangle.Height) - But_Close.Height
            ' The +1 makes But_Save overlap But_Close by one pixel, so the two borders share a
            ' line instead of doubling.
            But_Save.Left = But_Close.Left - But_Save.Width + 1
            But_Save.Top = (Me.ClientRectangle.Height) - But_Save.Height
            But_PfadPRG.Left = 0
            But_PfadPRG.Top = (Me.ClientRectangle.Height) - But_PfadPRG.Height
            ' The left-hand buttons chain rightwards with a one-pixel overlap. For example,
            ' PfadPRG at 0 with width 30 puts PfadDATA at 29.
            But_PfadDATA.Left = But_PfadPRG.Left + But_PfadPRG.Width - 1
            But_PfadDATA.Top = (Me.ClientRectangle.Height) - But_PfadDATA.Height
            But_Clip.Left = But_PfadDATA.Left + But_PfadDATA.Width - 1
            ' But_Clip and But_AttribDef take their Top from But_PfadDATA's height, so the row
            ' lines up only while these buttons are equally tall.
            But_Clip.Top = (Me.ClientRectangle.Height) - But_PfadDATA.Height
            But_AttribDef.Left = But_Clip.Left + But_Clip.Width - 1
            But_AttribDef.Top = (Me.ClientRectangle.Height) - But_PfadDATA.Height

            ' CInt throws on a non-numeric App_Version, and the Catch below then turns that into a
            ' False result. From 2018 on, the extra attribute button is shown, and its image and
            ' tooltip follow ImportDefaultAttrib.
            If CInt(App_Version) >= 2018 Then
                But_AttribDef.Visible = True
                If ImportDefaultAttrib = True Then
                    But_AttribDef.BackgroundImage = My.Resources.Res_Images.HeadColDEFADD
                    ToolTipInfo.SetToolTip(But_AttribDef, SprachInfo(489)) 'Add. System- und Standardattribute 
                Else
                    But_AttribDef.BackgroundImage = My.Resources.Res_Images.HeadColDEF
                    ToolTipInfo.SetToolTip(But_AttribDef, SprachInfo(490)) 'System- und Standardattribute 
                End If
                ' The version label starts 5 pixels right of the last visible button.
                Version.Left = But_AttribDef.Left + But_AttribDef.Width + (vbBreit / 2)
                ' This centres the label vertically on the bar. For example, Close.Top 470,
                ' Close.Height 30 and label height 14 give 470 + 8 = 478.
                Version.Top = But_Close.Top + ((But_Close.Height - Version.Height) / 2)

            Else
                But_AttribDef.Visible = False
                Version.Left = But_Clip.Left + But_Clip.Width + (vbBreit / 2)
                Version.Top = But_Close.Top + ((But_Close.Height - Version.Height) / 2)
            End If

            vPRG = String.Format("{0}.{1:00}.{2:00}.{3:00}",
                               My.Application.Info.Version.Major,
                               My.Application.Info.Version.Minor,
                               My.Application.Info.Version.Build,
                               My.Application.Info.Version.Revision)

            ' vData stays "---" unless the INI file exists and all four parts are numeric.
            vData = "---"
            If System.IO.File.Exists(Folder_Data & "\Settings\Version.ini") = True Then
                Dim vM As String = ""
                Dim vs As String = ""
                Dim vB As String = ""
                Dim vR As String = ""
                ' Each key falls back to an empty string, and IsNumeric fails on that, so a single
                ' missing key leaves vData at "---".
                vM = INIunicodeDirect.DirectRead(Folder_Data & "\Settings\Version.ini", "Version", "Major", "", 1024).Trim()
                vs = INIunicodeDirect.DirectRead(Folder_Data & "\Settings\Version.ini", "Version", "Minor", "", 1024).Trim()
                vB = INIunicodeDirect.DirectRead(Folder_Data & "\Settings\Version.ini", "Version", "Build", "", 1024).Trim()
                vR = INIunicodeDirect.DirectRead(Folder_Data & "\Settings\Version.ini", "Version", "Revision", "", 1024).Trim()

                If IsNumeric(vM) = True AndAlso IsNumeric(vs) = True AndAlso IsNumeric(vB) = True AndAlso IsNumeric(vR) = True Then
                    vData = String.Format("{0}.{1:00}.{2:00}.{3:00}", CInt(vM), CInt(vs), CInt(vB), CInt(vR))
                End If
            End If

            ' One label shows the program version and the data version side by side, separated by
            ' " | ".
            Version.Text = SprachInfo(491) & ": " & vPRG & "   |   " & SprachInfo(492) & ": " & vData
            ToolTipInfo.SetToolTip(Version, My.Application.Info.Copyright)

            ' First branch: the label column sits at Left = vbBreit. Rows are spaced 5 pixels
            ' apart inside a section and 20 pixels between sections.
            If App_Type = App_TypeName.syrora Then

                AllplanAT.Visible = False
                AllplanDEU.Visible = False
                syrora.Visible = True
                syrora.Dock = DockStyle.Fill

                ' The save button is hidden in this branch and shown again in the third branch.
                But_Save.Visible = False

                ' Both section headers get the same tooltip, which lists the local folder
                ' (Folder_LG) and the server path (LGservPfad) on separate indented lines.
                ToolTipInfo.SetToolTip(aLB_AP, SprachInfo(493) & ": " & vbCrLf & "   " & Folder_LG & vbCrLf & SprachInfo(494) & ": " & vbCrLf & "   " & LGservPfad) 'Lokale Lizenz Server Lizenz
                ToolTipInfo.SetToolTip(aLB_SERV, SprachInfo(493) & ": " & vbCrLf & "   " & Folder_LG & vbCrLf & SprachInfo(494) & ": " & vbCrLf & "   " & LGservPfad) 'Lokale Lizenz Server Lizenz

                aLB_AP.Left = vbBreit
                aLB_AP.Top = vbBreit + vbBreit

                aLB1.Left = vbBreit
                ' Each row's Top is the previous row's bottom plus 5. This makes the captions'
                ' measured heights decide the spacing.
                aLB1.Top = aLB_AP.Top + aLB_AP.Height + (vbBreit / 2)
                bLB1.Width = 400
                aLB2.Left = vbBreit
                aLB2.Top = aLB1.Top + aLB1.Height + (vbBreit / 2)
                AP_AE.Width = bLB1.Width

                GAEBap_L.Left = vbBreit
                GAEBap_L.Top = aLB2.Top + aLB2.Height + (vbBreit / 2)

                aLB_SERV.Left = vbBreit
                aLB_SERV.Top = GAEBap_L.Top + GAEBap_L.Height + vbBreit + vbBreit

                aLX3.Left = vbBreit
                aLX3.Top = aLB_SERV.Top + aLB_SERV.Height + (vbBreit / 2)
                bLX3.Width = bLB1.Width
                aLB3.Left = vbBreit
                aLB3.Top = aLX3.Top + aLX3.Height + (vbBreit / 2)
                bLB3.Width = bLB1.Width
                aLB4.Left = vbBreit
                aLB4.Top = aLB3.Top + aLB3.Height + (vbBreit / 2)
                SERV_AE.Width = bLB1.Width

                GAEBserv_L.Left = vbBreit
                GAEBserv_L.Top = aLB4.Top + aLB4.Height + (vbBreit / 2)

                all_Support.Left = vbBreit
                all_Support.Top = GAEBserv_L.Top + GAEBserv_L.Height + vbBreit + vbBreit

                ' SN's
                bLB1.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + bLB1.Height
                ' Every value control starts at GAEBserv_L's right edge + 10 + its own height.
                ' That leaves a square slot as wide as the control is tall, which the square icon
                ' buttons below fill. For example, a right edge of 130 and height 20 put the value
                ' at 160.
                bLB1.Top = aLB1.Top
                AP_AE.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + AP_AE.Height
                AP_AE.Top = aLB2.Top
                AP_GAEB.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + AP_GAEB.Height
                AP_GAEB.Top = GAEBap_L.Top
                AP_GAEB.Width = bLB1.Width
                bLX3.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + bLX3.Height
                bLX3.Top = aLX3.Top
                bLB3.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + bLB3.Height
                bLB3.Top = aLB3.Top
                SERV_AE.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + SERV_AE.Height
                SERV_AE.Top = aLB4.Top
                SERV_GAEB.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit + SERV_GAEB.Height
                SERV_GAEB.Top = GAEBserv_L.Top
                SERV_GAEB.Width = bLB1.Width

                ' SN_Loc/_Serv
                SN_Loc.Top = bLB1.Top
                ' Each icon button is made square (width = height of its value control) and is
                ' placed at value.Left - width. For example, 160 - 20 = 140, the right edge of
                ' GAEBserv_L plus 10.
                SN_Loc.Height = bLB1.Height
                SN_Loc.Width = bLB1.Height
                SN_Loc.Left = bLB1.Left - SN_Loc.Width

                LicAP_AE.Top = AP_AE.Top
                LicAP_AE.Height = AP_AE.Height
                LicAP_AE.Width = AP_AE.Height
                LicAP_AE.Left = AP_AE.Left - LicAP_AE.Width
                LicAP_GAEB.Top = AP_GAEB.Top
                LicAP_GAEB.Height = AP_GAEB.Height
                LicAP_GAEB.Width = AP_GAEB.Height
                LicAP_GAEB.Left = AP_GAEB.Left - LicAP_GAEB.Width

                SERV_Path.Top = bLX3.Top
                SERV_Path.Height = bLX3.Height
                SERV_Path.Width = bLX3.Height
                SERV_Path.Left = bLX3.Left - SERV_Path.Width

                SN_Serv.Top = bLB3.Top
                SN_Serv.Height = bLB3.Height
                SN_Serv.Width = bLB3.Height
                SN_Serv.Left = bLB3.Left - SN_Serv.Width

                ' SN_ServTMP lies exactly over SN_Serv. Its image and Tag are copied into SN_Serv
                ' when the network-path check below returns a non-empty result.
                SN_ServTMP.Top = SN_Serv.Top
                SN_ServTMP.Height = SN_Serv.Height
                SN_ServTMP.Width = SN_Serv.Width
                SN_ServTMP.Left = SN_Serv.Left

                LicSERV_AE.Top = SERV_AE.Top
                LicSERV_AE.Height = SERV_AE.Height
                LicSERV_AE.Width = SERV_AE.Height
                LicSERV_AE.Left = SERV_AE.Left - LicSERV_AE.Width
                LicSERV_GAEB.Top = SERV_GAEB.Top
                LicSERV_GAEB.Height = SERV_GAEB.Height
                LicSERV_GAEB.Width = SERV_GAEB.Height
                LicSERV_GAEB.Left = SERV_GAEB.Left - LicSERV_GAEB.Width


                ' Support block 

                all_Anschrift.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit
                all_Anschrift.Top = all_Support.Top

                all_Email.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit
                all_Email.Top = all_Anschrift.Top + all_Anschrift.Height

                all_HTML.Left = GAEBserv_L.Left + GAEBserv_L.Width + vbBreit
                all_HTML.Top = all_Email.Top + all_Email.Height

                ' Hinweistext
                aLB5.Left = vbBreit
                aLB5.Top = all_HTML.Top + all_HTML.Height + vbBreit + vbBreit

                ' ********************************************************************************************************************************
                ' Lizenzinfos und Lizenz block bereich füllen
                ' ********************************************************************************************************************************
                ' Lizenzinfos in SN Bereich schreiben
                If dorrezoLG_SN1 = "---" Then bLB1.Text = dorrezoLG_SN1 Else bLB1.Text = Strings.Left(dorrezoLG_SN1, 4) & "-" & Strings.Right(dorrezoLG_SN1, 4) ' Seriennummer 
                ' The serial shown above keeps "---" as it is. Otherwise it joins the first and
                ' last four characters, so "ABCD1234WXYZ" becomes "ABCD-WXYZ". With fewer than
                ' four characters both halves are the whole string.
                AP_AE.Text = dorrezoLG_FC1 ' Freischaltcode aktivieren

                bLX3.Text = LGservPfad

                bLB3.Text = dorrezoLG_SN2
                SERV_AE.Text = dorrezoLG_FC2

                ' With no server path, the field turns light red, its browse button is disabled
                ' and it shows the program start folder. LicCheckNetPath below then checks that
                ' folder.
                If bLX3.Text.Trim = "" Then
                    bLX3.BackColor = Color.FromArgb(255, 235, 235)
                    SERV_Path.Enabled = False
                    bLX3.Text = Application.StartupPath
                End If

                ' Colour convention: light red (255,235,235) with Tag "FALSE" means not activated,
                ' and light green (235,255,235) with Tag "TRUE" means activated. Both fields start
                ' as not activated, and the licence type then switches one of them.
                AP_AE.BackColor = Color.FromArgb(255, 235, 235)
                AP_AE.Tag = "FALSE"
                LicAP_AE.Enabled = True
                SERV_AE.BackColor = Color.FromArgb(255, 235, 235)
                SERV_AE.Tag = "FALSE"
                LicSERV_AE.Enabled = True

                If Licence = LicType_Basic.LGlocal Then
                    AP_AE.BackColor = Color.FromArgb(235, 255, 235)
                    AP_AE.Tag = "TRUE"
                    LicAP_AE.Enabled = False

                ElseIf Licence = LicType_Basic.LGserver Then
                    ' A server licence also disables the local activation button, so only one
                    ' activation path stays open.
                    SERV_AE.BackColor = Color.FromArgb(235, 255, 235)
                    SERV_AE.Tag = "TRUE"
                    LicSERV_AE.Enabled = False
                    LicAP_AE.Enabled = False
                End If

                ' The notice text and, for the neXtfm licence, the hidden server rows depend on
                ' the licence type. aLB5's final size feeds the form sizing that follows.
                If Licence = LicType_Basic.NOlic Then

                    aLB5.Text = SprachInfo(495, "", App_Title, "syrora ListenGenerator") & vbCrLf & SprachInfo(496, "", "syrora ListenGenerator")

                ElseIf Licence = LicType_Basic.neXtfm Then
                    aLB_AP.Text = SprachInfo(84) & " neXt.fm"
                    aLB5.Text = SprachInfo(495, "", App_Title, "neXt.fm")
                    aLB3.Visible = False
                    bLB3.Visible = False
                    aLB4.Visible = False
                    SERV_AE.Visible = False
                    aLB1.Text = SprachInfo(497, "", "") 'Lizenz für Arbeitsplatzrechner
                    aLB2.Text = SprachInfo(498, "", "") 'Aktivierung der Lizenz am Arbeitsplatzrechner 
                Else
                    aLB5.Text = SprachInfo(495, "", App_Title, "syrora ListenGenerator")
                End If

                ' Me.Width - ClientRectangle.Width is the window frame width, so this sets the
                ' client width to SERV_AE.Left + bLB1.Width + 10 + 25. For example, with 160 + 400
                ' + 10 + 25, the client width is 595.
                Me.Width = (SERV_AE.Left + bLB1.Width + vbBreit + Me.Width) - Me.ClientRectangle.Width + 25
                ' The form is widened only when the notice text reaches further right than the
                ' value column.
                If ((aLB5.Left + aLB5.Width + vbBreit + Me.Width) - Me.ClientRectangle.Width + 25) > Me.Width Then
                    Me.Width = (aLB5.Left + aLB5.Width + vbBreit + Me.Width) - Me.ClientRectangle.Width + 25
                End If
                ' The client height covers the header, the content down to aLB5's bottom, a
                ' 20-pixel margin, the separator line and the footer background.
                Me.Height = (HeaderLabel.Height + aLB5.Top + aLB5.Height + vbBreit + vbBreit + LizenzLinie.Height + LizenzHG.Height + Me.Height) - Me.ClientRectangle.Height

                ' Both activation rows for the second licence start as not activated, using the
                ' same colour and Tag rule as above.
                AP_GAEB.BackColor = Color.FromArgb(255, 235, 235)
                AP_GAEB.Tag = "FALSE"
                LicAP_GAEB.Enabled = True
                SERV_GAEB.BackColor = Color.FromArgb(255, 235, 235)
                SERV_GAEB.Tag = "FALSE"
                LicSERV_GAEB.Enabled = True

                ' For a local licence the row shows the value under key "GAEBV6-" plus the
                ' computer name in csp.ini, or "---" if the key is missing.
                If Licence = LicType_Basic.LGlocal Then
                    AP_GAEB.Text = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "GAEBV6-" & Computer_Name, "---", 1024).Trim
                    If LicenceAVA = LicType_AVA.GAEBlocal Then
                        AP_GAEB.BackColor = Color.FromArgb(235, 255, 235)
                        AP_GAEB.Tag = "TRUE"
                        LicAP_GAEB.Enabled = False
                    End If
                ElseIf Licence = LicType_Basic.LGserver AndAlso dorrezoLG_SN2 = SprachInfo(85) & " " & SprachInfo(83) Then 'Serveranwendung
                    ' This case must come before the general LGserver case. When the second serial
                    ' equals the combined SprachInfo(85)/(83) text, the server is treated like a
                    ' local install, and its server row is neither read nor turned green.
                    AP_GAEB.Text = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "GAEBV6-" & Computer_Name, "---", 1024).Trim
                    If LicenceAVA = LicType_AVA.GAEBlocal Then
                        AP_GAEB.BackColor = Color.FromArgb(235, 255, 235)
                        AP_GAEB.Tag = "TRUE"
                        LicAP_GAEB.Enabled = False
                    End If
                ElseIf Licence = LicType_Basic.LGserver Then
                    ' For other server licences both the workstation key and the server's
                    ' lizenz.ini entry are read. Server activation wins and also locks the local
                    ' button.
                    AP_GAEB.Text = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "GAEBV6-" & Computer_Name, "---", 1024).Trim

                    If LicenceAVA = LicType_AVA.GAEBlocal Then
                        AP_GAEB.BackColor = Color.FromArgb(235, 255, 235)
                        AP_GAEB.Tag = "TRUE"
                        LicAP_GAEB.Enabled = False
                    End If

                    SERV_GAEB.Text = INIansiDirect.DirectRead(LGservPfad & "\lizenz.ini", "Admin", "GAEBV6", "---", 1024).Trim

                    If LicenceAVA = LicType_AVA.GAEBserver Then
                        SERV_GAEB.BackColor = Color.FromArgb(235, 255, 235)
                        SERV_GAEB.Tag = "TRUE"
                        LicSERV_GAEB.Enabled = False
                        LicAP_GAEB.Enabled = False
                    End If
                End If

                ' When the second serial is that combined text, both server activation buttons are
                ' disabled, whatever the licence type.
                If bLB3.Text = SprachInfo(85) & " " & SprachInfo(83) Then
                    LicSERV_AE.Enabled = False
                    LicSERV_GAEB.Enabled = False
                End If

                ' Any non-empty result from LicCheckNetPath for the shown path disables server
                ' activation, resets the serial to "---" and swaps in SN_ServTMP's image and Tag.
                If LicCheckNetPath(bLX3.Text) <> "" Then
                    LicSERV_AE.Enabled = False
                    LicSERV_GAEB.Enabled = False
                    bLB3.Text = "---"
                    SN_Serv.BackgroundImage = SN_ServTMP.BackgroundImage
                    SN_Serv.Tag = SN_ServTMP.Tag
                End If

            ElseIf App_Type = App_TypeName.AllplanAT Then

                ' Second branch: a two-column grid with captions on the left, values in the
                ' middle, and a second caption/value pair starting at half the panel width.
                cLB0.Text = "Allplan / " & SprachInfo(583) 'Lizenz und Registrierung
                cLB1.Text = SprachInfo(499) & ":" 'Datum der Registrierung
                at_Date2L.Text = SprachInfo(500) & ":" 'Gültig bis/Laufzeit:
                ' These captions reuse cLB2 and cLB3's texts, which were set before this branch.
                at_Knr2L.Text = cLB2.Text
                at_Kname2L.Text = cLB3.Text
                at_DBML.Text = "Digitaler BIM Manager:"
                at_CalcL.Text = SprachInfo(584) & ":" 'Anz. Arbeitsplätze
                ' The width is reset to 750 and not fitted to content in this branch, so the
                ' columns below are sized from the panel's docked width.
                Me.Width = 750

                syrora.Visible = False
                AllplanDEU.Visible = False
                AllplanAT.Visible = True
                AllplanAT.Dock = DockStyle.Fill

                cLB0.Left = vbBreit
                cLB0.Top = vbBreit

                cLB1.Left = vbBreit
                cLB1.Top = cLB0.Top + cLB0.Height + vbBreit
                cLB2.Left = vbBreit
                cLB2.Top = cLB1.Top + cLB1.Height + (vbBreit / 2)
                cLB3.Left = vbBreit
                cLB3.Top = cLB2.Top + cLB2.Height + (vbBreit / 2)
                cLB4.Left = vbBreit
                cLB4.Top = cLB3.Top + cLB3.Height + (vbBreit / 2)
                cLB4a.Left = vbBreit
                cLB4a.Top = cLB4.Top + cLB4.Height + (vbBreit / 2)

                ' The Integer assignment rounds the Double half-width. For an odd width of 735,
                ' banker's rounding gives 368.
                cLB10.Left = AllplanAT.Width / 2
                cLB10.Top = cLB0.Top
                at_Date2L.Left = cLB10.Left
                at_Date2L.Top = cLB1.Top
                at_Knr2L.Left = cLB10.Left
                at_Knr2L.Top = cLB2.Top
                at_Kname2L.Left = cLB10.Left
                at_Kname2L.Top = cLB3.Top
                at_DBML.Left = cLB10.Left
                at_DBML.Top = cLB4.Top
                at_CalcL.Left = cLB10.Left
                at_CalcL.Top = cLB4a.Top

                ' Hinweistext
                cLB5.Left = vbBreit
                cLB5.Top = cLB4a.Top + cLB4a.Height + vbBreit
                LicClip.Left = vbBreit
                LicClip.Top = cLB5.Top + cLB5.Height

                ' AutoSize is turned off so the widths set below are kept and do not shrink to the
                ' text.
                at_Date1.AutoSize = False
                at_Knr1.AutoSize = False
                at_Kname1.AutoSize = False
                at_WP1.AutoSize = False
                at_SN1.AutoSize = False

                ' The value column starts after the widest left caption plus 20. For example, a
                ' widest caption of 110 gives 130.
                Dim vlbLenght As Integer = cLB1.Width
                If vlbLenght < cLB2.Width Then vlbLenght = cLB2.Width
                If vlbLenght < cLB3.Width Then vlbLenght = cLB3.Width
                If vlbLenght < cLB4.Width Then vlbLenght = cLB4.Width
                If vlbLenght < cLB4a.Width Then vlbLenght = cLB4a.Width
                vlbLenght = vlbLenght + vbBreit + vbBreit

                ' The value width fills the left half minus 10 and the caption column. For
                ' example, panel 734 gives 367 - 10 - 130 = 227.
                Dim vValLenght As Integer = CInt(AllplanAT.Width / 2) - vbBreit - vlbLenght

                ' The title moves to the value column so it lines up with the values under it.
                cLB0.Left = vlbLenght
                at_Date1.Left = vlbLenght
                at_Date1.Top = cLB1.Top
                at_Date1.Width = vValLenght
                at_Knr1.Left = vlbLenght
                at_Knr1.Top = cLB2.Top
                at_Knr1.Width = vValLenght
                at_Kname1.Left = vlbLenght
                at_Kname1.Top = cLB3.Top
                at_Kname1.Width = vValLenght
                at_WP1.Left = vlbLenght
                at_WP1.Top = cLB4.Top
                at_WP1.Width = vValLenght
                at_SN1.Left = vlbLenght
                at_SN1.Top = cLB4a.Top
                at_SN1.Width = vValLenght

                at_Date2.AutoSize = False
                at_Knr2.AutoSize = False
                at_Kname2.AutoSize = False
                at_DBM.AutoSize = False
                at_CAL.AutoSize = False

                ' The right half follows the same rule: the widest right caption, measured from
                ' the half-width start, plus 10.
                vlbLenght = at_Date2L.Width
                If vlbLenght < at_Knr2L.Width Then vlbLenght = at_Knr2L.Width
                If vlbLenght < at_Kname2L.Width Then vlbLenght = at_Kname2L.Width
                If vlbLenght < at_DBML.Width Then vlbLenght = at_DBML.Width
                If vlbLenght < at_CalcL.Width Then vlbLenght = at_CalcL.Width
                ' vlbLenght becomes an absolute X here because cLB10.Left is added. The value
                ' width is then the space left to the panel edge minus 10.
                vlbLenght = cLB10.Left + vlbLenght + vbBreit

                vValLenght = AllplanAT.Width - vbBreit - vlbLenght

                cLB10.Left = vlbLenght
                at_Date2.Left = vlbLenght
                at_Date2.Top = cLB1.Top
                at_Date2.Width = vValLenght
                at_Knr2.Left = vlbLenght
                at_Knr2.Top = cLB2.Top
                at_Knr2.Width = vValLenght
                at_Kname2.Left = vlbLenght
                at_Kname2.Top = cLB3.Top
                at_Kname2.Width = vValLenght
                at_DBM.Left = vlbLenght
                at_DBM.Top = cLB4.Top
                at_DBM.Width = vValLenght
                at_CAL.Left = vlbLenght
                at_CAL.Top = cLB4a.Top
                at_CAL.Width = vValLenght

                ' d5_hg is 2 pixels wider and taller than FC, which gives FC a one-pixel frame. It
                ' starts at the value column and ends 10 pixels before the panel edge.
                d5_hg.Left = at_Date1.Left
                d5_hg.Top = cLB5.Top
                d5_hg.Width = AllplanAT.Width - d5_hg.Left - vbBreit
                ' FC's height sets the frame's height, and the frame's width then sets FC's width.
                ' Both values come from this pair, so the order matters.
                d5_hg.Height = FC.Height + 2
                FC.Width = d5_hg.Width - 2

                ' Support block 

                cLB11.Left = vbBreit
                cLB11.Top = d5_hg.Top + d5_hg.Height + vbBreit

                AT_Anschift.Left = d5_hg.Left
                AT_Anschift.Top = cLB11.Top

                AT_Email.Left = d5_hg.Left
                AT_Email.Top = AT_Anschift.Top + AT_Anschift.Height

                AT_HTML.Left = d5_hg.Left
                AT_HTML.Top = AT_Email.Top + AT_Email.Height


                ' The first date field shows today's date as dd.MM.yyyy and is not read from the
                ' licence. The licence date is shown in at_Date2.
                at_Date1.Text = Format(Now, "dd.MM.yyyy")
                at_Knr1.Text = allplanAT_KNR
                at_Kname1.Text = allplanAT_KNAME
                at_WP1.Text = allplanAT_APNR
                at_SN1.Text = licAT_SN

                at_Date2.Text = licAT_Date
                at_Knr2.Text = licAT_KNR
                at_Kname2.Text = licAT_KNAME
                at_DBM.Text = licAT_DBM
                at_CAL.Text = licAT_CAL

                FC.Text = licAT_CODE

                ' Height is set the same way as for syrora, down to the last support line.
                Me.Height = (HeaderLabel.Height + AT_HTML.Top + AT_HTML.Height + vbBreit + vbBreit + LizenzLinie.Height + LizenzHG.Height + Me.Height) - Me.ClientRectangle.Height


            ElseIf App_Type = App_TypeName.AllplanDEU Then

                AllplanAT.Visible = False
                syrora.Visible = False
                AllplanDEU.Visible = True
                AllplanDEU.Dock = DockStyle.Fill

                ' Third branch: one caption column with values placed after eLB2's right edge +
                ' 10, followed by the support block.
                But_Save.Visible = True

                eLB0.Left = vbBreit
                eLB0.Top = vbBreit
                eLB1.Left = vbBreit
                eLB1.Top = eLB0.Top + eLB0.Height + vbBreit
                eLB2.Left = vbBreit
                eLB2.Top = eLB1.Top + eLB1.Height + (vbBreit / 2)
                ' Values are placed from eLB2's width, so eLB2 must be at least as wide as the
                ' other captions for them to line up.
                fLB1.Left = eLB2.Left + eLB2.Width + vbBreit
                fLB1.Top = eLB1.Top
                ' The code field takes the address label's width, and its background is 2 pixels
                ' larger on each axis to form a frame.
                fLB2.Width = DEU_Anschift.Width
                fLB2_hg.Width = fLB2.Width + 2
                fLB2_hg.Height = fLB2.Height + 2
                fLB2_hg.Left = eLB2.Left + eLB2.Width + vbBreit
                fLB2_hg.Top = eLB2.Top
                eLB3.Left = vbBreit
                eLB3.Top = fLB2_hg.Top + fLB2_hg.Height + (vbBreit / 2)
                DEU_Status.Left = eLB2.Left + eLB2.Width + vbBreit
                DEU_Status.Top = eLB3.Top

                ' Support block 
                eLB4.Left = vbBreit
                eLB4.Top = eLB3.Top + eLB3.Height + vbBreit
                DEU_Anschift.Left = DEU_Status.Left
                DEU_Anschift.Top = eLB4.Top
                DEU_Email.Left = DEU_Status.Left
                DEU_Email.Top = DEU_Anschift.Top + DEU_Anschift.Height
                DEU_HTML.Left = DEU_Status.Left
                DEU_HTML.Top = DEU_Email.Top + DEU_Email.Height

                'Auffrischen
                fLB1.Text = dorrezoDEU_SN
                fLB2.Text = dorrezoDEU_FC

                ' The client width is fitted to the code field's right edge + 10, with a 50-pixel
                ' margin. The height uses the same rule as the other branches, ending at the last
                ' support line.
                Me.Width = (fLB2_hg.Left + fLB2_hg.Width + vbBreit + Me.Width) - Me.ClientRectangle.Width + 50
                Me.Height = (HeaderLabel.Height + DEU_HTML.Top + DEU_HTML.Height + vbBreit + vbBreit + LizenzLinie.Height + LizenzHG.Height + Me.Height) - Me.ClientRectangle.Height

            Else
                ' An App_Type outside the three known values gives False without sizing the form.
                Return False
            End If

            ' The Clip tooltip is rebuilt after the branch, so it can include the text
            ' TooltipForClipboard returns for the state just filled in.
            ToolTipInfo.SetToolTip(But_Clip, SprachInfo(501) & vbCrLf & vbCrLf & TooltipForClipboard()) 'In Zwischenablage kopieren
            ' einlesen is set just before the successful return and is skipped on every False
            ' path.
            einlesen = True

            Return True

        Catch ex As Exception
            ' Every exception, for example CInt on a non-numeric App_Version, ends in False.
            ' Layout done before the failure stays in place.
            Return False
        End Try

    End Function

End Class
