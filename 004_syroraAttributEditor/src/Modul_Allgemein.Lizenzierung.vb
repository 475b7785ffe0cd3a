Option Strict Off
Option Explicit On

Imports EvteRio.Windows.iGridLib
Imports System.Threading.Thread
Imports System.IO
Imports System.Management
Imports System.Text
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath
Imports ExtendFileDialog
Imports System.Math
Imports System.Security.Permissions

Partial Module Modul_Allgemein

    'App_Type

    Public LizenzPRG As String

    ''' <summary>
    ''' Folder_LG is the directory holding csp.ini, which both LicenseBasic and LicenseInterface
    ''' read from its "Listengenerator" section.
    ''' </summary>
    Public Folder_LG As String
    ''' <summary>
    ''' Computer_Name is appended to INI key names so each machine has its own license entry (for
    ''' example "LizenzV6-" &amp; Computer_Name), and LicCryptSimple takes its lowercased form as
    ''' input.
    ''' </summary>
    Public Computer_Name As String

#Region "Lizenzierung"
    ''' <summary>
    ''' LGservPfad is the server directory read from csp.ini. LicenseInterface(True) reads
    ''' lizenz.ini from it, so LicenseBasic must have run first.
    ''' </summary>
    Public LGservPfad As String

    ''' <summary>
    ''' Holds the local volume serial of drive c and the local code that matched it. The serial is
    ''' stored only when it is longer than 5 characters, and the code only when the disk stage
    ''' succeeds. LicenseInterface(False) builds its check value from SN1.
    ''' </summary>
    Public dorrezoLG_SN1 As String
    Public dorrezoLG_FC1 As String

    ''' <summary>
    ''' Holds the serial derived from the server path (or "---", or SprachInfo texts in test and
    ''' network mode) and the accepted code. LicenseInterface(True) hashes SN2 exactly as stored
    ''' here.
    ''' </summary>
    Public dorrezoLG_SN2 As String
    Public dorrezoLG_FC2 As String

    ''' <summary>
    ''' These are copies of the KUNDE, KDNAME and LIZENZ values parsed from info.001 in the
    ''' AllplanAT branch.
    ''' </summary>
    Public allplanAT_KNR As String
    Public allplanAT_KNAME As String
    Public allplanAT_APNR As String

    ''' <summary>
    ''' In the AllplanAT branch these are reset to "---" before LicAT runs, and licAT_SN receives
    ''' the LicATSeriealNumber result.
    ''' </summary>
    Public licAT_KNR As String
    Public licAT_KNAME As String
    Public licAT_DBM As String
    Public licAT_Date As String
    Public licAT_SN As String

    ''' <summary>
    ''' Hardware serial and matching code for the AllplanDEU branch. The code stays empty unless
    ''' Licence.ini holds the computed checksum.
    ''' </summary>
    Public dorrezoDEU_SN As String
    Public dorrezoDEU_FC As String

#End Region


#Region "Lizenzierung"

    ''' <summary>
    ''' Returns 0 for no license, 1 for a per-machine license and 2 for a server, test or network
    ''' license. Exceptions give negative codes (-1, -2, -3, -5), with the MainError text in
    ''' nApp_ErrInfo. In the AllplanAT branch the result is LicAT's value, and only that branch
    ''' fills the nLic_* outputs.
    ''' </summary>
    Private Function LicenseBasic(ByRef nApp_ErrInfo As String, ByRef nLic_KNR As String, ByRef nLic_KNAME As String, ByRef nLic_APNR As String) As Integer

        ' Each syrora stage runs only while the result is still 0, so the first success wins, in
        ' this order: test mode or server, then network (LizenzBL), then local disk (LizenzV6). An
        ' exception also ends the chain because it leaves a nonzero code.
        LicenseBasic = 0

        If App_Type = App_TypeName.syrora Then

            Dim HD0SN As String
            ' HD0SN is read once here and reused by the disk stage further down.
            HD0SN = LicGetVolumeSerialNumber("c")

            If HD0SN.Length > 5 Then
                dorrezoLG_SN1 = HD0SN
            End If

            LGservPfad = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "Pfad", "", 1024)

            ' Trailing backslashes are removed so that "\lizenz.ini" can be appended directly to
            ' the path.
            If LGservPfad <> "" Then LGservPfad = LGservPfad.TrimEnd("\").TrimEnd("\")

            ' -------------------------------------------------
            ' Test: Lizenz -> LG.TESTMODE
            ' -------------------------------------------------
            If File.Exists(Application.StartupPath & "\14011967") AndAlso _
                Directory.Exists(Application.StartupPath & "\_TestDaten") Then

                ' Test mode applies only when both the marker file and the _TestDaten folder exist
                ' beside the executable. It sets result 2 with SprachInfo texts and never looks at
                ' the server path.
                Try

                    dorrezoLG_SN2 = "syrora " & SprachInfo(83, "", "", "", "", "", "", "")
                    dorrezoLG_FC2 = "syrora " & SprachInfo(84, "", "", "", "", "", "", "")

                    ' A result of 2 here also skips the network and disk stages below.
                    LicenseBasic = 2

                    If File.Exists(Folder_LG & "\csp.ini") Then
                    End If

                Catch ex As Exception

                End Try

                ' -------------------------------------------------
                ' Lizenz BENUTZT -> siehe LG
                ' -------------------------------------------------
            Else

                ' "---" remains as the displayed serial when no server path is configured or the
                ' directory does not exist.
                dorrezoLG_SN2 = "---"

                Try

                    ' -------------------------
                    If File.Exists(Folder_LG & "\csp.ini") Then
                    ElseIf File.Exists(Directory.GetParent(Folder_LG).FullName & "\csp.ini") Then
                    End If
                    If LGservPfad <> "" Then LGservPfad = LGservPfad.TrimEnd("\").TrimEnd("\")


                    ' -------------------------------------------------
                    ' Lizenz SERVER
                    ' -------------------------------------------------
                    If LGservPfad <> "" AndAlso Directory.Exists(LGservPfad) Then

                        ' The expected server code comes from the Admin/LizenzV6 key in the
                        ' server's lizenz.ini, trimmed so it can be compared as a plain number
                        ' string.
                        Dim sLIC_SVR As String = INIansiDirect.DirectRead(LGservPfad & "\lizenz.ini", "Admin", "LizenzV6", "", 1024).Trim

                        ' Every "\\" becomes "\" and the path is lowercased, so "\\SRV\Share" and
                        ' "\srv\share" give the same derived serial.
                        Dim SvrPfad As String = Replace(LGservPfad, "\\", "\", , , CompareMethod.Text).ToLower
                        ' The step is floor(length/8), so about eight evenly spaced characters are
                        ' sampled. With length 20 the step is 2, which picks positions 1,3,…,19
                        ' (10 characters), but only the first 8 are used below.
                        Dim TeilPfad As Integer = CInt(Math.Floor(SvrPfad.Length / 8))
                        Dim sPfad As String = ""
                        Dim Seriennummer As String = ""
                        ' The length guard keeps the step at 1 or more. A shorter path leaves
                        ' Seriennummer empty.
                        If SvrPfad.Length >= 8 Then
                            For k As Integer = 1 To SvrPfad.Length Step TeilPfad
                                If sPfad = "" Then
                                    sPfad = Mid(SvrPfad, k, 1)
                                Else
                                    sPfad &= Mid(SvrPfad, k, 1)
                                End If
                            Next k

                            ' Sampled characters are reordered as 4,1,6,8 ":" 2,3,5,7. For
                            ' example, sPfad "abcdefgh" gives "dafh:bceg".
                            Seriennummer &= Mid(sPfad, 4, 1)
                            Seriennummer &= Mid(sPfad, 1, 1)
                            Seriennummer &= Mid(sPfad, 6, 1)
                            Seriennummer &= Mid(sPfad, 8, 1)
                            Seriennummer &= ":" & Mid(sPfad, 2, 1)
                            Seriennummer &= Mid(sPfad, 3, 1)
                            Seriennummer &= Mid(sPfad, 5, 1)
                            Seriennummer &= Mid(sPfad, 7, 1)
                        End If
                        ' SN2 is overwritten even when the path was too short and the serial is
                        ' empty.
                        dorrezoLG_SN2 = Seriennummer

                        ' -----------------------------------------------------
                        ' SERVER auswerten
                        ' -----------------------------------------------------
                        If LicenseBasic = 0 Then

                            ' The code is checked only for paths longer than 8. At exactly 8
                            ' characters a serial is built but never validated.
                            If sLIC_SVR <> "" AndAlso SvrPfad.Length > 8 Then

                                ' >>> FUNKTIONIERT NUR MIT OBIGEN SN !!!!

                                Dim prüfcode As Integer = 0
                                For i As Integer = 1 To Seriennummer.Length
                                    ' Each character c adds c*c + (c*c + 40c) - 40 = 2c² + 40c -
                                    ' 40, and the decimal sum is compared with the INI text. For
                                    ' example, "a" (97) adds 18818 + 3880 - 40 = 22658.
                                    prüfcode += Asc(Mid(Seriennummer, i, 1)) * Asc(Mid(Seriennummer, i, 1)) + (Asc(Mid(Seriennummer, i, 1)) * Asc(Mid(Seriennummer, i, 1)) + 40 * Asc(Mid(Seriennummer, i, 1))) - 40
                                Next
                                If prüfcode.ToString = sLIC_SVR Then
                                    dorrezoLG_FC2 = sLIC_SVR
                                    ' A matching server code gives result 2.
                                    LicenseBasic = 2
                                End If

                            End If
                            ' sLIC_SVR
                        End If
                        ' LGservPfad

                    End If


                Catch ex As Exception

                    ' Any exception in the server block yields -2. Because that is nonzero, the
                    ' network and disk stages are skipped.
                    LicenseBasic = -2
                    nApp_ErrInfo = MainError(ex)

                End Try

            End If


            ' -------------------------------------------------
            ' Lizenz 1 Netz
            ' -------------------------------------------------
            If LicenseBasic = 0 Then

                Try

                    ' -----------------------------------------------------
                    ' Lizenz 1 Netz - augwerten
                    ' -----------------------------------------------------

                    Dim sLic1 As String = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "LizenzBL-" & Computer_Name, "", 1024)
                    ' An empty LizenzBL-<computer> entry means no network license is stored for
                    ' this machine, and the stage is skipped.
                    If sLic1 <> "" Then

                        ' The Windows ProductId is read first under HKEY_LOCAL_MACHINE. The
                        ' XorX_LOCAL_MACHINE root is queried only if that returned nothing.
                        Dim oReg As New INIRegistry
                        Dim sCNAME As String = Computer_Name.Trim
                        Dim sWIN_ID As String = ""

                        ' -------------------------------------------------
                        ' XP
                        If sWIN_ID = "" Then
                            sWIN_ID = oReg.QueryValue(INIRegistry.ERegistryPossibleRoots.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "").Trim
                        End If

                        ' -------------------------------------------------
                        ' Win7
                        ' nur wen XP nicht da
                        If sWIN_ID = "" Then
                            sWIN_ID = oReg.QueryValue(INIRegistry.ERegistryPossibleRoots.XorX_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "").Trim
                        End If

                        ' Both a product id and a computer name are required; otherwise the stage
                        ' leaves the result at 0.
                        If sWIN_ID <> "" AndAlso sCNAME <> "" Then

                            ' The stored string is accepted when LicCryptSimple, applied to it
                            ' with the lowercased computer name and False, yields the lowercased
                            ' product id.
                            If LicCryptSimple(sLic1, LCase(sCNAME), False) = LCase(sWIN_ID) Then

                                ' On a network license, SN2 and FC2 both show the same two
                                ' SprachInfo texts joined by a space, and the result is 2.
                                dorrezoLG_SN2 = SprachInfo(85, "", "", "", "", "", "", "") & " " & SprachInfo(83, "", "", "", "", "", "", "")
                                dorrezoLG_FC2 = SprachInfo(85, "", "", "", "", "", "", "") & " " & SprachInfo(83, "", "", "", "", "", "", "")

                                LicenseBasic = 2

                            End If

                        End If

                    End If

                Catch ex As Exception

                    ' An exception in the network stage gives -2 and skips the disk stage.
                    LicenseBasic = -2
                    nApp_ErrInfo = MainError(ex)

                End Try

            End If

            ' The disk check is the last fallback and runs only if every earlier stage left 0
            ' without an exception.
            If LicenseBasic = 0 Then
                ' HD

                Try

                    ' This per-machine key is read untrimmed, unlike the server key, so stray
                    ' spaces in the INI prevent a match.
                    Dim sLic_NEW As String = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "LizenzV6-" & Computer_Name, "", 1024)

                    ' Serials of 5 characters or fewer cannot be checked and leave the result at
                    ' 0.
                    If HD0SN.Length > 5 Then

                        ' The serial is shown as its first and last four characters: "1A2B3C4D"
                        ' becomes "1A2B-3C4D", and a 6-character "ABCDEF" gives the overlapping
                        ' "ABCD-CDEF".
                        Dim sVolumeSerialNumber As String = Left(HD0SN, 4) & "-" & Right(HD0SN, 4)

                        Dim prüfcode As Integer = 0
                        For i As Integer = 1 To sVolumeSerialNumber.Length
                            ' This uses the same 2c² + 40c - 40 checksum as the server stage,
                            ' applied to the formatted serial including its hyphen.
                            prüfcode += Asc(Mid(sVolumeSerialNumber, i, 1)) * Asc(Mid(sVolumeSerialNumber, i, 1)) + (Asc(Mid(sVolumeSerialNumber, i, 1)) * Asc(Mid(sVolumeSerialNumber, i, 1)) + 40 * Asc(Mid(sVolumeSerialNumber, i, 1))) - 40
                        Next

                        If prüfcode.ToString = sLic_NEW Then
                            dorrezoLG_SN1 = HD0SN
                            dorrezoLG_FC1 = sLic_NEW
                            ' A local match gives result 1 and records the serial and code.
                            LicenseBasic = 1
                        End If

                    End If

                Catch ex As Exception

                    ' Only the disk stage reports -1, which tells its failure apart from the
                    ' server and network stages.
                    LicenseBasic = -1
                    nApp_ErrInfo = MainError(ex)

                End Try

            End If

        ElseIf App_Type = App_TypeName.AllplanAT Then

            '#####################################################
            Try

                Dim oReg As New INIRegistry
                Dim s_REG_VAL As String = ""

                ' If info.001 is missing, the nLic_* values keep whatever the caller passed in and
                ' are copied to the module fields unchanged.
                If File.Exists(Allpl_PathProgramData & "\License\info.001") Then

                    Dim s_lic_001 As StreamReader
                    ' Encoding.Default reads the file in the system ANSI code page.
                    s_lic_001 = New StreamReader(Allpl_PathProgramData & "\License\info.001", System.Text.Encoding.Default)
                    Dim AllplanLICENCE_001 As String = s_lic_001.ReadToEnd
                    s_lic_001.Close()

                    ' CRLF and lone CR are turned into LF before splitting, so every line-ending
                    ' style yields one array element per line. The -1 means no limit on the number
                    ' of parts.
                    Dim AllplanLICENCE_Zeilen() As String = Split(AllplanLICENCE_001.Replace(Chr(13) & Chr(10), Chr(10)).Replace(Chr(13), Chr(10)), vbLf, -1, CompareMethod.Text)

                    Dim LICinfo As String
                    For k As Integer = 0 To UBound(AllplanLICENCE_Zeilen)
                        LICinfo = AllplanLICENCE_Zeilen(k).ToString.Trim

                        ' Prefixes match case-insensitively and include the trailing space. A
                        ' later line with the same prefix overwrites an earlier one.
                        If Left(LICinfo.ToLower, "KUNDE ".Length) = "KUNDE ".ToLower Then

                            ' The value is the text after the prefix, trimmed: "KUNDE  12345"
                            ' gives "12345".
                            Dim kNNR As String = Right(LICinfo, LICinfo.Length - "KUNDE ".Length).Trim
                            nLic_KNR = kNNR

                        ElseIf Left(LICinfo.ToLower, "KDNAME ".Length) = "KDNAME ".ToLower Then

                            Dim kNNAME As String = Right(LICinfo, LICinfo.Length - "KDNAME ".Length).Trim
                            nLic_KNAME = kNNAME

                        ElseIf Left(LICinfo.ToLower, "LIZENZ ".Length) = "LIZENZ ".ToLower Then
                            Dim INF_LIC As String = Right(LICinfo, LICinfo.Length - "LIZENZ ".Length).Trim

                            nLic_APNR = INF_LIC
                            ' A numeric license number is padded to three digits ("7" becomes
                            ' "007"), and a non-numeric one becomes empty. A number outside the
                            ' Integer range throws and ends in the -3 path.
                            If IsNumeric(nLic_APNR) Then
                                nLic_APNR = Format(CInt(nLic_APNR), "000")
                            Else
                                nLic_APNR = ""
                            End If

                        End If

                    Next
                    ' AllplanLICENCE

                End If

                allplanAT_KNR = nLic_KNR
                allplanAT_KNAME = nLic_KNAME
                allplanAT_APNR = nLic_APNR

                licAT_KNR = "---"
                licAT_KNAME = "---"
                licAT_DBM = "---"

                licAT_CAL = "---"
                licAT_Date = "---"

                ' LicATSeriealNumber terminates the application if no hardware serial can be
                ' found, so LicAT is never reached in that case.
                licAT_SN = LicATSeriealNumber()

                ' The license string is read from the unicode attrib.all under the section
                ' App_Version & "_" & LizenzPRG, with a 32768-character buffer. Without the file
                ' the result stays 0.
                If File.Exists(Allpl_PathNet & "\std\attrib.all") Then
                    LicenseBasic = LicAT(INIunicodeDirect.DirectRead(Allpl_PathNet & "\std\attrib.all", App_Version & "_" & LizenzPRG, "LicenceString", "", 32768), False)
                End If

            Catch ex As Exception

                ' Any exception in the AllplanAT branch, including while reading info.001, gives
                ' -3.
                LicenseBasic = -3
                nApp_ErrInfo = MainError(ex)

            End Try

        ElseIf App_Type = App_TypeName.AllplanDEU Then


            ' Machine
            '##########################
            Try

                ' -------------------------------------------
                ' SerialNumber automatisch holen
                Dim sSerialNumber As String = ""

                ' Three sources are tried in order: physical media serial, volume serial of the
                ' Windows drive, then BIOS serial. Each runs only if the previous one produced
                ' nothing. Each has its own Try, so a WMI failure just falls through to the next.
                Try

                    If sSerialNumber.Trim = "" Then

                        sSerialNumber = ""
                        ' The first medium whose serial still has at least 8 characters after
                        ' spaces and hyphens are removed is used.
                        Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
                        For Each mo As ManagementObject In mos.Get()
                            sSerialNumber = mo("SerialNumber").ToString().Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, " ", "", , , CompareMethod.Text).Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, "-", "", , , CompareMethod.Text).Trim
                            If sSerialNumber <> "" AndAlso Not sSerialNumber.Length < 8 Then
                                ' The first six and last six characters are joined and grouped
                                ' 4-4-4: "ABCDEFGHIJ" gives "ABCDEFEFGHIJ", then "ABCD-EFEF-GHIJ".
                                sSerialNumber = Left(sSerialNumber & "000000000000", 6) & Right("000000000000" & sSerialNumber, 6)
                                sSerialNumber = Mid(sSerialNumber, 1, 4) & "-" & Mid(sSerialNumber, 5, 4) & "-" & Mid(sSerialNumber, 9, 4)
                                Exit For
                            Else
                                sSerialNumber = ""
                            End If
                        Next

                    End If

                Catch ex As Exception

                End Try

                ' -------------------------------------------
                ' SerialNumber automatisch holen
                Try

                    If sSerialNumber.Trim = "" Then

                        sSerialNumber = ""

                        ' The drive letter is the first character of WINDIR, so the query asks for
                        ' e.g. "c:".
                        Dim sDriveL As String = System.Environment.GetEnvironmentVariable("WINDIR").Trim
                        sDriveL = Left(sDriveL, 1)

                        Dim q As New ObjectQuery("select * from Win32_LogicalDisk where name = '" & sDriveL.ToLower & ":'")
                        Dim mos As New ManagementObjectSearcher(q)
                        For Each mo As ManagementObject In mos.Get()
                            sSerialNumber = mo("VolumeSerialNumber").ToString().Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, " ", "", , , CompareMethod.Text).Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, "-", "", , , CompareMethod.Text).Trim
                            If sSerialNumber <> "" AndAlso Not sSerialNumber.Length < 8 Then
                                ' The rightmost eight characters are grouped 4-4: "1234ABCD" gives
                                ' "1234-ABCD".
                                sSerialNumber = Right("00000000" & sSerialNumber, 8)
                                sSerialNumber = Mid(sSerialNumber, 1, 4) & "-" & Mid(sSerialNumber, 5, 4)
                                Exit For
                            Else
                                sSerialNumber = ""
                            End If
                        Next

                    End If

                Catch ex As Exception

                End Try

                ' -------------------------------------------
                ' SerialNumber automatisch holen
                Try

                    If sSerialNumber.Trim = "" Then

                        sSerialNumber = ""
                        Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_BIOS")
                        For Each mo As ManagementObject In mos.Get()
                            sSerialNumber = mo("SerialNumber").ToString().Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, " ", "", , , CompareMethod.Text).Trim
                            sSerialNumber = Replace(sSerialNumber.Trim, "-", "", , , CompareMethod.Text).Trim
                            If sSerialNumber <> "" AndAlso Not sSerialNumber.Length < 8 Then
                                ' The first eight and last eight characters are joined, but only
                                ' the first twelve are grouped. "ABCDEFGHIJ" gives
                                ' "ABCDEFGHCDEFGHIJ", then "ABCD-EFGH-CDEF".
                                sSerialNumber = Left(sSerialNumber & "000000000000", 8) & Right("000000000000" & sSerialNumber, 8)
                                sSerialNumber = Mid(sSerialNumber, 1, 4) & "-" & Mid(sSerialNumber, 5, 4) & "-" & Mid(sSerialNumber, 9, 4)
                                Exit For
                            Else
                                sSerialNumber = ""
                            End If
                        Next

                    End If

                Catch ex As Exception

                End Try

                ' The serial is stored even when empty; an empty one skips the check below.
                dorrezoDEU_SN = sSerialNumber


                ' The code is cleared first, so it is non-empty only after a successful comparison
                ' in this call.
                dorrezoDEU_FC = ""


                Try

                    If sSerialNumber.Trim <> "" Then

                        Dim prüfcode As Integer = 0
                        For i As Integer = 1 To sSerialNumber.Length
                            ' Same checksum shape as the syrora stages but with 55: each character
                            ' adds 2c² + 55c - 55, hyphens included.
                            prüfcode += Asc(Mid(sSerialNumber, i, 1)) * Asc(Mid(sSerialNumber, i, 1)) + (Asc(Mid(sSerialNumber, i, 1)) * Asc(Mid(sSerialNumber, i, 1)) + 55 * Asc(Mid(sSerialNumber, i, 1))) - 55
                        Next

                        ' The expected code comes from Licence.ini in Folder_Setting, section
                        ' Machine, keyed by computer name.
                        Dim Wert As String = INIansiDirect.DirectRead(Folder_Setting & "\Licence.ini", "Machine", Computer_Name, "", 1024)
                        If prüfcode.ToString = Wert Then
                            dorrezoDEU_FC = Wert
                            LicenseBasic = 1
                        End If

                    End If

                Catch ex As Exception

                    ' An exception during the checksum or INI read gives -5.
                    LicenseBasic = -5
                    nApp_ErrInfo = MainError(ex)

                End Try

            Catch ex As Exception

                ' An exception elsewhere in this branch also gives -5.
                LicenseBasic = -5
                nApp_ErrInfo = MainError(ex)

            End Try

        End If

    End Function


    ''' <summary>
    ''' Builds a "XXXX-XXXX" machine id from the BIOS serial and the Windows-drive volume serial.
    ''' Each source has spaces, hyphens and pipes removed, must keep more than 4 characters, and is
    ''' padded to 8 with fixed letters and uppercased. If neither source gives a value, the user
    ''' gets a message and the process ends.
    ''' </summary>
    Public Function LicATSeriealNumber() As String

        LicATSeriealNumber = ""

        Dim sSerialNumberS As String = ""
        Dim sSerialNumberL As String = ""
        Dim sSerialNumber As String = ""

        Try

            Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_BIOS")
            For Each mo As ManagementObject In mos.Get()
                sSerialNumber = mo("SerialNumber").ToString().Trim
                sSerialNumber = Replace(sSerialNumber, " ", "", , , CompareMethod.Text).Trim
                sSerialNumber = Replace(sSerialNumber, "-", "", , , CompareMethod.Text).Trim
                sSerialNumber = Replace(sSerialNumber, "|", "", , , CompareMethod.Text).Trim
                If sSerialNumber <> "" AndAlso sSerialNumber.Length > 4 Then
                    ' A short serial is padded: "12345" gives "12345ABC".
                    sSerialNumberS = sSerialNumber & "ABCDEFGH"
                    sSerialNumberS = Left(sSerialNumberS, 8)
                    sSerialNumberS = sSerialNumberS.ToUpper
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        Try

            Dim sDriveL As String = System.Environment.GetEnvironmentVariable("WINDIR").Trim
            sDriveL = Left(sDriveL, 1)

            Dim q As New ObjectQuery("select * from Win32_LogicalDisk where name = '" & sDriveL.ToLower & ":'")
            Dim mos As New ManagementObjectSearcher(q)
            For Each mo As ManagementObject In mos.Get()
                sSerialNumber = mo("VolumeSerialNumber").ToString().Trim
                sSerialNumber = Replace(sSerialNumber, " ", "", , , CompareMethod.Text).Trim
                sSerialNumber = Replace(sSerialNumber, "-", "", , , CompareMethod.Text).Trim
                sSerialNumber = Replace(sSerialNumber, "|", "", , , CompareMethod.Text).Trim
                If sSerialNumber <> "" AndAlso sSerialNumber.Length > 4 Then
                    ' The volume part uses different padding letters, so the BIOS and volume parts
                    ' are padded differently.
                    sSerialNumberL = sSerialNumber & "RSTUVWXY"
                    sSerialNumberL = Left(sSerialNumberL, 8)
                    sSerialNumberL = sSerialNumberL.ToUpper
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        If sSerialNumberS <> "" AndAlso sSerialNumberL <> "" Then

            ' Odd positions of the BIOS part are followed by even positions of the volume part: S
            ' "ABCDEFGH" and L "12345678" give "ACEG-2468".
            LicATSeriealNumber = Mid(sSerialNumberS, 1, 1) & Mid(sSerialNumberS, 3, 1) & Mid(sSerialNumberS, 5, 1) & Mid(sSerialNumberS, 7, 1)
            LicATSeriealNumber &= "-"
            LicATSeriealNumber &= Mid(sSerialNumberL, 2, 1) & Mid(sSerialNumberL, 4, 1) & Mid(sSerialNumberL, 6, 1) & Mid(sSerialNumberL, 8, 1)

        ElseIf sSerialNumberS <> "" Then

            ' With only one source, its odd positions come first and its even positions second:
            ' "ABCDEFGH" gives "ACEG-BDFH".
            LicATSeriealNumber = Mid(sSerialNumberS, 1, 1) & Mid(sSerialNumberS, 3, 1) & Mid(sSerialNumberS, 5, 1) & Mid(sSerialNumberS, 7, 1)
            LicATSeriealNumber &= "-"
            LicATSeriealNumber &= Mid(sSerialNumberS, 2, 1) & Mid(sSerialNumberS, 4, 1) & Mid(sSerialNumberS, 6, 1) & Mid(sSerialNumberS, 8, 1)

        ElseIf sSerialNumberL <> "" Then

            LicATSeriealNumber = Mid(sSerialNumberL, 1, 1) & Mid(sSerialNumberL, 3, 1) & Mid(sSerialNumberL, 5, 1) & Mid(sSerialNumberL, 7, 1)
            LicATSeriealNumber &= "-"
            LicATSeriealNumber &= Mid(sSerialNumberL, 2, 1) & Mid(sSerialNumberL, 4, 1) & Mid(sSerialNumberL, 6, 1) & Mid(sSerialNumberL, 8, 1)

        Else

            ' End stops the whole application right after the message, so callers never receive an
            ' empty id.
            MsgBox(SprachInfo(585, "", "", "", "", "", "", ""), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            End

        End If

    End Function

    ''' <summary>
    ''' Checks a second license with the same checksum scheme but with 59 in place of 40. False
    ''' checks the local csp.ini key "GAEBV6-" &amp; computer against SN1. True checks the server's
    ''' lizenz.ini Admin/GAEBV6 against SN2. LicenseBasic must have run first to fill SN1, SN2 and
    ''' LGservPfad.
    ''' </summary>
    Public Function LicenseInterface(ByVal nServer As Boolean) As Boolean

        LicenseInterface = False

        If nServer = False Then

            Dim sLic_NEW As String = INIansiDirect.DirectRead(Folder_LG & "\csp.ini", "Listengenerator", "GAEBV6-" & Computer_Name, "", 1024).Trim
            ' SN1 is formatted as in the disk stage; if SN1 is empty this yields just "-".
            Dim sVolumeSerialNumber As String = Left(dorrezoLG_SN1, 4) & "-" & Right(dorrezoLG_SN1, 4)
            Dim prüfcode As Integer = 0
            For i As Integer = 1 To sVolumeSerialNumber.Length
                ' Each character adds 2c² + 59c - 59. For example, "a" (97) adds 18818 + 5723 - 59
                ' = 24482.
                prüfcode += Asc(Mid(sVolumeSerialNumber, i, 1)) * Asc(Mid(sVolumeSerialNumber, i, 1)) + (Asc(Mid(sVolumeSerialNumber, i, 1)) * Asc(Mid(sVolumeSerialNumber, i, 1)) + 59 * Asc(Mid(sVolumeSerialNumber, i, 1))) - 59
            Next
            If prüfcode.ToString = sLic_NEW Then LicenseInterface = True

        ElseIf nServer = True Then

            ' An empty LGservPfad makes this read "\lizenz.ini" relative to the current drive
            ' root.
            Dim sLic_SVR As String = INIansiDirect.DirectRead(LGservPfad & "\lizenz.ini", "Admin", "GAEBV6", "", 1024).Trim

            Dim prüfcode As Integer = 0
            ' SN2 is hashed exactly as stored, including its ":" separator or the "---"
            ' placeholder.
            Dim Seriennummer As String = dorrezoLG_SN2
            For i As Integer = 1 To Seriennummer.Length
                prüfcode += Asc(Mid(Seriennummer, i, 1)) * Asc(Mid(Seriennummer, i, 1)) + (Asc(Mid(Seriennummer, i, 1)) * Asc(Mid(Seriennummer, i, 1)) + 59 * Asc(Mid(Seriennummer, i, 1))) - 59
            Next
            If prüfcode.ToString = sLic_SVR Then
                LicenseInterface = True
            End If

        End If

    End Function

#End Region

End Module
