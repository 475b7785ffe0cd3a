Imports System.IO
Imports Xunit

' 002 (the Allplan bridge) run as its callers run it: the built exe started with no arguments from bin\
' of a fresh folder, csp.ini in that folder (bin's parent), %TEMP% inside it, and the Allplan stand-in's
' project data named by ALLPLAN_STANDIN. Each test reads csp.ini and the stand-in's journal afterwards.
Public Class BridgeTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new instance and so a fresh GUID-named folder, which Dispose deletes
    ''' recursively; runs never share csp.ini, temp files or the journal.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bridge-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Passed as TEMP, TMP and TMPDIR, so the "select", "allpl.xac" and "report.xac" files the
    ''' tests write here are what the exe finds in its temp folder.
    ''' </summary>
    Private ReadOnly Temp As String = Path.Combine(Root, "temp")
    Private ReadOnly Prj As String = Path.Combine(Root, "prj")
    Private ReadOnly DataFile As String = Path.Combine(Root, "allplan.xml")

    ' File set 3 is active: 12 in the foreground, 20 background-active. File set 0 holds 12 and a passive 20.
    ' 31 is in no file set. 16841 is a smart symbol, 5 a room, 7 and 9 plain elements.
    Private ReadOnly Data As XElement =
        <allplan><project name="Haus" number="2024-01" path=<%= Prj %>>
            <attribute name="Bauherr" value="Meier &amp; Sohn"/><attribute name="Ort" value="Linz"/>
            <fileset number="0"><file number="12" state="AllActiveForeground"/><file number="20" state="AllPassive"/></fileset>
            <fileset number="3" active="true"><file number="12" state="AllActiveForeground"/><file number="20" state="AllBackgroundActive"/></fileset>
            <element id="0012 - 16841" file="12" nr="16841" box="100 200 300 400"/>
            <element id="0020 - 5" file="20" nr="5" floor="1000,2000 3000,2000 3000,2500 1000,2500"/>
            <element id="0031 - 7" file="31" nr="7"/>
            <element id="0012 - 9" file="12" nr="9"/>
        </project></allplan>

    ''' <summary>
    ''' The exe goes into bin, so csp.ini written to Root is in bin's parent folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Root, "bin"))
        Directory.CreateDirectory(Temp)
        Directory.CreateDirectory(Prj)
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        For Each f In {"syroraallplanLGallCOM.exe", "NALLCOMSERVERLib.dll"}
            File.Copy(Path.Combine(here, f), Path.Combine(Root, "bin", f))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    ' Writes csp.ini with [ListenGenerator] and the given lines, runs 002 and returns csp.ini afterwards.
    Private Function Run(data As XElement, ParamArray lines() As String) As String
        ' Clearing the journal first means Journal() shows only this run's calls; File.Delete does
        ' not throw when the file is missing.
        File.Delete(Path.ChangeExtension(DataFile, ".journal"))
        ' The header comes first, so lines such as "[AllplanPrj]" passed in open further sections
        ' after the ListenGenerator keys.
        File.WriteAllText(Path.Combine(Root, "csp.ini"), "[ListenGenerator]" & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf)
        If data IsNot Nothing Then data.Save(DataFile) Else File.Delete(DataFile)
        Dim exe = Path.Combine(Root, "bin", "syroraallplanLGallCOM.exe")
        ' Mono.Runtime exists only under Mono; there the exe is started through mono with its
        ' quoted path.
        Dim onMono = Type.GetType("Mono.Runtime") IsNot Nothing
        ' UseShellExecute must be False for the EnvironmentVariables set below to reach the
        ' process.
        Dim psi As New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """", "")) With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("ALLPLAN_STANDIN") = DataFile
        ' Windows reads TEMP or TMP and Unix reads TMPDIR, so all three point at Temp.
        For Each v In {"TEMP", "TMP", "TMPDIR"}
            psi.EnvironmentVariables(v) = Temp
        Next
        ' Exit code 0 is expected even for error answers, which the bridge writes into csp.ini
        ' instead.
        Using p = Process.Start(psi)
            Assert.True(p.WaitForExit(60000), "002 did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
        Return File.ReadAllText(Path.Combine(Root, "csp.ini"))
    End Function

    Private Function Journal() As String()
        Dim j = Path.ChangeExtension(DataFile, ".journal")
        Return If(File.Exists(j), File.ReadAllLines(j), {})
    End Function

    <Fact>
    Public Sub Pruef_AnswersOk_OrBearbeitungsmodusWithoutAllplan()
        Assert.Contains("extern=ok", Run(Data, "extern=pruef"))
        Assert.Contains("extern=Allplan befindet sich im Bearbeitungsmodus!", Run(Nothing, "extern=pruef"))
    End Sub

    <Fact>
    Public Sub NoActiveProject_IsReported()
        ' The root has no project element, so no active project is found.
        Assert.Contains("extern=Allplan: Aktives Projekt konnte nicht ermittelt werden!", Run(<allplan/>, "extern=pruef"))
    End Sub

    <Fact>
    Public Sub PrjPfad_WritesPathNumberAndStdOrPrjFromProjectCfg()
        ' Mixed-case values come out upper-case (stift=prj gives STIFT=PRJ); keys missing from
        ' project.cfg, such as MUSTER or ATTR, come out as STD.
        File.WriteAllText(Path.Combine(Prj, "project.cfg"), "stift=prj" & vbCrLf & "LAYER=PRJ" & vbCrLf & "FONTS=STD" & vbCrLf)
        ' Alt=1 disappears, so the AllplanPrj section is replaced, not merged.
        Dim ini = Run(Data, "extern=PrjPfad", "[AllplanPrj]", "Alt=1")
        Assert.Contains("extern=ok", ini)
        Assert.DoesNotContain("Alt=1", ini)
        For Each kv In {"Path=" & Prj, "Number=2024-01", "STIFT=PRJ", "FONTS=STD", "MUSTER=STD", "LISTEN=STD", "LAYER=PRJ", "ASW=STD", "ATTR=STD"}
            ' The trailing line break makes each value match a whole line, not just a prefix.
            Assert.Contains(kv & vbCrLf, ini)
        Next
    End Sub

    ' ZeName=true switches to file set 0; passive 20 is made background-active, 31 attached first; an
    ' unknown ID is skipped and the others are still marked.
    <Fact>
    Public Sub Select_LoadsTheFilesAndMarksTheElements()
        ' 0012 - 99999 is in no element; 12 needs no loading since it is foreground in file set 0.
        File.WriteAllLines(Path.Combine(Temp, "select"), {"0012 - 16841", "0012 - 99999", "0020 - 5", "0031 - 7"})
        Assert.Contains("extern=Daten wurden an das CAD-System gesendet", Run(Data, "extern=select", "ZeName=true"))
        Assert.Equal({"ChangeActiveFileSet(0)", "ApplyProject()", "ResetMark()",
                      "SetBackgroundActive(20)", "ApplyProject()", "Attach(31)", "SetBackgroundActive(31)", "ApplyProject()",
                      "FindAndMarkElementsByComponentID(0012 - 16841, True)", "FindAndMarkElementsByComponentID(0020 - 5, True)",
                      "FindAndMarkElementsByComponentID(0031 - 7, True)"}, Journal())
    End Sub

    <Fact>
    Public Sub Select_WithoutSelectFile_WritesNothing()
        Assert.Contains("extern=select", Run(Data, "extern=select"))
        Assert.Empty(Journal())
    End Sub

    ' The sendFile file, else %TEMP%\allpl.xac, else %TEMP%\report.xac.
    <Fact>
    Public Sub Senden_HandsTheAttributeFileToAVAImport()
        Dim own = Path.Combine(Root, "own.xac")
        ' Each pass writes one file, runs, then deletes it: pass one has sendFile's own file, pass
        ' two only allpl.xac, pass three only report.xac, testing the fallback order. The line
        ' names element 7 in file 31, hence the Attach(31) calls.
        For Each f In {own, Path.Combine(Temp, "allpl.xac"), Path.Combine(Temp, "report.xac")}
            File.WriteAllText(f, "0031 - 7;Name;Wert" & vbCrLf)
            Assert.Contains("extern=Daten wurden an das CAD-System gesendet", Run(Data, "extern=senden", "sendFile=" & own))
            Dim j = Journal()
            Assert.Equal({"ResetMark()", "Attach(31)", "SetBackgroundActive(31)", "ApplyProject()"}, j.Take(4))
            Assert.EndsWith(Path.GetFileName(f) & ", 0)", j(4))
            File.Delete(f)
        Next
    End Sub

    ' A smart symbol zooms to its box, a room to its floor, else the SVG polygon (y mirrored) is used.
    <Fact>
    Public Sub Zoomen_ZoomsToSymbolRoomOrPolygon()
        ' Worked margins: the box 100..300 by 200..400 widened by 250 gives -150, -50, 550, 650;
        ' the floor 1000..3000 by 2000..2500 gives 750, 1750, 3250, 2750; the polygon's y values
        ' -20 and -40 mirror to 20..40, giving -240, -230, 280, 290; the third axis is always
        ' 0..1000.
        For Each c In {({"zoomid=0012 - 16841"}, "-150, -50, 0, 550, 650, 1000"),
                       ({"zoomid=0020 - 5"}, "750, 1750, 0, 3250, 2750, 1000"),
                       ({"polygon=<polygon points='10 -20 30 -40' />"}, "-240, -230, 0, 280, 290, 1000")}
            Assert.Contains("zoomen=ok", Run(Data, {"extern=zoomen"}.Concat(c.Item1).ToArray()))
            Assert.Contains("ChangeActiveViewClipping(" & c.Item2 & ")", Journal())
            ' Each zoomen run ends with the label update service call.
            Assert.Equal("Service(Update_Label)", Journal().Last())
        Next
    End Sub

    <Fact>
    Public Sub Zoomid_ZoomsAroundTheElement()
        Assert.Contains("zoomid=ok", Run(Data, "extern=zoomid", "zoomid=0012 - 16841"))
        ' zoomid pads by 500 and sets the third axis to 0..10000: the box gives 100-500=-400 and
        ' 400+500=900, the floor 1000-500=500 and 2500+500=3000; it makes no label update call.
        Assert.Equal({"ChangeActiveViewClipping(-400, -300, 0, 800, 900, 10000)"}, Journal())
        Assert.Contains("zoomid=ok", Run(Data, "extern=zoomid", "zoomid=0020 - 5"))
        Assert.Equal({"ChangeActiveViewClipping(500, 1500, 0, 3500, 3000, 10000)"}, Journal())
    End Sub

    ' An unknown ID, one whose drawing file is not loaded, or a plain element zooms nothing (zoomen does not fall
    ' back to the polygon).
    <Fact>
    Public Sub UnknownId_ZoomsNothing()
        Assert.DoesNotContain("zoomen=ok", Run(Data, "extern=zoomen", "zoomid=0012 - 99999", "polygon=<polygon points='10 -20 30 -40' />"))
        Assert.Empty(Journal())
        ' File 31 is in no file set, so nothing is loaded and the answer line stays unchanged.
        Assert.Contains("zoomid=0031 - 7", Run(Data, "extern=zoomid", "zoomid=0031 - 7"))
        Assert.Empty(Journal())
        ' Element 9 has neither box nor floor.
        Assert.Contains("zoomid=0012 - 9", Run(Data, "extern=zoomid", "zoomid=0012 - 9"))
        Assert.Empty(Journal())
    End Sub

    <Fact>
    Public Sub PrjAttrib_WritesHeaderReplaceListAndProjectAttributes()
        Dim xml = Path.Combine(Root, "attr.xml"), logo = Path.Combine(Root, "logo.png")
        ' Only the logo's path is checked, so an empty file is enough.
        File.WriteAllText(logo, "")
        ' The ampersand in Address1 checks that the value survives XML escaping.
        Assert.Contains("PrjAttrib=ok", Run(Data, "extern=PrjAttrib", "XMLfile=" & xml, "Address1=Bau & Co", "Logo=" & logo))
        ' FF FE is the UTF-16 little-endian byte order mark.
        Assert.Equal({&HFF, &HFE}, File.ReadAllBytes(xml).Take(2).Select(Function(b) CInt(b)))
        Dim d = XDocument.Load(xml).Root
        Assert.Equal("Bau & Co", d.<header>.<attribute001>.<value>.Value)
        Assert.Equal(logo, d.<header>.<image>.<value>.Value)
        Dim r = d.<replace>.Elements().Select(Function(e) e.<name>.Value & "=" & e.<value>.Value).ToList()
        Assert.Equal({"Allplan_ProjektName=Haus", "Allplan_ProjektNummer=2024-01", "Allplan_ProjektPfad=" & Prj}, r.Take(3))
        ' Project attributes start at the eleventh replace entry, named attribute011; Skip(10)
        ' matching exactly two entries shows nothing follows Bauherr and Ort.
        Assert.Equal({"Bauherr=Meier & Sohn", "Ort=Linz"}, r.Skip(10))
        Assert.Equal("attribute011", d.<replace>.Elements().ElementAt(10).Name.LocalName)
    End Sub
End Class
