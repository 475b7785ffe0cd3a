Imports System.IO
Imports Xunit
Imports syrora.AttributEditor

' The WBS table (Form_Tabelle): the outline numbers the mappings use (MAPPING.ini), looked up
' by key in the bill of quantities in use (wbs2id, wbs2qu) and in the new one (id2wbs, id2qu); OK
' writes the new numbers of the changed ones back into the mappings.
<Collection("Editor")>
Public Class WbsTableTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "wbs-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Root)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub OkTakesTheNewNumberOfAChangedPositionIntoEveryMappingLine()
        Dim Mapping As New syrora.AttributEditor.INIunicode(Path.Combine(Root, "MAPPING.ini"))
        Mapping.WertSchreiben("Mapping", "1.0.Name", "Wände")
        Mapping.WertSchreiben("Mapping", "1.1.WBS", "01.0010")
        Mapping.WertSchreiben("Mapping", "1.2.WBS", "01.0020")
        Mapping.WertSchreiben("Mapping", "2.0.Name", "Decken")
        Mapping.WertSchreiben("Mapping", "2.1.WBS", "01.0010")
        Mapping.WertSchreiben("Mapping", "2.2.WBS", "03.0010")
        Dim Alt As New syrora.AttributEditor.INIunicode(Path.Combine(Root, "alt.ini"))
        Alt.WertSchreiben("wbs2id", "01.0010", "K1")
        Alt.WertSchreiben("wbs2id", "01.0020", "K2")
        Alt.WertSchreiben("wbs2id", "03.0010", "K3")
        Dim Neu As New syrora.AttributEditor.INIunicode(Path.Combine(Root, "neu.ini"))
        Neu.WertSchreiben("id2wbs", "K1", "01.0015")
        Neu.WertSchreiben("id2wbs", "K2", "01.0020")

        Using Tabelle As New Form_Tabelle
            Assert.True(Tabelle.Initialize(Mapping.Pfad, Alt.Pfad, Neu.Pfad, 10, 10))
            Tabelle.Show()
            Tabelle.speichern()
        End Using

        ' 01.0010 moved to 01.0015 in both mappings; 01.0020 stayed, 03.0010 is gone from the new bill.
        Assert.Equal("01.0015", Mapping.WertLesen("Mapping", "1.1.WBS"))
        Assert.Equal("01.0015", Mapping.WertLesen("Mapping", "2.1.WBS"))
        Assert.Equal("01.0020", Mapping.WertLesen("Mapping", "1.2.WBS"))
        Assert.Equal("03.0010", Mapping.WertLesen("Mapping", "2.2.WBS"))
    End Sub

End Class
