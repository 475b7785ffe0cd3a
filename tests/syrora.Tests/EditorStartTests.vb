Imports System.IO
Imports Xunit
Imports syrora.AttributEditor

' 004 (the attribute editor) started as Allplan starts it: the export file of the sample Allplan folder
' (stubs/Allplan, copied to a fresh folder) as argument and Allplan's folders in the environment; the
' main window's Load runs the whole start. Without a licence the editor is the starter version. The
' editor's windows are made on the test's thread, so the test runs alone, not beside other tests' windows.
<Collection("Editor")>
Public Class EditorStartTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "editor-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Beispiel.AllplanKopieren(Root)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub StartLoadsTheSampleIntoTheAttributeTable()
        Modul_Allgemein.StartArgumente = {Path.Combine(Root, "Export", "Beispiel.obj")}
        Using Fenster As New Form_Main
            Fenster.Show()

            ' 31 elements in the file; the starter version loads 25 of them.
            Assert.Equal(Modul_Allgemein.LicType_Basic.NOlic, Modul_Allgemein.Licence)
            Assert.Equal(25, Modul_Allgemein.dt.Rows.Count)
            Assert.Equal(25, Fenster.DatagridViewAuswertung.Rows.Count)
            Assert.Equal("2024", Modul_Allgemein.App_Version)

            ' The header's columns, typed by Allplan's attribute definitions, plus the editor's own.
            Dim Spalten = Modul_Allgemein.dt.Columns
            Assert.Equal("Allright_Bauteil_ID", Spalten("a1").Caption)
            Assert.Equal("a7", Spalten("a7").ColumnName)
            Dim Flaeche = Spalten.Cast(Of DataColumn).Single(Function(c) c.Caption = "VOB_Fläche")
            Assert.Equal(GetType(Decimal), Flaeche.DataType)
            Dim Typ = Spalten(Modul_Allgemein.ColTyp)
            Assert.Equal("Objekttyp", Typ.Caption)

            ' The object types are named from std\objekt.000, and the door gets its wall as parent.
            Dim Tuer = Modul_Allgemein.dt.Select("a1 = '0012TUE0000016813'").Single()
            Assert.Equal("Tür", Tuer(Modul_Allgemein.ColTyp))
            Assert.Equal("0012WAN0000016810", Tuer("a2"))
            Assert.Equal(30D, CDec(Modul_Allgemein.dt.Select("a1 = '0012RAU0000016802'").Single()(Flaeche.ColumnName)))

            Dim Sichtbar = Fenster.DatagridViewAuswertung.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToList()
            Assert.Contains("Bezeichnung", Sichtbar)
            Assert.Contains("Allright_Bauteil_ID", Sichtbar)
        End Using
    End Sub

End Class

<CollectionDefinition("Editor", DisableParallelization:=True)>
Public Class EditorCollection
End Class
