Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' AVA projects and bills of quantities of the area GAEB through Form_AVAprj (pick, rename,
' delete, locks) and the mapping tab's X_DBAdd / X_DBReplace, on a copy of the sample Allplan
' folder. Form_AVAprj reads the main window's default instance, which in the program is the main
' window, so the editor is started as that instance. The dialogs are answered from a timer.
<Collection("Editor")>
Public Class AvaProjectTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "avaprj-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Fenster As Form_Main
    Private ReadOnly Gesperrt As New List(Of String)

    Public Sub New()
        Beispiel.AllplanKopieren(Root)
        Fenster = Global.syrora.AttributEditor.My.MyProject.Forms.Form_Main
        Fenster.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Datei In Gesperrt
            Chattr("-i", Datei)
        Next
        Fenster.Close()
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    Private ReadOnly Property Bereich As String
        Get
            Return Modul_Allgemein.Folder_Data & "\GAEB"
        End Get
    End Property

    Private Sub Ausloesen(nControl As Control, nMethode As String, nArgs As EventArgs)
        nControl.GetType.GetMethod(nMethode, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {nArgs.GetType}, Nothing).Invoke(nControl, {nArgs})
    End Sub

    Private Sub Druecken(nControl As Control)
        Ausloesen(nControl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
    End Sub

    ' The user's way into the area: its interface tab, then the tab "BillOfQuantity".
    Private Sub LvTab()
        Ausloesen(Fenster.tab_TABgaeb, "OnClick", EventArgs.Empty)
        Druecken(Fenster.tab_TAB2)
    End Sub

    ''' <summary>Runs nTun once on the next shown dialog of type T (from a timer, so inside its
    ''' modal loop).</summary>
    Private Shared Sub Bei(Of T As Form)(nTun As Action(Of T))
        Dim Uhr As New Timer With {.Interval = 50}
        AddHandler Uhr.Tick, Sub()
                                 Dim Dialog = Application.OpenForms.OfType(Of T).LastOrDefault()
                                 If Dialog Is Nothing OrElse Not Dialog.Visible Then Return
                                 Uhr.Stop()
                                 Uhr.Dispose()
                                 nTun(Dialog)
                             End Sub
        Uhr.Start()
    End Sub

    ' A rename button of the dialog, answered with nName in the input box.
    Private Sub Umbenennen(nKnopf As Button, nName As String)
        Bei(Of _myInputbox)(Sub(b)
                                b.Controls.OfType(Of TextBox).Single.Text = nName
                                b.DialogResult = DialogResult.OK
                            End Sub)
        nKnopf.PerformClick()
    End Sub

    ' A delete button of the dialog, its question answered Yes.
    Private Sub Loeschen(nKnopf As Button)
        Dim Uhr As New Timer With {.Interval = 50}
        AddHandler Uhr.Tick, Sub()
                                 Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible)
                                 If Box Is Nothing Then Return
                                 Uhr.Stop()
                                 Uhr.Dispose()
                                 Box.DialogResult = DialogResult.Yes
                                 Box.Close()
                             End Sub
        Uhr.Start()
        nKnopf.PerformClick()
    End Sub

    Private Sub Ordner(ParamArray nOrdner() As String)
        For Each o In nOrdner
            Directory.CreateDirectory(Bereich & "\" & o)
        Next
    End Sub

    ' The Allplan project mapped to Haus / LV1 (so the tab opens them without the dialog).
    Private Sub Zugeordnet(Optional nMappingLV1 As String = "", Optional nMappingLV2 As String = "")
        Ordner("Haus\LV1", "Haus\LV2")
        File.WriteAllText(Bereich & "\Mapping.ini", "[Mapping]" & vbCrLf & Modul_Allgemein.Allpl_PrjName & ".PRJ=Haus" & vbCrLf & Modul_Allgemein.Allpl_PrjName & ".BOQ=LV1" & vbCrLf, System.Text.Encoding.Unicode)
        If nMappingLV1 <> "" Then File.WriteAllText(Bereich & "\Haus\LV1\MAPPING.ini", nMappingLV1, System.Text.Encoding.Unicode)
        If nMappingLV2 <> "" Then File.WriteAllText(Bereich & "\Haus\LV2\MAPPING.ini", nMappingLV2, System.Text.Encoding.Unicode)
        LvTab()
    End Sub

    Private Function Knoten() As String()
        Return Fenster.FilterList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ' A lock file that cannot be deleted, as another editor's open lock is on Windows (on Linux an
    ' open file can be deleted, so the test makes it immutable).
    Private Sub FremdeSperre(nDatei As String)
        File.WriteAllText(nDatei, "Kollege (PC7)")
        Chattr("+i", nDatei)
        Gesperrt.Add(nDatei)
    End Sub

    Private Shared Sub Chattr(nArt As String, nDatei As String)
        Using p = Process.Start(New ProcessStartInfo("chattr", nArt & " """ & Path.GetFullPath(nDatei.Replace("\", "/")) & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub NewProjectAndBillOfQuantitiesArePickedOpenedAndLocked()
        Bei(Of Form_AVAprj)(Sub(d)
                                d.x_Prj.Text = "Haus"
                                d.x_Lv.Text = "LV1"
                                Druecken(d.ButOk)
                            End Sub)
        LvTab()

        Assert.True(Directory.Exists(Bereich & "\Haus\LV1"))
        Dim Zuordnung = New INIunicode(Bereich & "\Mapping.ini")
        Assert.Equal("Haus", Zuordnung.WertLesen("Mapping", Modul_Allgemein.Allpl_PrjName & ".PRJ"))
        Assert.Equal("LV1", Zuordnung.WertLesen("Mapping", Modul_Allgemein.Allpl_PrjName & ".BOQ"))
        Assert.Contains(Modul_Allgemein.Allpl_NameUser, File.ReadAllText(Bereich & "\Haus\" & Modul_Allgemein.Allpl_NameUser & ".lck"))
        Assert.True(File.Exists(Bereich & "\Haus\LV1.lck"))
        Assert.True(Fenster.pan_Tab2.Visible)
    End Sub

    ' Renames keep to new names (an existing one, in any case, is refused); OK opens the renamed.
    <Fact>
    Public Sub ProjectAndBillOfQuantitiesAreRenamedButNotToAnExistingName()
        Ordner("Nachbar")
        Zugeordnet()
        Bei(Of Form_AVAprj)(Sub(d)
                                Umbenennen(d.x_LvR, "lv2")
                                Umbenennen(d.x_LvR, "LV3")
                                Umbenennen(d.x_PrjR, "nachbar")
                                Umbenennen(d.x_PrjR, "Villa")
                                Druecken(d.ButOk)
                            End Sub)
        Druecken(Fenster.AVAname)

        Assert.Equal({"LV2", "LV3"}, Directory.GetDirectories(Bereich & "\Villa").Select(Function(o) Path.GetFileName(o)).OrderBy(Function(o) o).ToArray())
        Assert.False(Directory.Exists(Bereich & "\Haus"))
        Assert.True(Directory.Exists(Bereich & "\Nachbar"))
        Assert.Equal("LV3", New INIunicode(Bereich & "\Mapping.ini").WertLesen("Mapping", Modul_Allgemein.Allpl_PrjName & ".BOQ"))
        Assert.True(File.Exists(Bereich & "\Villa\LV3.lck"))
    End Sub

    ' Deleting the open bill of quantities and then its project; cancelled, the editor lets them go.
    ' After each delete its button is off, so a second press can't delete the project or the area.
    <Fact>
    Public Sub BillOfQuantitiesAndProjectAreDeleted()
        Zugeordnet()
        File.WriteAllText(Bereich & "\Haus\LV1\GAEB.ini", "x")
        Dim LvListe As String() = Nothing
        Dim Knoepfe As New List(Of Boolean)
        Bei(Of Form_AVAprj)(Sub(d)
                                Loeschen(d.x_LvD)
                                LvListe = d.x_Lv.Items.Cast(Of String).ToArray()
                                Knoepfe.Add(d.x_LvD.Enabled)
                                Loeschen(d.x_PrjD)
                                Knoepfe.Add(d.x_PrjD.Enabled)
                                Druecken(d.ButCancel)
                            End Sub)
        Druecken(Fenster.AVAname)

        Assert.Equal({"LV2"}, LvListe)
        Assert.Equal({False, False}, Knoepfe)
        Assert.True(Directory.Exists(Bereich))
        Assert.False(Directory.Exists(Bereich & "\Haus"))
        Assert.False(File.Exists(Bereich & "\Haus\LV1.lck"))
        Assert.Equal("", Modul_Allgemein.AVAprj)
    End Sub

    ' A lock that cannot be removed marks the project (no rename, no delete, the holder as tooltip)
    ' or bars the bill of quantities (no OK); a stale lock is removed and the bill may be opened.
    <Fact>
    Public Sub LockedProjectAndBillOfQuantitiesAreShownAndBarred()
        Ordner("Haus\LV1", "Haus\LV2")
        FremdeSperre(Bereich & "\Haus\Kollege.lck")
        FremdeSperre(Bereich & "\Haus\LV1.lck")
        File.WriteAllText(Bereich & "\Haus\LV2.lck", "alt")
        Dim Befund As New List(Of Object)
        Bei(Of Form_AVAprj)(Sub(d)
                                d.x_Prj.Text = "Haus"
                                d.x_Lv.Text = "LV1"
                                Befund.AddRange({d.x_PrjP.BackColor, d.x_PrjR.Enabled, d.x_PrjD.Enabled, d.ToolTipInfo.GetToolTip(d.x_Prj).Contains("Kollege (PC7)"), d.ButOk.Enabled, d.x_LvD.Enabled})
                                d.x_Lv.Text = "LV2"
                                Befund.AddRange({d.ButOk.Enabled, d.x_LvD.Enabled})
                                Druecken(d.ButCancel)
                            End Sub)
        LvTab()

        Assert.Equal(New Object() {Color.Red, False, False, True, False, False, True, True}, Befund.ToArray())
        Assert.False(File.Exists(Bereich & "\Haus\LV2.lck"))
        Assert.Equal("", Modul_Allgemein.AVAprj)
    End Sub

    Private Const Wand As String = "1.0.Name=Wände\Außenwand" & vbCrLf & "1.0.Filter=[Objektname] Wand" & vbCrLf & "1.1.Formula=#VOB_Fläche#" & vbCrLf & "1.1.WBS=2.1.10" & vbCrLf

    ' X_DBAdd adds the mappings of another bill of quantities (old ".GAEB=" keys brought up to
    ' ".WBS=" first, with a dated backup) to the open one's; a mapping already there stays single.
    <Fact>
    Public Sub MappingsOfAnotherBillOfQuantitiesAreAdded()
        Zugeordnet("[MAPPING]" & vbCrLf & Wand,
                   "[MAPPING]" & vbCrLf & Wand & "2.0.Name=Erde" & vbCrLf & "2.0.Filter=[Objektname] Raum" & vbCrLf & "2.1.Formula=#VOB_Fläche#" & vbCrLf & "2.1.GAEB=1.1.10" & vbCrLf)
        Assert.Equal({"Wände"}, Knoten())
        Bei(Of Form_AVAprj)(Sub(d)
                                d.x_Lv.Text = "LV2"
                                Druecken(d.ButOk)
                            End Sub)
        Ausloesen(Fenster.X_DBAdd, "OnClick", EventArgs.Empty)

        Assert.Equal({"Erde", "Wände"}, Knoten())
        Assert.Single(Fenster.FilterList.Nodes(1).Nodes.Cast(Of TreeNode))
        Assert.Equal("1.1.10", CType(Fenster.FilterList.Nodes(0).Tag, String())(2))
        Assert.Contains("2.1.WBS=1.1.10", File.ReadAllText(Bereich & "\Haus\LV2\MAPPING.ini", System.Text.Encoding.Unicode))
        Assert.True(File.Exists(Bereich & "\Haus\LV2\MAPPING." & Date.Today.ToString("yyyyMMdd") & ".ini"))
    End Sub

    ' Closing the window keeps the mappings changed since the bill was opened, and its place.
    <Fact>
    Public Sub ClosingKeepsTheChangedMappingsAndTheWindowsPlace()
        Zugeordnet("[MAPPING]" & vbCrLf & Wand & "2.0.Name=Erde" & vbCrLf & "2.0.Filter=[Objektname] Raum" & vbCrLf & "2.1.Formula=#VOB_Fläche#" & vbCrLf & "2.1.WBS=1.1.10" & vbCrLf)
        Ausloesen(Fenster.tab_TAB3, "OnClick", EventArgs.Empty)
        Fenster.FilterList.SelectedNode = Fenster.FilterList.Nodes(0)
        Loeschen(Fenster.X_Del)
        Fenster.Location = New Point(37, 41)
        Fenster.Close()

        Dim Zuordnung = File.ReadAllText(Bereich & "\Haus\LV1\MAPPING.ini", System.Text.Encoding.Unicode)
        Assert.Contains("Wände\Außenwand", Zuordnung)
        Assert.DoesNotContain("Erde", Zuordnung)
        Assert.Equal("37", Modul_Allgemein.Ini_USER.WertLesen("Program", "Left"))
    End Sub

    ' X_DBReplace puts another bill of quantities' MAPPING.ini in place of the open one's (kept in
    ' Backup) and shows its mappings and display settings.
    <Fact>
    Public Sub MappingOfAnotherBillOfQuantitiesReplacesTheOwn()
        Dim Eigene = "[MAPPING]" & vbCrLf & Wand
        Dim Andere = "[GAEB]" & vbCrLf & "TextVisible=0" & vbCrLf & "[MAPPING]" & vbCrLf & "1.0.Name=Erde" & vbCrLf & "1.0.Filter=[Objektname] Raum" & vbCrLf & "1.1.Formula=#VOB_Fläche#" & vbCrLf & "1.1.WBS=1.1.10" & vbCrLf
        Zugeordnet(Eigene, Andere)
        Bei(Of Form_AVAprj)(Sub(d)
                                d.x_Lv.Text = "LV2"
                                Druecken(d.ButOk)
                            End Sub)
        Ausloesen(Fenster.X_DBReplace, "OnClick", EventArgs.Empty)

        Assert.Equal({"Erde"}, Knoten())
        Assert.Equal(Andere, File.ReadAllText(Bereich & "\Haus\LV1\MAPPING.ini", System.Text.Encoding.Unicode))
        Assert.Equal(Eigene, File.ReadAllText(Bereich & "\Haus\LV1\Backup\MAPPING.ini", System.Text.Encoding.Unicode))
        Assert.False(CBool(GetType(Form_Main).GetField("AVAshowText", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster)))
    End Sub

End Class
