Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' The attribute table of 004, run from the program's start on a copy of the sample
' Allplan folder, as EditorStartTests does. The main window is the program's default instance
' (My.Forms.Form_Main), since the filter dialog filters through it. The menus are opened through
' the controls' handlers and their entries clicked, as a user does.
Public MustInherit Class TableStart
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "table-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Fenster As Form_Main

    Protected Sub New()
        Beispiel.AllplanKopieren(Root)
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

    ' A click of the entry of the form's context menu whose Tag starts with nTag, after a handler
    ' opened it.
    Protected Sub MenueKlick(nTag As String)
        Dim Menue = CType(GetType(Form_Main).GetField("SubMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Fenster), ContextMenuStrip)
        Dim Eintrag = Menue.Items.Cast(Of ToolStripItem).SingleOrDefault(Function(i) If(i.Tag, "").ToString.StartsWith(nTag))
        Assert.True(Eintrag IsNot Nothing, nTag & " not in " & String.Join(", ", Menue.Items.Cast(Of ToolStripItem).Select(Function(i) If(i.Tag, "").ToString)))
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
Public Class TableControlTests
    Inherits TableStart

    ' A column made passive leaves the table, the filter row and the footer, and comes
    ' back when made active; the list's search finds a column; the special column I is switched
    ' off from the header's menu.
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

        ' The column list's search box finds a column and shows it in the table.
        Fenster.xSuche.Text = "objekttyp"
        Aufruf("xSuche_KeyPress", Fenster.xSuche, New KeyPressEventArgs(Chr(13)))
        Assert.Equal("IFC-Objekttyp", Fenster.SpaltenAkt.SelectedNode.Text)
        Assert.Equal(Spalte("IFC-Objekttyp").Index, Tabelle.FirstDisplayedScrollingColumnIndex)

        RechtsKlick(-1, Spalte("Gewerk").Index)
        MenueKlick("Sonderspalte|I")
        Assert.False(Tabelle.Columns("a1").Visible)
        Assert.False(Fenster.DatagridViewSUB.Columns("a1").Visible)
    End Sub

    ' The table shows the columns in the active list's order, the filter row, the footer
    ' and the SUB grid in the table's; at the start and after the last column is dragged to the
    ' top of the list and a column is made passive and active again.
    <Fact>
    Public Sub ColumnsFollowTheActiveList()
        Dim Liste = Fenster.SpaltenAkt
        Dim Reihe = Function(nRaster As DataGridView) nRaster.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.Name).ToList
        Dim Pruefen = Sub()
                          Assert.Equal(Liste.Nodes.Cast(Of TreeNode).Select(Function(n) n.Tag.ToString), Reihe(Tabelle).Skip(2))
                          For Each Raster In {Fenster.DataGridViewFilter, Fenster.DataGridViewFuss, Fenster.DatagridViewSUB}
                              Assert.Equal(Reihe(Tabelle), Reihe(Raster))
                          Next
                      End Sub
        Pruefen()

        Aufruf("But_PanelOnOff_MouseDown", Fenster.But_PanelOnOff, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Aufruf("ListenKopf_MouseDown", Fenster.SpaltenAktH, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Dim Ziel = Liste.PointToScreen(Liste.Nodes(0).Bounds.Location + New Size(2, 2))
        Aufruf("SpaltenAkt_DragDrop", Liste, New DragEventArgs(New DataObject(Liste.Nodes(Liste.Nodes.Count - 1)), 0, Ziel.X, Ziel.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal("Y_Koordinate", Liste.Nodes(0).Text)
        Pruefen()

        Fenster.SpaltenPasAkt(Liste.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Gewerk"), "0")
        Fenster.SpaltenPasAkt(Fenster.SpaltenPas.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Gewerk"), "1")
        Pruefen()
    End Sub

    ' An attribute that becomes a column, here as a favourite adds it, leaves the list of all
    ' attributes, so that a double click can't add it a second time.
    <Fact>
    Public Sub AnAttributeAddedAsAColumnLeavesTheListOfAllAttributes()
        Benutzerattribute(Fenster, "Kommentar")
        Dim Knoten = Fenster.SpaltenAll.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Kommentar")
        Dim Kopf As String = Knoten.Text
        Fenster.SpaltenPasAkt(Knoten, "-1", "", False)
        Assert.Single(Tabelle.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.HeaderText = Kopf))
        Assert.DoesNotContain(Kopf, Fenster.SpaltenAll.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    ' A reload from Allplan keeps the order of the columns shown before it.
    <Fact>
    Public Sub AReloadKeepsTheColumnOrder()
        Dim Reihe = Function() Tabelle.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText).ToList
        Dim Vorher = Reihe()
        Fenster.ButAllplanReload()
        Assert.Equal(Vorher, Reihe())
    End Sub

    ' Filter by a cell's value from the cell's menu, then clear the filter with the filter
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

    ' Outlines: a definition built from the columns' menu (Gewerk, then Objekttyp) is offered in
    ' the outline list; its tree groups the rows, and a node filters the table to its rows.
    <Fact>
    Public Sub AnOutlineTreeFiltersByItsNode()
        Dim Gliederungen = Fenster.Gliederungen
        Aufruf("ListenKopf_MouseDown", Fenster.GliederungenH, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Dim Feld = Gliederungen.Nodes(0).Bounds
        For Each Kopf In {"Gewerk", "Objekttyp"}
            Aufruf("Gliederungen_MouseDown", Gliederungen, New MouseEventArgs(MouseButtons.Right, 1, Feld.X + 2, Feld.Y + 2, 0))
            MenueKlick("TreeFilter|0|" & Kopf)
        Next
        Assert.Equal("Gewerk\Objekttyp", Gliederungen.Nodes(0).Text)

        Fenster.GliederSelect.SelectedItem = "Gewerk\Objekttyp"
        Assert.Equal("TreeH", Fenster.HeaderCol.Tag)
        Assert.Equal({"Ausbau", "Rohbau"}, Fenster.GliederTree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Fenster.GliederTree.SelectedNode = Fenster.GliederTree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Tür")
        Assert.Equal(6, Tabelle.Rows.Count)
        Assert.Equal("true", Fenster.FilterSym.Tag)
    End Sub

    ' The footer's mode is chosen from its symbol's menu and counts the rows shown; a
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

    ' A click on a header sorts the table; the element current before stays current, with its
    ' sub elements in the SUB grid, also with the ID column hidden from the header's menu.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ASortKeepsTheCurrentElement(nIdSichtbar As Boolean)
        If Not nIdSichtbar Then
            RechtsKlick(-1, Spalte("Gewerk").Index)
            MenueKlick("Sonderspalte|I")
        End If
        Dim Wand As Integer = Zeile("Allright_Bauteil_ID", "0012HWA0000016806")
        Tabelle.CurrentCell = Tabelle(Spalte("Bezeichnung").Index, Wand)
        Assert.Equal(4, Fenster.DatagridViewSUB.Rows.Count)
        Dim Kopf As Rectangle = Tabelle.GetCellDisplayRectangle(Spalte("Bezeichnung").Index, -1, False)
        Dim Klick As New MouseEventArgs(MouseButtons.Left, 1, Kopf.X + 3, Kopf.Y + 3, 0)
        For Each Schritt In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(Control).GetMethod(Schritt, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tabelle, {Klick})
        Next
        Assert.Equal("Außenwand", Tabelle.Rows(0).Cells(Spalte("Bezeichnung").Name).Value)
        Assert.Equal("0012HWA0000016806", Tabelle.CurrentRow.Cells("a1").Value)
        Assert.Equal(4, Fenster.DatagridViewSUB.Rows.Count)
    End Sub

    ' A row picked by its row header becomes the current row and shows its sub elements, as a cell
    ' does; one without any empties the SUB grid. Right after the start a click into the current
    ' cell (the room group's) shows its sub elements too.
    <Fact>
    Public Sub ARowPickedByItsHeaderShowsItsSubElements()
        For Each Fall In {("0012RGR0000016801", 4, Tabelle.CurrentCellAddress.X), ("0012RAU0000016802", 0, -1), ("0012HWA0000016806", 4, -1)}
            Dim Reihe As Integer = Zeile("Allright_Bauteil_ID", Fall.Item1)
            Dim Feld As Rectangle = Tabelle.GetCellDisplayRectangle(Fall.Item3, Reihe, False)
            For Each Schritt In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(Schritt, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tabelle, {New MouseEventArgs(MouseButtons.Left, 1, Feld.X + 3, Feld.Y + 3, 0)})
            Next
            Assert.Equal(Reihe, Tabelle.CurrentCellAddress.Y)
            Assert.Equal(Fall.Item2, Fenster.DatagridViewSUB.Rows.Count)
        Next
    End Sub

    ' The header's "> 0" filters the table at once.
    <Fact>
    Public Sub TheHeadersGreaterThanZeroFiltersAtOnce()
        RechtsKlick(-1, Spalte("Glasanteil").Index)
        MenueKlick("DialogFilter|>0|")
        Assert.Equal(7, Tabelle.Rows.Count)
        Assert.Equal("true", Fenster.FilterSym.Tag)
    End Sub

End Class

' A configuration chosen, here of Type 2, makes each attribute of its [Visible] section a column,
' the first one as well, and names those that became columns in its notice, each once; one that
' doesn't exist is not named. The notice is answered as in the Allplan tests.
<Collection("Editor")>
Public Class TableConfigurationTests
    Inherits AllplanUmgebung

    <Fact>
    Public Sub AConfigurationOfType2AddsEveryAttributeItShows()
        Benutzerattribute(Fenster, "Hersteller OK", "Kommentar", "Hersteller")
        Modul_Allgemein.Ini_COLUMN.WertSchreiben("Settings", "Type", "2")
        For Each Name In {"Hersteller OK", "Kommentar", "Unbekannt", "Hersteller"}
            Modul_Allgemein.Ini_COLUMN.WertSchreiben("Visible", Name, "1")
        Next
        Fenster.OBJselectorToDo(Fenster.OBJselector.SelectedNode)
        Assert.Equal({"Hersteller", "Hersteller OK", "Kommentar"}, Fenster.SpaltenAkt.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
        Assert.Empty(Fenster.SpaltenAll.Nodes)
        Assert.Contains(Modul_Allgemein.SprachInfo(88, "", "Hersteller OK, Kommentar, Hersteller"), Meldungen.Single())
        Assert.DoesNotContain("Unbekannt", Meldungen.Single())
    End Sub

End Class

' The rules of the filter row's entries (Form_Main.FilterBedingung), as the menus and the filter
' dialog write them, on a small table.
Public Class TableFilterRuleTests

    Private ReadOnly Daten As New DataTable

    Public Sub New()
        Daten.Columns.Add("s", GetType(String))
        Daten.Columns.Add("n", GetType(Decimal))
        Daten.Rows.Add("Ausbau", 2.5D)
        Daten.Rows.Add("Rohbau", 0D)
        Daten.Rows.Add("", 70D)
        Daten.Rows.Add(DBNull.Value, DBNull.Value)
        Daten.Rows.Add("Aus'bau", -2D)
    End Sub

    Private Function Treffer(nSpalte As String, nEintrag As String) As Integer
        Return Daten.Select(Form_Main.FilterBedingung(nSpalte, If(nSpalte = "n", "Decimal", "String"), nEintrag)).Length
    End Function

    ' Form_Filter's IN lists: values joined by "|", text quoted, numbers as the dialog shows them (its
    ' format), an empty value for the empty cells.
    <Fact>
    Public Sub InListsTakeAnyOfTheirValues()
        Assert.Equal(2, Treffer("s", "IN ('Ausbau'|'Rohbau')"))
        Assert.Equal(1, Treffer("s", "IN ('Aus'bau')"))
        Assert.Equal(3, Treffer("s", "IN ('Rohbau'|'')"))
        Assert.Equal(2, Treffer("n", "IN (" & Format(2.5D, "#0.000") & "|" & Format(70D, "#0.000") & ")"))
        Assert.Equal(2, Treffer("n", "IN (0|)"))
    End Sub

    ' Comparisons: numbers as numbers, a number alone is that number, "=" on text is the whole
    ' value (wildcards allowed), text alone is contained, SQL words pass to the column.
    <Fact>
    Public Sub ComparisonsOfNumbersAndText()
        Assert.Equal(2, Treffer("n", ">0"))
        Assert.Equal(3, Treffer("n", "<= 2.5"))
        Assert.Equal(1, Treffer("n", "-2"))
        Assert.Equal(1, Treffer("s", "=ausbau"))
        Assert.Equal(2, Treffer("s", "=aus*"))
        Assert.Equal(1, Treffer("s", "hba"))
        Assert.Equal(3, Treffer("s", "<>Rohbau"))
        Assert.Equal(2, Treffer("s", "not like 'Aus*'"))
        ' A * inside the text: the parts before and after it must both match.
        Assert.Equal(2, Treffer("s", "us*ba"))
        Assert.Equal(2, Treffer("s", "=A*bau"))
        Assert.Equal(2, Treffer("s", "<>A*bau"))
    End Sub

    ' "=''" (the menu's filter for an empty cell) takes empty and missing values, "<>''" the rest.
    <Fact>
    Public Sub EmptyValues()
        Assert.Equal(2, Treffer("s", "=''"))
        Assert.Equal(1, Treffer("n", "="))
        Assert.Equal(3, Treffer("s", "<>''"))
    End Sub

End Class

' Saved filters: a column's filter saved from the header's menu is listed by the filter dialog
' and filters again when chosen there; the filters set, saved as a multi filter, come back from
' the global filter's list.
<Collection("Editor")>
Public Class TableSavedFilterTests
    Inherits TableStart

    ' Closes the filter dialog that the menu entry opens as a modal window.
    Private Sub DialogSchliessen()
        Fenster.BeginInvoke(Sub()
                                For Each Dialog In Application.OpenForms.OfType(Of Form_Filter).ToList
                                    Dialog.Close()
                                Next
                            End Sub)
    End Sub

    Private Sub Doppelklick(nDialog As Form_Filter, nKnoten As TreeNode)
        GetType(Form_Filter).GetMethod("FilterTree_NodeMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(nDialog, {nDialog, New TreeNodeMouseClickEventArgs(nKnoten, MouseButtons.Left, 2, 0, 0)})
    End Sub

    <Fact>
    Public Sub AColumnsSavedFilterIsListedAndApplied()
        Dim Gewerk As Integer = Spalte("Gewerk").Index
        Fenster.DataGridViewFilter(Gewerk, 0).Value = "IN ('Rohbau')"
        Assert.Equal(7, Tabelle.Rows.Count)
        RechtsKlick(-1, Gewerk)
        DialogSchliessen()
        MenueKlick("DialogFilter|save|" & Gewerk)
        Aufruf("FilterSym_MouseDown", Fenster.FilterSym, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal(25, Tabelle.Rows.Count)

        Using Dialog As New Form_Filter
            Dialog.Initialize(Tabelle, Fenster.DataGridViewFilter, Gewerk, "show", "", "")
            Dim Gespeichert = Dialog.FilterTree.Nodes.Cast(Of TreeNode).SingleOrDefault(Function(n) n.Text = "IN ('Rohbau')")
            Assert.True(Gespeichert IsNot Nothing, String.Join(", ", Dialog.FilterTree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
            Doppelklick(Dialog, Gespeichert)
        End Using
        Assert.Equal(7, Tabelle.Rows.Count)
    End Sub

    <Fact>
    Public Sub AMultiFilterIsSavedAndApplied()
        Fenster.DataGridViewFilter(Spalte("Gewerk").Index, 0).Value = "=Ausbau"
        Fenster.DataGridViewFilter(Spalte("Glasanteil").Index, 0).Value = ">0"
        Assert.Equal(7, Tabelle.Rows.Count)
        Aufruf("FilterGlob_MouseDown", Fenster.FilterGlob, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        DialogSchliessen()
        MenueKlick("DialogFilter|Globsave|")
        Aufruf("FilterSym_MouseDown", Fenster.FilterSym, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal(25, Tabelle.Rows.Count)

        Using Dialog As New Form_Filter
            Dialog.Initialize(Tabelle, Fenster.DataGridViewFilter, 0, "Globall", "", "")
            Doppelklick(Dialog, Dialog.FilterTree.Nodes(1))
        End Using
        Assert.Equal(7, Tabelle.Rows.Count)
        Assert.Equal(">0", Fenster.DataGridViewFilter(Spalte("Glasanteil").Index, 0).Value)
    End Sub

End Class
