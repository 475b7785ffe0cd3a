Imports System.IO
Imports Xunit
Imports syrora.AttributEditor

' The table's cell menu (a right click into the selected cells, as the program builds the menu):
' deleting the selected cells' values in Allplan, marking them to be sent again, and taking a parent's
' value into the rows' own column.
<Collection("Editor")>
Public Class AllplanCellTests
    Inherits AllplanUmgebung

    Private Function Importe() As String()()
        Return Enumerable.Range(1, 20).Select(Function(n) Path.ChangeExtension(DataFile, ".import" & n)).Where(Function(f) File.Exists(f)).Select(Function(f) File.ReadAllLines(f)).ToArray
    End Function

    Private Sub Markieren(ParamArray nZellen() As String)
        Tabelle.ClearSelection()
        For Each Zelle In nZellen
            Dim Teile = Zelle.Split("|"c)
            Tabelle.Item(Spalte(Teile(1)).Index, GridZeile(Teile(0))).Selected = True
        Next
    End Sub

    ' A right click on the cell; returns the tag of the menu entry starting with nArt.
    Private Function RechtsKlick(nID As String, nKopf As String, nArt As String) As String
        Tabelle.FirstDisplayedScrollingColumnIndex = Spalte(nKopf).Index
        Dim Feld = Tabelle.GetCellDisplayRectangle(Spalte(nKopf).Index, GridZeile(nID), False)
        Klicken(Tabelle, MouseButtons.Right, Feld.X + 3, Feld.Y + 3)
        Return Menue().Cast(Of ToolStripItem).Select(Function(i) If(i.Tag, "").ToString).Single(Function(t) t.StartsWith(nArt & "|"))
    End Function

    Private Overloads Sub Klicken(nControl As Control, nTaste As MouseButtons, nX As Integer, nY As Integer)
        Ausloesen(nControl, "OnMouseDown", New MouseEventArgs(nTaste, 1, nX, nY, 0))
    End Sub

    <Fact>
    Public Sub ClearCellsDeletesEachSelectedColumnsValuesInAllplan()
        Dim b = Spalte("Bezeichnung"), s = Spalte("Brandschutz")
        Markieren("0012TUE0000016813|Bezeichnung", "0012TUE0000016814|Bezeichnung", "0012TUE0000016815|Brandschutz", "0012TUE0000016815|Objektname")
        Dim Tag = RechtsKlick("0012TUE0000016814", "Bezeichnung", "ClearCells")
        Assert.Equal({b.Index, s.Index}.OrderBy(Function(i) i), Tag.Split("|"c)(1).Split(","c).Select(Function(i) CInt(i)).OrderBy(Function(i) i))
        ' Restoring marks every selected cell, so not with a locked column's cell among them.
        Assert.False(Menue().Cast(Of ToolStripItem).Single(Function(i) If(i.Tag, "").ToString.StartsWith("RestoreCells|")).Enabled)
        MenueKlicken(Tag)
        Dim Dateien = Importe().OrderBy(Function(f) f(0)).ToArray
        Assert.Equal({"Allright_Bauteil_ID" & vbTab & "Bezeichnung", "0012TUE0000016813" & vbTab & "<delete>", "0012TUE0000016814" & vbTab & "<delete>"}, Dateien(0).Take(1).Concat(Dateien(0).Skip(1).OrderBy(Function(z) z)))
        Assert.Equal({"Allright_Bauteil_ID" & vbTab & "Brandschutz", "0012TUE0000016815" & vbTab & "<delete>"}, Dateien(1))
        Assert.Equal(",-" & s.Name & "-,", Zeile("0012TUE0000016815")("a0"))
    End Sub

    <Fact>
    Public Sub RestoreCellsSendsTheTablesValueAgain()
        Markieren("0012TUE0000016815|Brandschutz")
        MenueKlicken(RechtsKlick("0012TUE0000016815", "Brandschutz", "RestoreCells"))
        Assert.Equal("," & Spalte("Brandschutz").Name & ",", Zeile("0012TUE0000016815")("a0"))
        Klicken(Fenster.But_AllplanSenden)
        Assert.Equal({"Allright_Bauteil_ID" & vbTab & "Brandschutz", "0012TUE0000016815" & vbTab & "T30"}, Importe().Single())
    End Sub

    <Fact>
    Public Sub CellCopyTakesTheParentsValueIntoTheSelectedRows()
        ' The parent's Bezeichnung is read beside the rows' own as P_Bezeichnung.
        Modul_Allgemein.Ini_DEFINITION.WertSchreiben("Attributes", "ParentList", "Bezeichnung")
        Fenster.ButAllplanReload()
        Dim b = Spalte("Bezeichnung")
        Markieren("0012RAU0000016802|P_Bezeichnung", "0012RAU0000016803|Gewerk")
        MenueKlicken(RechtsKlick("0012RAU0000016802", "P_Bezeichnung", "CellCopy"))
        For Each ID In {"0012RAU0000016802", "0012RAU0000016803"}
            Assert.Equal("Wohnung EG", Zeile(ID)(b.Name))
            Assert.Equal("," & b.Name & ",", Zeile(ID)("a0"))
        Next
        Assert.Equal("Bad", Zeile("0012RAU0000016804")(b.Name))
    End Sub

End Class
