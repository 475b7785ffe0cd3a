Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' 004's licence dialog and the main window's help, tabs, panel and InfoBox, run
' from the editor's start on a copy of the sample Allplan folder (as EditorStartTests does). No key
' is made: the editor is the starter version, and a key entered in the dialog is a wrong one.
Public MustInherit Class EditorFensterTest
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "editor-" & Guid.NewGuid().ToString("N"))
    Protected Fenster As Form_Main

    Protected Sub Starten()
        Beispiel.AllplanKopieren(Root)
        Fenster = New Form_Main
        Fenster.Show()
        ' The licence files (csp.ini) are looked for in the program folder: here the test's copy.
        Modul_Allgemein.Folder_LG = Root
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Fenster IsNot Nothing Then Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    ' Raises a mouse event of a control as a click of the left button would.
    Protected Shared Sub Maus(nControl As Control, Optional nEreignis As String = "OnMouseDown")
        GetType(Control).GetMethod(nEreignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(nControl, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub

    ''' <summary>
    ''' Runs the steps, each once its window is open, while the program waits in a dialog; a step
    ''' returns False while its window is not there yet. A step's action runs after the timer's
    ''' tick, so it may open the next dialog.
    ''' </summary>
    Protected Shared Function Schritte(ParamArray nSchritte() As Func(Of Form, Boolean)) As Timer
        Dim Nr As Integer = 0, Takte As Integer = 0
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 If Nr >= nSchritte.Length Then Uhr.Stop() : Exit Sub
                                 ' A dialog that is still open after 30 s is closed, so a failing
                                 ' test ends instead of waiting for ever.
                                 Takte += 1
                                 If Takte > 150 Then
                                     For Each Offen As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If Offen.Modal Then Offen.Close()
                                     Next
                                 End If
                                 For Each Offen As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     Dim Fenster As Form = Offen
                                     If nSchritte(Nr)(Fenster) Then
                                         Nr += 1
                                         Exit For
                                     End If
                                 Next
                             End Sub
        Uhr.Start()
        Return Uhr
    End Function

    ' A step that waits for the window titled nTitel and hands it to nTun after the tick.
    Protected Shared Function Bei(nTitel As String, nTun As Action(Of Form)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.Text <> nTitel OrElse Not f.Visible Then Return False
                   f.BeginInvoke(Sub() nTun(f))
                   Return True
               End Function
    End Function

    Protected Shared Function BeiLizenz(nTun As Action(Of Form_Licence)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If TypeOf f IsNot Form_Licence OrElse Not f.Visible Then Return False
                   f.BeginInvoke(Sub() nTun(CType(f, Form_Licence)))
                   Return True
               End Function
    End Function

End Class

<Collection("Editor")>
Public Class LicenceTests
    Inherits EditorFensterTest

    <Fact>
    Public Sub LicenceButtonShowsTheDialogWithTheStarterVersionState()
        Starten()
        Dim Hinweis As String = Nothing, Aktiviert As Object = Nothing, Freischalten As Boolean
        Using Uhr = Schritte(BeiLizenz(Sub(d)
                                           Hinweis = d.aLB5.Text
                                           Aktiviert = d.AP_AE.Tag
                                           Freischalten = d.LicAP_AE.Enabled
                                           Maus(d.But_Close)
                                       End Sub))
            Maus(Fenster.But_Lic)
        End Using

        Assert.Equal(Modul_Allgemein.LicType_Basic.NOlic, Modul_Allgemein.Licence)
        Assert.Contains("Starterversion", Hinweis)
        Assert.Equal("FALSE", Aktiviert)
        Assert.True(Freischalten)
    End Sub

    <Fact>
    Public Sub WrongKeyEnteredInTheDialogIsStoredAndLeavesTheStarterVersion()
        Starten()
        Using Uhr = Schritte(BeiLizenz(Sub(d) d.LicAP_AE.PerformClick()),
                             Bei("Aktivierung", Sub(f)
                                                    f.Controls.OfType(Of TextBox).Single().Text = "12345"
                                                    f.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                                                End Sub),
                             Bei(Modul_Allgemein.App_Title, Sub(f) f.Close()))
            Maus(Fenster.But_Lic1)
        End Using

        ' Written as the dialog writes a workstation key; the check that follows refuses it.
        Assert.Equal("12345", INIansiDirect.DirectRead(Path.Combine(Root, "csp.ini"), "Listengenerator", "LizenzV6-" & Modul_Allgemein.Computer_Name, "", 1024))
        Assert.Equal(Modul_Allgemein.LicType_Basic.NOlic, Modul_Allgemein.Licence)
        Assert.Equal(25, Modul_Allgemein.dt.Rows.Count)
    End Sub

    <Fact>
    Public Sub WrongServerKeyIsRefused()
        Starten()
        Dim Server As String = Path.Combine(Root, "Lizenzserver")
        Directory.CreateDirectory(Server)
        INIansiDirect.DirectWrite(Path.Combine(Root, "csp.ini"), "Listengenerator", "Pfad", Server)
        INIansiDirect.DirectWrite(Path.Combine(Server, "lizenz.ini"), "Admin", "LizenzV6", "12345")

        Modul_Allgemein.LicenseCheck()

        Assert.Equal(Server, Modul_Allgemein.LGservPfad)
        Assert.NotEqual("---", Modul_Allgemein.dorrezoLG_SN2)
        Assert.Equal(Modul_Allgemein.LicType_Basic.NOlic, Modul_Allgemein.Licence)
    End Sub

End Class

<Collection("Editor")>
Public Class WindowTests
    Inherits EditorFensterTest

    <Fact>
    Public Sub HelpButtonShowsTheHelpDocumentsFound()
        Starten()
        Assert.False(Fenster.But_Help.Visible)

        ' A help document in the program folder; the window is laid out again as after a reload.
        Modul_Allgemein.Folder_Application = Root
        File.WriteAllText(Path.Combine(Root, "syrora AttributEditor.pdf"), "%PDF-1.4")
        GetType(Form_Main).GetMethod("FormInit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {True})
        Assert.True(Fenster.But_Help.Visible)

        Maus(Fenster.But_Help)

        Dim HelpMenu As ContextMenuStrip = CType(GetType(Form_Main).GetField("HelpMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster), ContextMenuStrip)
        Assert.True(HelpMenu.Visible)
        Assert.Equal(Root & "\syrora AttributEditor.pdf", HelpMenu.Items(0).Tag)
        HelpMenu.Close()
    End Sub

    <Fact>
    Public Sub PanelButtonOpensAndClosesTheLeftPanelAndKeepsItsState()
        Starten()
        Assert.False(Fenster.PanelLinks.Visible)

        Maus(Fenster.But_PanelOnOff)
        Assert.True(Fenster.PanelLinks.Visible)
        Assert.Equal(Fenster.PanelLinks.Width.ToString, Modul_Allgemein.Ini_USER.WertLesen("Program", "Panel1"))

        Maus(Fenster.But_PanelOnOff)
        Assert.False(Fenster.PanelLinks.Visible)
        Assert.Equal("-" & Fenster.PanelLinks.Width, Modul_Allgemein.Ini_USER.WertLesen("Program", "Panel1"))
    End Sub

    <Fact>
    Public Sub AllplanTabShowsItsPage()
        Starten()
        Fenster.pan_Tab1.Visible = False
        Fenster.pan_Tab2.Visible = True

        Fenster.tab_TAB1.PerformClick()

        Assert.True(Fenster.pan_Tab1.Visible)
        Assert.False(Fenster.pan_Tab2.Visible)
        Assert.Equal(Color.White, Fenster.tab_TAB1.BackColor)
    End Sub

    <Fact>
    Public Sub InfoBoxShowsTheJobAndItsCancelButtonStopsIt()
        Starten()
        Fenster.FormSperren("Zeile 1", Nothing, True, True)
        Assert.True(Fenster.Info.Visible)
        Assert.Equal("Zeile 1", Fenster.Info.Text)

        Maus(Fenster.InfoCancel, "OnClick")

        Assert.True(CBool(GetType(Form_Main).GetField("InfoBoxCancel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster)))
        Fenster.FormFrei()
    End Sub

End Class
