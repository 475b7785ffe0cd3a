Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class Form1

    ''' <summary>
    ''' Guards the Activated handler, which runs each time the form regains focus; without this flag
    ''' the whole unpacking sequence would run again on every reactivation.
    ''' </summary>
    Private Gestartet As Boolean = False

    Private Sub Form1_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Gestartet Then Exit Sub
        Gestartet = True
        ' Setting TopMost to True and straight back to False pulls the window in front once
        ' without pinning it above other windows.
        Me.Visible = True
        Me.BringToFront()
        TopMost = True
        TopMost = False

        ' Pause in milliseconds after each step: ten steps of 250 plus 1000 for the last one keep
        ' the window up for about 3.5 seconds in total.
        Dim Wartezeit As Integer = 250

        ' Eleven matches the eleven increments below (two DLL checks, eight file writes, the final
        ' step); adding a step without raising this makes Value exceed Maximum and throw.
        ProgressBar1.Maximum = 11
        ProgressBar1.Value = 0
        ' All work runs on the UI thread inside this handler, so DoEvents is what lets the label
        ' and bar repaint between steps.
        Application.DoEvents()

        ' Must run before any write below, because it deletes and recreates the target folder;
        ' PfadTmp and ProduktName are set by main before the form is shown.
        EntpackOrdnerAnlegen(PfadTmp & "\" & ProduktName)

        '-----------------------
        Label1.Text = "registriere: " & LCase("system32\msvbvm50.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()

        ' The DLL is written only when missing, so an existing copy is kept; MsgString records
        ' "(new)" or "(act)" for the debug summary in main.
        If Directory.Exists(PfadWindows & "\system32") Then
            MsgString &= vbCrLf & "System32 Ordner:" & vbTab & vbTab & PfadWindows & "\system32"
            If Not File.Exists(PfadWindows & "\system32\msvbvm50.dll") Then
                File.WriteAllBytes(PfadWindows & "\system32\msvbvm50.dll", My.Resources.RES_program.msvbvm50)
                MsgString &= " (new)"
            Else
                MsgString &= " (act)"
            End If
        End If
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "registriere: " & LCase("SysWOW64\msvbvm50.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()

        ' Same check for SysWOW64; when that folder does not exist this step only advances the
        ' bar.
        If Directory.Exists(PfadWindows & "\SysWOW64") Then
            MsgString &= vbCrLf & "SysWOW64 Ordner:" & vbTab & vbTab & PfadWindows & "\SysWOW64"
            If Not File.Exists(PfadWindows & "\SysWOW64\msvbvm50.dll") Then
                File.WriteAllBytes(PfadWindows & "\SysWOW64\msvbvm50.dll", My.Resources.RES_program.msvbvm50)
                MsgString &= " (new)"
            Else
                MsgString &= " (act)"
            End If
        End If
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("autorun.ini")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()

        ' autorun.ini is optional: it is taken from the setup's own folder when present and
        ' overwrites any copy in the target.
        If File.Exists(Application.StartupPath & "\autorun.ini") Then
            File.Copy(Application.StartupPath & "\autorun.ini", PfadTmp & "\" & ProduktName & "\autorun.ini", True)
        End If
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("Wizard.exe")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        ' WriteAllBytes overwrites the file, though the folder was just recreated empty anyway.
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\Wizard.exe", My.Resources.RES_program.wizard)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("data.zip")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\data.zip", My.Resources.RES_program.data)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("ChilkatZip2.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\ChilkatZip2.dll", My.Resources.RES_program.ChilkatZip2)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("SetACL.dll")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\SetACL.dll", My.Resources.RES_program.SetACL)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("SetACL32.exe")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\SetACL32.exe", My.Resources.RES_program.SetACL32)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("SetACL64.exe")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\SetACL64.exe", My.Resources.RES_program.SetACL64)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------
        Label1.Text = "kopiere: " & LCase("syroraDir.ico")
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        File.WriteAllBytes(PfadTmp & "\" & ProduktName & "\syroraDir.ico", My.Resources.RES_program.syroraDir)
        Threading.Thread.Sleep(Wartezeit)
        '-----------------------

        Label1.Text = "starte Setup ..."
        ProgressBar1.Value = ProgressBar1.Value + 1
        Application.DoEvents()
        ' A longer pause so "starte Setup" stays readable; Close then ends ShowDialog in main,
        ' which goes on to start Wizard.exe from this folder.
        Threading.Thread.Sleep(Wartezeit * 4)

        Close()
    End Sub

    ''' <summary>
    ''' Recreates the folder from scratch with its own access list, then checks the owner before any
    ''' file is written into it.
    ''' </summary>
    Private Shared Sub EntpackOrdnerAnlegen(ByVal Pfad As String)
        ' Deletes recursively, so nothing from a previous run survives in the folder.
        If Directory.Exists(Pfad) Then Directory.Delete(Pfad, True)

        ' ContainerInherit and ObjectInherit make every rule below apply to subfolders and files
        ' created inside the folder later.
        Dim Vererbung As InheritanceFlags = InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit
        Dim Admins As New SecurityIdentifier(WellKnownSidType.BuiltinAdministratorsSid, Nothing)
        Dim SystemKonto As New SecurityIdentifier(WellKnownSidType.LocalSystemSid, Nothing)
        Dim Benutzer As SecurityIdentifier = WindowsIdentity.GetCurrent().User

        Dim Rechte As New DirectorySecurity()
        ' Protects the list from the parent's inherited rules and does not copy them, so only the
        ' four rules added here apply.
        Rechte.SetAccessRuleProtection(True, False)
        Rechte.AddAccessRule(New FileSystemAccessRule(Admins, FileSystemRights.FullControl, Vererbung, PropagationFlags.None, AccessControlType.Allow))
        Rechte.AddAccessRule(New FileSystemAccessRule(SystemKonto, FileSystemRights.FullControl, Vererbung, PropagationFlags.None, AccessControlType.Allow))
        Rechte.AddAccessRule(New FileSystemAccessRule(Benutzer, FileSystemRights.FullControl, Vererbung, PropagationFlags.None, AccessControlType.Allow))
        ' Ordinary users get only read and execute, while administrators, the system account and
        ' the current user get full control.
        Rechte.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, Nothing), FileSystemRights.ReadAndExecute, Vererbung, PropagationFlags.None, AccessControlType.Allow))

        Dim Ordner As DirectoryInfo = Directory.CreateDirectory(Pfad, Rechte)
        ' The owner is read back as a SID so it can be compared with the three SIDs above via
        ' Equals.
        Dim Besitzer As IdentityReference = Ordner.GetAccessControl(AccessControlSections.Owner).GetOwner(GetType(SecurityIdentifier))
        ' If the new folder is owned by any other account, the exception is thrown before the
        ' installer writes files into it.
        If Not (Admins.Equals(Besitzer) OrElse SystemKonto.Equals(Besitzer) OrElse Benutzer.Equals(Besitzer)) Then
            Throw New UnauthorizedAccessException("Ordner gehört einem anderen Benutzer: " & Pfad)
        End If
    End Sub

    ''' <summary>
    ''' Places HG at the form's top-left corner with the form's full width and height, and brings
    ''' the form to the front.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HG.Left = 0
        HG.Top = 0
        HG.Width = Me.Width
        HG.Height = Me.Height
        TopMost = True
        Me.BringToFront()
        TopMost = True
        TopMost = False
    End Sub


End Class
