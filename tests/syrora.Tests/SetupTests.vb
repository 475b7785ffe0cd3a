Imports System.IO
Imports System.Threading
Imports Xunit

' 003 (the setup) started through its own entry point, Modul_Start.main, in this process (run as root,
' as the setup asks), with %windir% pointed at a fresh folder. Under a bare Xvfb the progress form is shown
' but never activated, so the test closes it once it is there, then the message that the wizard can't start;
' the unpacking it would do when activated needs Windows (WindowsIdentity.User, folder ACLs) and cannot be
' checked under Mono.
Public Class SetupTests
    <Fact>
    Public Sub Start_FillsTheIniGateInWindir_ThenShowsTheProgressForm()
        Dim win = Path.Combine(Path.GetTempPath(), "setup-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(win)
        Dim windir = Environment.GetEnvironmentVariable("windir")
        Environment.SetEnvironmentVariable("windir", win)
        Try
            Dim start As New Thread(Sub() GetType(syrora.Setup.Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)) With {.IsBackground = True}
            start.SetApartmentState(ApartmentState.STA)
            start.Start()
            Dim form As Form = Nothing
            For i = 1 To 300
                form = Application.OpenForms.OfType(Of syrora.Setup.Form1).FirstOrDefault
                If form IsNot Nothing OrElse Not start.IsAlive Then Exit For
                Thread.Sleep(100)
            Next
            Assert.NotNull(form)
            Dim gate = New syrora.Setup.INIansi(Path.Combine(win, "syrora.ini")).WertLesen("ListenGenerator", "setup")
            Assert.Matches("^\d{4}-\d\d-\d\d - \d\d:\d\d:\d\d$", gate)
            form.BeginInvoke(New MethodInvoker(AddressOf form.Close))
            ' Nothing was unpacked, so the wizard can't start: the setup says so before it ends.
            Dim box As Form = Nothing
            For i = 1 To 300
                box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name.Contains("MessageBox"))
                If box IsNot Nothing OrElse Not start.IsAlive Then Exit For
                Thread.Sleep(100)
            Next
            Assert.NotNull(box)
            Assert.Equal("Fehler", box.Text)
            box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
            Assert.True(start.Join(60000), "the setup did not end after its message closed")
        Finally
            Environment.SetEnvironmentVariable("windir", windir)
            Directory.Delete(win, True)
        End Try
    End Sub
End Class
