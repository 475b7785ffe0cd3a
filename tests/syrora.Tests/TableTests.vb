Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' The attribute table of 004 (jobs 12 to 14), run from the program's start on a copy of the sample
' Allplan folder, as EditorStartTests does. The main window is the program's default instance
' (My.Forms.Form_Main), since the filter dialog filters through it. The menus are opened through
' the controls' handlers and their entries clicked, as a user does.
Public MustInherit Class TableStart
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "table-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Fenster As Form_Main

    Protected Sub New()
        Dim Quelle As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Allplan"))
        For Each Datei In Directory.GetFiles(Quelle, "*", SearchOption.AllDirectories)
            Dim Ziel = Path.Combine(Root, Datei.Substring(Quelle.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Ziel))
            File.Copy(Datei, Ziel)
        Next
        Environment.SetEnvironmentVariable("Allplan_Path_Net", Root)
        Environment.SetEnvironmentVariable("Allplan_Path_ProgramData", Root)
        Modul_Allgemein.StartArgumente = {Path.Combine(Root, "Export", "Beispiel.obj")}
        Fenster = Global.syrora.AttributEditor.My.MyProject.Forms.Form_Main
        Fenster.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Fenster.Close()
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    Protected ReadOnly Property Tabelle As DataGridView
        Get
            Return Fenster.DatagridViewAuswertung
        End Get
    End Property

    Protected Function Spalte(nKopf As String) As DataGridViewColumn
        Return Tabelle.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = nKopf)
    End Function

    Protected Sub Aufruf(nName As String, ParamArray nArgumente() As Object)
        GetType(Form_Main).GetMethod(nName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Fenster, nArgumente)
    End Sub

    ' A click of the entry of the form's context menu whose Tag is nTag, after a handler opened it.
    Protected Sub MenueKlick(nTag As String)
        Dim Menue = CType(GetType(Form_Main).GetField("SubMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Fenster), ContextMenuStrip)
        Dim Eintrag = Menue.Items.Cast(Of ToolStripItem).Single(Function(i) If(i.Tag, "").ToString = nTag)
        Menue.Close()
        Eintrag.PerformClick()
    End Sub

    ' A right click on the cell (nRow, nCol) of the table, or on its header for nRow -1.
    Protected Sub RechtsKlick(nRow As Integer, nCol As Integer)
        Tabelle.FirstDisplayedScrollingColumnIndex = Math.Max(0, If(Tabelle.Columns(nCol).Frozen, 0, nCol))
        Dim Feld As Rectangle = Tabelle.GetCellDisplayRectangle(nCol, nRow, False)
        Assert.False(Feld.IsEmpty)
        Aufruf("DatagridViewAuswertung_MouseDown", Tabelle, New MouseEventArgs(MouseButtons.Right, 1, Feld.X + 3, Feld.Y + 3, 0))
    End Sub

    Protected Function Fuss(nKopf As String) As String
        Return Fenster.DataGridViewFuss.Rows(0).Cells(Spalte(nKopf).Name).Value.ToString
    End Function

    Protected Function Zeile(nKopf As String, nWert As String) As Integer
        Return Tabelle.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(Spalte(nKopf).Name).Value.ToString = nWert).Index
    End Function

End Class

<Collection("Editor")>
Public Class TableJobTests
    Inherits TableStart

    ' Job 12: a column made passive leaves the table, the filter row and the footer, and comes
    ' back when made active; the special column I is switched off from the header's menu.
    <Fact>
    Public Sub ColumnsAreHiddenAndShownThroughTheColumnLists()
        Dim Bezeichnung = Spalte("Bezeichnung")
        Dim Knoten = Fenster.SpaltenAkt.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Bezeichnung")
        Fenster.SpaltenPasAkt(Knoten, "0")
        Assert.False(Bezeichnung.Visible)
        Assert.False(Fenster.DataGridViewFilter.Columns(Bezeichnung.Name).Visible)
        Assert.False(Fenster.DataGridViewFuss.Columns(Bezeichnung.Name).Visible)

        Fenster.SpaltenPasAkt(Fenster.SpaltenPas.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Bezeichnung"), "1")
        Assert.True(Bezeichnung.Visible)
        Assert.Equal(Bezeichnung.DisplayIndex, Fenster.DataGridViewFuss.Columns(Bezeichnung.Name).DisplayIndex)

        RechtsKlick(-1, Spalte("Gewerk").Index)
        MenueKlick("Sonderspalte|I")
        Assert.False(Tabelle.Columns("a1").Visible)
        Assert.False(Fenster.DatagridViewSUB.Columns("a1").Visible)
    End Sub

    ' Job 13: filter by a cell's value from the cell's menu, then clear the filter with the filter
    ' symbol.
    <Fact>
    Public Sub FilterByACellsValueAndClearIt()
        RechtsKlick(Zeile("Gewerk", "Rohbau"), Spalte("Gewerk").Index)
        MenueKlick("FilterMenu|addNormal|" & Zeile("Gewerk", "Rohbau") & "|" & Spalte("Gewerk").Index)

        Assert.Equal("=Rohbau", Fenster.DataGridViewFilter(Spalte("Gewerk").Index, 0).Value)
        Assert.Equal(7, Tabelle.Rows.Count)
        Assert.Equal("true", Fenster.FilterSym.Tag)

        Aufruf("FilterSym_MouseDown", Fenster.FilterSym, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal(25, Tabelle.Rows.Count)
        Assert.Equal("", Fenster.DataGridViewFilter(Spalte("Gewerk").Index, 0).Value)
    End Sub

    ' Job 14: the footer's mode is chosen from its symbol's menu and counts the rows shown; a
    ' sort of the table keeps the footer and the rows.
    <Fact>
    Public Sub FooterModesAndSorting()
        Dim Format = Spalte("Glasanteil").DefaultCellStyle.Format
        Assert.Equal(490D.ToString(Format), Fuss("Glasanteil"))

        Aufruf("FussSym_MouseDown", Fenster.FussSym, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        MenueKlick("FUSS|AVG")
        Assert.Equal((490D / 25).ToString(Format), Fuss("Glasanteil"))
        Aufruf("FussSym_MouseDown", Fenster.FussSym, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        MenueKlick("FUSS|MAX")
        Assert.Equal(70D.ToString(Format), Fuss("Glasanteil"))

        Tabelle.Sort(Spalte("Glasanteil"), System.ComponentModel.ListSortDirection.Descending)
        Assert.Equal("Fenster", Tabelle.Rows(0).Cells(Spalte("Objekttyp").Name).Value)
        Assert.Equal(25, Tabelle.Rows.Count)
        Assert.Equal(70D.ToString(Format), Fuss("Glasanteil"))
    End Sub

End Class
