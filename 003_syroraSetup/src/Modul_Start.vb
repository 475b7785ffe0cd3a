Imports System.ComponentModel
Imports System.IO

Module Modul_Start
    ''' <summary>
    ''' Both paths are set in main without a trailing backslash and are read by Form1 while it is
    ''' shown.
    ''' </summary>
    Public PfadWindows As String
    Public PfadTmp As String
    Public HerstellerName As String = "syrora"
    Public ProduktName As String = "ListenGenerator"
    Public PrgrammName As String = HerstellerName & " " & ProduktName
    ''' <summary>
    ''' Evaluated once at module start; serves as the unique value written to and read back from the
    ''' INI file in main.
    ''' </summary>
    Public DatumZeit As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString("HH:mm:ss")

    ''' <summary>
    ''' Collects lines from main and Form1; it is shown only in debug mode.
    ''' </summary>
    Public MsgString As String = ""

    Sub main()
        ' Any runtime error jumps to Fehler, which shows the message and ends main.
        On Error GoTo Fehler
        Dim SuperDebug As Boolean = False		'dim Debug

        Dim zz As New INIRegistry
        ' A Debug.txt next to the executable turns on the extra message boxes.
        If File.Exists(Application.StartupPath & "\Debug.txt") Then SuperDebug = True

        Dim winIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim winPrincipal As New System.Security.Principal.WindowsPrincipal(winIdentity)
        ' The role check is turned into lowercase text, so the test below compares "false" with
        ' "false".
        Dim IsAdmin As String = winPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator).ToString
        IsAdmin = LCase(IsAdmin)
        If SuperDebug = True Then MsgBox("Admin-Rechte: '" & IsAdmin & "'")
        If IsAdmin = LCase("False") Then
            'nur admin
            MsgBox("Benutzerrechte nicht ausreichend!" & vbCr & "Bitte als Administrator ausführen!", MsgBoxStyle.Information, "Information")
            Exit Sub
        End If

        Dim ini As New INIansi("")

        PfadWindows = System.Environment.GetEnvironmentVariable("windir")
        ' Trims one trailing backslash so paths can be joined with "\"; for example "C:\Temp\"
        ' becomes "C:\Temp".
        If Right(PfadWindows, 1) = "\" Then PfadWindows = Left(PfadWindows, Len(PfadWindows) - 1)
        MsgString &= vbCrLf & "Windows Ordner:" & vbTab & vbTab & PfadWindows

        PfadTmp = Path.GetTempPath
        If Right(PfadTmp, 1) = "\" Then PfadTmp = Left(PfadTmp, Len(PfadTmp) - 1)

        Dim ZielPath As String = ""
        ' A dot or tilde anywhere in the temp path makes the user pick a folder, starting from
        ' Windows\Temp or else Common Documents.
        If InStr(PfadTmp, ".", CompareMethod.Text) > 0 Or InStr(PfadTmp, "~", CompareMethod.Text) > 0 Then
            If Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\Temp") Then
                ZielPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\Temp"
            Else
                If Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)) Then ZielPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
            End If

            Using FolderBrowser As New FolderBrowserDialog
                FolderBrowser.Description = "Bitte Pfad zum Entpacken auswählen"
                FolderBrowser.ShowNewFolderButton = True
                FolderBrowser.SelectedPath = ZielPath
                If FolderBrowser.ShowDialog() = DialogResult.OK Then
                    ZielPath = FolderBrowser.SelectedPath
                End If
            End Using
        End If
        ' If the dialog is cancelled, ZielPath still holds the existing default, so PfadTmp
        ' switches to it anyway; an empty or missing path leaves PfadTmp unchanged.
        If Directory.Exists(ZielPath) Then PfadTmp = ZielPath Else ZielPath = ""

        MsgString &= vbCrLf & "Temporär Ordner:" & vbTab & vbTab & PfadTmp

        ini.Pfad = PfadWindows & "\" & HerstellerName & ".ini"
        ' Writes the timestamp and reads it back: a different value means the Windows folder is
        ' not writable, and setup stops with the same message.
        ini.WertSchreiben(ProduktName, "setup", DatumZeit)
        If ini.WertLesen(ProduktName, "setup", "", 1024) <> DatumZeit Then
            MsgBox("Benutzerrechte nicht ausreichend!" & vbCr & "Bitte als Administrator ausführen!", MsgBoxStyle.Information, "Information")
            Exit Sub
        End If

        ' Blocks until Form1 has unpacked everything and closed itself.
        Dim myForm As New Form1
        myForm.ShowDialog()


        If SuperDebug = True Then
            If MsgBox(MsgString & vbCrLf & vbCrLf & "Fortfahren?", MsgBoxStyle.YesNo, "Frage") = vbNo Then
                End
            End If
        End If

        Dim myStartInfo As New System.Diagnostics.ProcessStartInfo
        If ZielPath = "" Then
            myStartInfo.FileName = """" & PfadTmp & "\" & ProduktName & "\Wizard.exe"""
        Else
            ' A user-chosen folder is passed to the wizard through TMPpath.ini inside the unpacked
            ' folder.
            INIunicodeDirect.DirectWrite(PfadTmp & "\" & ProduktName & "\TMPpath.ini", "Settings", "TMPpath", ZielPath)

            myStartInfo.FileName = """" & PfadTmp & "\" & ProduktName & "\Wizard.exe"""
        End If
        ' Compares case-insensitively, so an executable whose name ends in "(MM).exe" starts the
        ' wizard with this argument.
        If Right(System.Windows.Forms.Application.ExecutablePath.Trim(), "(MM).exe".Length).ToLower = "(MM).exe".ToLower Then
            myStartInfo.Arguments = "GalmeFen"
        Else
            myStartInfo.Arguments = ""
        End If
        myStartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
        Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(myStartInfo)
        ' Waits for the wizard to exit so cleanup cannot delete files it is still using.
        myProcess.WaitForExit()


        '###################################################################
        If Directory.Exists(PfadTmp & "\" & ProduktName) Then
            'löschen
            If File.Exists(PfadTmp & "\" & ProduktName & "\Prg\" & "syrora ListenGenerator.xla") And
            File.Exists(PfadTmp & "\" & ProduktName & "\" & "ChilkatZip2.dll") Then
                ' The folder is removed only when both the .xla under Prg and ChilkatZip2.dll
                ' exist; otherwise it stays in place.
                Directory.Delete(PfadTmp & "\" & ProduktName, True)
            End If
        End If

        ' Keeps the normal path from falling through into the error handler.
        Exit Sub
Fehler:
        MsgBox("Fehler: " & Err.Description, MsgBoxStyle.Critical, "Fehler")
    End Sub

End Module
