Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' AutoFill (Form_FillEdit), the layer picker (Form_Layer) and MultiEdit (Form_MultiEdit) on the
' sample, each started from the column header's menu (KopfMenue): SubMenu_Click with the item's tag
' "DialogFilter|<action>|<column>". The modal dialogs are driven from a timer on the test's thread.
Public Class FillEditorStart
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own temp folder named by a fresh GUID, so no two fixtures share sample
    ''' files; Dispose deletes it with everything in it.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "filledit-" & Guid.NewGuid().ToString("N"))
    Public Fenster As Form_Main

    ''' <summary>
    ''' Copies the sample into Root first, then builds and shows the main window; the tests read and
    ''' edit the grid and the shared table of this window afterwards.
    ''' </summary>
    Public Sub New()
        Beispiel.AllplanKopieren(Root)
        Fenster = New Form_Main
        Fenster.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A dialog that never opened leaves its timer waiting: it must not act in the next test.
        For Each Uhr In Wartend
            Uhr.Dispose()
        Next
        ' Wartend is Shared, so it outlives a fixture; clearing it gives the next test an empty
        ' list.
        Wartend.Clear()
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>The grid column whose header is nHeader.</summary>
    Public Function Spalte(nHeader As String) As DataGridViewColumn
        ' Matches by header text; First throws if no column has that header. The tests then use
        ' the column's Name to find dialog rows and its DataPropertyName to address table columns.
        Return Fenster.DatagridViewAuswertung.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = nHeader)
    End Function

    ''' <summary>The table row of element nID.</summary>
    Public Function Zeile(nID As String) As DataRow
        ' Looks the element up in the shared table Modul_Allgemein.dt by its a1 column. Single
        ' throws when no row or more than one row has the ID, so a wrong ID fails the test at
        ' once.
        Return Modul_Allgemein.dt.Select("a1 = '" & nID & "'").Single()
    End Function

    ''' <summary>Selects the grid rows of the given elements, the first as current row.</summary>
    Public Sub Waehlen(ParamArray nIDs() As String)
        Dim Grid = Fenster.DatagridViewAuswertung
        ' Cleared first so that only the given rows end up selected.
        Grid.ClearSelection()
        For Each r As DataGridViewRow In Grid.Rows
            If nIDs.Contains(r.Cells("a1").Value.ToString) Then
                ' Checked before this row is marked, so the current cell goes to the first
                ' matching row in grid order, which is not necessarily nIDs(0).
                If Grid.SelectedRows.Count = 0 Then Grid.CurrentCell = r.Cells(Spalte("Bezeichnung").Index)
                r.Selected = True
            End If
        Next
    End Sub

    ''' <summary>Runs nDialog once on the next open dialog of type T (from a timer, so inside its
    ''' modal loop).</summary>
    Private Shared ReadOnly Wartend As New List(Of Timer)

    ''' <summary>
    ''' Each tick of the 50 ms timer looks for an open, visible form of type T. A Windows Forms
    ''' timer ticks from the message loop, and a modal dialog keeps pumping messages, so the action
    ''' can reach a dialog while the code that opened it is still blocked in it.
    ''' </summary>
    Public Shared Sub Bei(Of T As Form)(nDialog As Action(Of T))
        Dim Uhr As New Timer With {.Interval = 50}
        Wartend.Add(Uhr)
        AddHandler Uhr.Tick, Sub()
                                 Dim Dialog = Application.OpenForms.OfType(Of T).FirstOrDefault()
                                 ' Returning here keeps the timer ticking. It has no time limit,
                                 ' so a dialog that never opens leaves it running until the
                                 ' fixture's Dispose.
                                 If Dialog Is Nothing OrElse Not Dialog.Visible Then Return
                                 ' Stopped and disposed before nDialog runs, so the action runs
                                 ' once only. A further dialog opened from inside nDialog needs
                                 ' its own Bei call, as the save and load steps below do.
                                 Uhr.Stop()
                                 Uhr.Dispose()
                                 nDialog(Dialog)
                             End Sub
        Uhr.Start()
    End Sub

    ''' <summary>Clicks the column header menu's item "DialogFilter|nAction|column of nHeader"; while
    ''' its dialog of type T is open, nDialog runs on it.</summary>
    Public Sub Menue(Of T As Form)(nAction As String, nHeader As String, nDialog As Action(Of T))
        ' Armed before the click. The dialog is modal, so the click returns only after the dialog
        ' has closed, and the action has to run from the timer meanwhile.
        Bei(nDialog)
        Dim Art = GetType(Form_Main)
        ' Calls the private KopfMenue with the column index to fill the header menu, then reads
        ' the private SubMenu field to get that ContextMenuStrip.
        Art.GetMethod("KopfMenue", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Spalte(nHeader).Index})
        Dim Menue = CType(Art.GetField("SubMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster), ContextMenuStrip)
        ' Exactly one item must carry the tag built from the action and the column index, for
        ' example "DialogFilter|autofill|" followed by Bezeichnung's index. No match or a
        ' duplicate throws.
        Dim Item = Menue.Items.OfType(Of ToolStripMenuItem).Single(Function(m) m.Tag.ToString = "DialogFilter|" & nAction & "|" & Spalte(nHeader).Index)
        ' Invokes the click handler directly, with the menu item as sender, as a real click would.
        GetType(Form_Main).GetMethod("SubMenu_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Item, EventArgs.Empty})
    End Sub

    ''' <summary>Presses a mouse button handler (e.g. FilterOk_MouseDown) of a dialog.</summary>
    Public Shared Sub Druecken(nForm As Form, nHandler As String)
        ' Finds the handler by name among public and non-public instance methods. It is invoked
        ' with Nothing as sender and a single left click at 0,0.
        nForm.GetType().GetMethod(nHandler, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(nForm, {Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub
End Class

''' <summary>
''' Tests in one xUnit collection do not run in parallel. These tests share Shared state such as
''' Modul_Allgemein.dt, the INI objects and the Wartend timers.
''' </summary>
<Collection("Editor")>
Public Class FillEditTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new class instance for each test, so every test starts on a fresh copy of
    ''' the sample and a new window.
    ''' </summary>
    Private ReadOnly E As New FillEditorStart

    Public Sub Dispose() Implements IDisposable.Dispose
        E.Dispose()
    End Sub

    ' A number past the Decimal range is not taken, and the other values are.
    <Fact>
    Public Sub AutoFillWritesTheCheckedValuesIntoTheSelectedRows()
        E.Waehlen("0012HWA0000016806", "0012HWA0000016807")
        Dim Bezeichnung = E.Spalte("Bezeichnung")
        Dim Glasanteil = E.Spalte("Glasanteil")
        ' Sets a known value before the dialog, so the assertion below can show that the refused
        ' number left it untouched.
        E.Zeile("0012HWA0000016806")(Glasanteil.DataPropertyName) = 12.5D
        E.Menue(Of Form_FillEdit)("autofill", "Bezeichnung",
            Sub(Dialog)
                Dim Attribute = DirectCast(Dialog.Controls.Find("Attribute", True)(0), DataGridView)
                Dim Reihe = Attribute.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("aColName").Value.ToString = Bezeichnung.Name)
                Reihe.Cells("aCHECK").Value = True
                Reihe.Cells("aValue").Value = "Kelleraußenwand"
                Reihe = Attribute.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("aColName").Value.ToString = Glasanteil.Name)
                Reihe.Cells("aCHECK").Value = True
                ' Twenty-nine nines is about 1e29, larger than Decimal.MaxValue (about 7.9e28), so
                ' this text cannot become a Decimal.
                Reihe.Cells("aValue").Value = "99999999999999999999999999999"
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)

        Assert.Equal(12.5D, E.Zeile("0012HWA0000016806")(Glasanteil.DataPropertyName))
        ' The assertions use a0 as a text that lists the names of the columns written in a row. A
        ' refused value must not add Glasanteil's name there.
        Assert.DoesNotContain(Glasanteil.Name, E.Zeile("0012HWA0000016806")("a0").ToString)
        Assert.Equal("Kelleraußenwand", E.Zeile("0012HWA0000016806")(Bezeichnung.DataPropertyName))
        Assert.Equal("Kelleraußenwand", E.Zeile("0012HWA0000016807")(Bezeichnung.DataPropertyName))
        Assert.Contains(Bezeichnung.Name, E.Zeile("0012HWA0000016807")("a0").ToString)
        ' Element 0012HWA0000016808 was not selected, so it keeps its sample value.
        Assert.Equal("Außenwand", E.Zeile("0012HWA0000016808")(Bezeichnung.DataPropertyName))
    End Sub

    <Fact>
    Public Sub RightClickOnAHeaderKeepsTheSelectedRowsAndTheSort()
        E.Waehlen("0012HWA0000016806", "0012HWA0000016807")
        Dim Grid = E.Fenster.DatagridViewAuswertung
        ' Row index -1 gives the header cell's rectangle. The point 5 px inside its top-left
        ' corner lands on the Bezeichnung header.
        Dim Kopf = Grid.GetCellDisplayRectangle(E.Spalte("Bezeichnung").Index, -1, False)
        ' Press, click and release of the right button, in the order Mono's grid gets them.
        For Each Ereignis In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(DataGridView).GetMethod(Ereignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, Kopf.X + 5, Kopf.Y + 5, 0)})
        Next
        ' A right click must neither drop the two selected rows nor sort the grid, so SortedColumn
        ' stays Nothing.
        Assert.Equal(2, Grid.SelectedRows.Count)
        Assert.Null(Grid.SortedColumn)
    End Sub

    ''' <summary>
    ''' Matches dialog rows by the aName cell, that is by header text. The first test matches
    ''' aColName against the grid column's Name instead.
    ''' </summary>
    Private Shared Function Reihe(nDialog As Form, nName As String) As DataGridViewRow
        Dim Attribute = DirectCast(nDialog.Controls.Find("Attribute", True)(0), DataGridView)
        Return Attribute.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("aName").Value.ToString = nName)
    End Function

    <Fact>
    Public Sub PresetIsSavedAndLoadedByDoubleClickWithValuesCheckedPerType()
        E.Waehlen("0012HWA0000016806")
        ' Save: the checked rows go into Ini_Autofill under the name typed in the input box.
        E.Menue(Of Form_FillEdit)("autofill", "Bezeichnung",
            Sub(Dialog)
                ' Three name/value pairs: a text for a text column, a text for a number column,
                ' and a decimal with four places.
                For Each Wert In {({"Bezeichnung", "Vorgabe"}), ({"Bauteilnummer", "abc"}), ({"Glasanteil", "2.3456"})}
                    Reihe(Dialog, Wert(0)).Cells("aCHECK").Value = True
                    Reihe(Dialog, Wert(0)).Cells("aValue").Value = Wert(1)
                Next
                ' Armed before Save because saving opens the input box as a modal dialog. Setting
                ' DialogResult to OK closes the box with the typed name.
                FillEditorStart.Bei(Of _myInputbox)(Sub(Box)
                                                       Box.Controls.OfType(Of TextBox).Single().Text = "Wandvorgabe"
                                                       Box.DialogResult = DialogResult.OK
                                                   End Sub)
                FillEditorStart.Druecken(Dialog, "B_Save_MouseDown")
                ' Cancel closes FillEdit without writing anything, which the check on the row's
                ' unchanged Bezeichnung confirms.
                FillEditorStart.Druecken(Dialog, "FilterCancel_MouseDown")
            End Sub)
        ' The preset goes into a section named after the typed name, with keys of the form
        ' "<number>.Name" and "<number>.Value".
        Assert.Equal("Bezeichnung", Modul_Allgemein.Ini_Autofill.WertLesen("Wandvorgabe", "2.Name", "", 1024))
        Assert.Equal("2.3456", Modul_Allgemein.Ini_Autofill.WertLesen("Wandvorgabe", "3.Value", "", 1024))
        Assert.Equal("Außenwand", E.Zeile("0012HWA0000016806")(E.Spalte("Bezeichnung").DataPropertyName))

        ' Load by double-click: a number column refuses "abc", a decimal is rounded.
        E.Menue(Of Form_FillEdit)("autofill", "Bezeichnung",
            Sub(Dialog)
                Dim Liste = DirectCast(Dialog.Controls.Find("Vorschlag_Liste", True)(0), TreeView)
                ' The handler is invoked directly, so the preset's node must be selected first to
                ' tell it which preset to load.
                Liste.SelectedNode = Liste.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Wandvorgabe")
                FillEditorStart.Druecken(Dialog, "Vorschlag_Liste_MouseDoubleClick")
                ' After loading, Bauteilnummer stays unchecked because "abc" is no number.
                Assert.False(CBool(Reihe(Dialog, "Bauteilnummer").Cells("aCHECK").Value))
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)
        Dim Wand = E.Zeile("0012HWA0000016806")
        Assert.Equal("Vorgabe", Wand(E.Spalte("Bezeichnung").DataPropertyName))
        ' 100 is the element's sample Bauteilnummer (MultiEdit's test below reads "AUßENWAND
        ' 100"), so the refused "abc" changed nothing.
        Assert.Equal(100, CInt(Wand(E.Spalte("Bauteilnummer").DataPropertyName)))
        ' The expected value is rounded the same way: to DecimalRounding places, with midpoints
        ' away from zero.
        Assert.Equal(Math.Round(2.3456D, Modul_Allgemein.DecimalRounding, MidpointRounding.AwayFromZero), CDec(Wand(E.Spalte("Glasanteil").DataPropertyName)))
    End Sub

    <Fact>
    Public Sub LayerPickedInTheLayerTreeFillsLayerAndLayerName()
        E.Waehlen("0012HWA0000016806")
        E.Menue(Of Form_FillEdit)("autofill", "Bezeichnung",
            Sub(Dialog)
                Dim Attribute = DirectCast(Dialog.Controls.Find("Attribute", True)(0), DataGridView)
                Dim Layer = Reihe(Dialog, "Layer")
                Layer.Cells("aCHECK").Value = True
                ' Armed before the aValue double-click, which opens the layer picker modally.
                FillEditorStart.Bei(Of Form_Layer)(
                    Sub(Auswahl)
                        Dim Baum = DirectCast(Auswahl.Controls.Find("Layer", True)(0), EvteRio.Windows.iGridLib.iGrid)
                        ' The tree: main group, group, then its layers.
                        Assert.Equal({"Architektur", "Bauteile", "AR_WAND"}, Enumerable.Range(0, 3).Select(Function(i) Baum.Cells(i, "Layer").Text))
                        ' The row index of the single row whose abbreviation is AR_STUETZE; Single
                        ' fails if it is missing or doubled.
                        Dim Stuetze = Enumerable.Range(0, Baum.Rows.Count).Single(Function(i) Baum.Cells(i, "LayerAbbreviation").Text = "AR_STUETZE")
                        ' Double-clicking that layer row picks it. The assertions after the
                        ' Attribute double-click show the pick coming back to FillEdit.
                        Auswahl.GetType().GetMethod("Layer_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Auswahl, {Nothing, New EvteRio.Windows.iGridLib.iGCellDoubleClickEventArgs(Stuetze, 0, EvteRio.Windows.iGridLib.iGKeys.None, 1, 0, 0)})
                    End Sub)
                ' A double-click on the Layer row's aValue cell opens Form_LayerPick's Form_Layer
                ' dialog and returns only once it has closed.
                Dialog.GetType().GetMethod("Attribute_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dialog, {Attribute, New DataGridViewCellEventArgs(Attribute.Columns("aValue").Index, Layer.Index)})
                Assert.Equal("AR_STUETZE", Layer.Cells("aValue").Value)
                ' The layer's long name comes back through the shared TempLayerName rather than
                ' through the dialog row.
                Assert.Equal("Stützen", Modul_Allgemein.TempLayerName)
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)

        Dim Wand = E.Zeile("0012HWA0000016806")
        Assert.Equal("AR_STUETZE", Wand(Modul_Allgemein.ColLayerShort))
        Assert.Equal("Stützen", Wand(Modul_Allgemein.ColLayerName))
        ' The unselected wall keeps its own layer name.
        Assert.Equal("Wände", E.Zeile("0012HWA0000016807")(Modul_Allgemein.ColLayerName))
    End Sub

End Class

<Collection("Editor")>
Public Class MultiEditTests
    Implements IDisposable

    Private ReadOnly E As New FillEditorStart

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rechnen starts Excel, so it is ended here, before the window and folder go.
        Module_ExcelFormel.ExcelEnde()
        E.Dispose()
    End Sub

    <Fact>
    Public Sub MultiEditWritesAnExcelFormulaIntoTheSelectedRows()
        E.Waehlen("0012HWA0000016806", "0012WAN0000016810")
        E.Menue(Of Form_MultiEdit)("multiedit", "Bezeichnung",
            Sub(Dialog)
                Dialog.B_AllplanBauteilID.Checked = True
                ' #Name# placeholders are replaced by the row's own values before Excel evaluates
                ' the formula. For 0012HWA0000016806, UPPER("Außenwand") & " " & 100 gives
                ' "AUßENWAND 100", with ß left as it is.
                Dialog.Controls.Find("Allg_Formel", True)(0).Text = "=UPPER(""#Bezeichnung#"") & "" "" & #Bauteilnummer#"
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)

        Dim Bezeichnung = E.Spalte("Bezeichnung").DataPropertyName
        Assert.Equal("AUßENWAND 100", E.Zeile("0012HWA0000016806")(Bezeichnung))
        Assert.Equal("INNENWAND 104", E.Zeile("0012WAN0000016810")(Bezeichnung))
        ' Not selected, so it is untouched.
        Assert.Equal("Außenwand", E.Zeile("0012HWA0000016807")(Bezeichnung))
    End Sub

    <Fact>
    Public Sub PresetIsSavedAndTakenBackThroughMultiUse()
        ' Filled inside the dialog action, because the dialog is gone once Menue returns.
        Dim Ziel As Boolean
        E.Waehlen("0012RAU0000016802")
        E.Menue(Of Form_MultiEdit)("multiedit", "Bezeichnung",
            Sub(Dialog)
                Dim Formel = Dialog.Controls.Find("Allg_Formel", True)(0)
                Dialog.B_AllplanBauteilID.Checked = True
                Dialog.B_AllplanParent.Checked = True
                Formel.Text = "=""Raum "" & #VOB_Fläche#"
                FillEditorStart.Bei(Of _myInputbox)(Sub(Box)
                                                       Box.Controls.OfType(Of TextBox).Single().Text = "Raumtext"
                                                       Box.DialogResult = DialogResult.OK
                                                   End Sub)
                FillEditorStart.Druecken(Dialog, "B_Save_MouseDown")
                ' The formula and the target flag are cleared after saving, so reloading must
                ' restore both.
                Formel.Text = ""
                Dialog.B_AllplanParent.Checked = False
                Dim Liste = DirectCast(Dialog.Controls.Find("FilterList", True)(0), TreeView)
                Liste.SelectedNode = Liste.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Raumtext")
                ' Loading a preset by double-click opens Form_MultiUse, so its OK press is armed
                ' before the double-click.
                FillEditorStart.Bei(Of Form_MultiUse)(Sub(Use) FillEditorStart.Druecken(Use, "FilterOk_MouseDown"))
                FillEditorStart.Druecken(Dialog, "FilterList_DoubleClick")
                ' Read before OK closes the dialog.
                Ziel = Dialog.B_AllplanParent.Checked
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)

        ' The preset's target flag comes back with its formula.
        Assert.True(Ziel)

        ' The formula was typed with a leading "=", but it is stored without it.
        Assert.Equal("""Raum "" & #VOB_Fläche#", Modul_Allgemein.Ini_Multiedit.WertLesen("Bezeichnung", "1.Formula", "", 1024))
        ' The room's VOB_Fläche is 30, which the MAX case of the aggregate test also shows.
        Assert.Equal("Raum 30", E.Zeile("0012RAU0000016802")(E.Spalte("Bezeichnung").DataPropertyName))
    End Sub

    ''' <summary>Runs MultiEdit_LetsGo for nHeader's column with nFormula on the given elements,
    ''' as the menu does after the dialog (Excel running, sorter holding the rows).</summary>
    Private Sub Rechnen(nHeader As String, nFormula As String, ParamArray nIDs() As String)
        ' Recreates the state that the menu leaves before MultiEdit_LetsGo: Excel running, the
        ' formula in TempString, and the target rows in the sorter.
        Assert.True(Module_ExcelFormel.ExcelStart())
        Modul_Allgemein.TempString = nFormula
        E.Fenster.sorter.Items.Clear()
        For i = 0 To nIDs.Length - 1
            ' For i = 0 this gives "r" + twelve zeros + "1|<ID>| ". Zero padding makes the item
            ' texts compare in the same order as i.
            E.Fenster.sorter.Items.Add("r" & Format(i, "000000000000") & "1|" & nIDs(i) & "| ")
        Next
        E.Fenster.MultiEdit_LetsGo(E.Spalte(nHeader).Index)
    End Sub

    <Theory>
    <InlineData("SUM", 63.0)>
    <InlineData("AVG", 15.75)>
    <InlineData("MIN", 6.0)>
    <InlineData("MAX", 30.0)>
    Public Sub AggregateOverTheRowsTheCriteriaSelect(nAggregat As String, nErwartet As Decimal)
        ' The form is "AGG||<value column>||criteria": it aggregates VOB_Fläche over the rows with
        ' Objekttyp Raum and writes the result into a wall. AVG 15.75 = SUM 63 / 4, so four rooms
        ' match, with areas from 6 up to 30.
        Rechnen("Glasanteil", nAggregat & "||<VOB_Fläche>||<Objekttyp> = 'Raum'", "0012HWA0000016806")
        Assert.Equal(nErwartet, CDec(E.Zeile("0012HWA0000016806")(E.Spalte("Glasanteil").DataPropertyName)))
    End Sub

    ''' <summary>A left click on nHeader's column header, which sorts the table by it.</summary>
    Private Sub KopfKlick(nHeader As String)
        Dim Grid = E.Fenster.DatagridViewAuswertung
        Dim Kopf = Grid.GetCellDisplayRectangle(E.Spalte(nHeader).Index, -1, False)
        ' A left click on a header sorts the grid by that column, unlike the right click tested
        ' above.
        For Each Ereignis In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(DataGridView).GetMethod(Ereignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New MouseEventArgs(MouseButtons.Left, 1, Kopf.X + 5, Kopf.Y + 5, 0)})
        Next
    End Sub

    ''' <summary>
    ''' Two rooms, then two walls.
    ''' </summary>
    Private ReadOnly ZweiRaeumeZweiWaende As String() = {"0012RAU0000016802", "0012RAU0000016803", "0012HWA0000016806", "0012HWA0000016807"}

    ' After a click on Gewerk's header, #SortCounterAll# counts anew with each Gewerk, and
    ' MultiEdit's sort row names the header.
    <Fact>
    Public Sub SortCounterFollowsTheHeadersSort()
        KopfKlick("Gewerk")
        Rechnen("Bezeichnung", "#SortCounterAll#", ZweiRaeumeZweiWaende)
        ' 1, 2, 1, 2: the rooms share one Gewerk and the walls another, so the counter restarts at
        ' the walls.
        Assert.Equal({"1", "2", "1", "2"}, ZweiRaeumeZweiWaende.Select(Function(id) E.Zeile(id)(E.Spalte("Bezeichnung").DataPropertyName).ToString))

        Dim Sortierung As String = ""
        E.Waehlen("0012HWA0000016806")
        E.Menue(Of Form_MultiEdit)("multiedit", "Bezeichnung",
            Sub(Dialog)
                ' xSort holds the sort that the dialog takes from the grid.
                Sortierung = Dialog.xSort
                FillEditorStart.Druecken(Dialog, "FilterCancel_MouseDown")
            End Sub)
        Assert.Equal("[Gewerk] ASC", Sortierung)
    End Sub

    ' #SortCounter# and #SortCounterAll# in one formula count each row once, each of its own.
    <Fact>
    Public Sub BothSortCountersInOneFormulaCountEachRowOnce()
        KopfKlick("Gewerk")
        Rechnen("Bezeichnung", "#SortCounterAll# & ""|"" & #SortCounter#", ZweiRaeumeZweiWaende)
        Assert.Equal({"1|1", "2|2", "1|1", "2|2"}, ZweiRaeumeZweiWaende.Select(Function(id) E.Zeile(id)(E.Spalte("Bezeichnung").DataPropertyName).ToString))
    End Sub

    ' A preset taken from the list with its filter ticked filters the table and writes every row
    ' it shows.
    <Fact>
    Public Sub APresetTakenWithItsFilterWritesTheRowsItShows()
        ' The preset is written straight into the section named after the target column's header,
        ' as preset number 1.
        Modul_Allgemein.Ini_Multiedit.WertSchreiben("Bezeichnung", "1.Name", "Räume")
        Modul_Allgemein.Ini_Multiedit.WertSchreiben("Bezeichnung", "1.Formula", "UPPER(""#Objekttyp#"")")
        Modul_Allgemein.Ini_Multiedit.WertSchreiben("Bezeichnung", "1.Filter", "[Objekttyp] Raum")
        ' Filter and sort are ticked when every row is selected.
        E.Waehlen(Modul_Allgemein.dt.Rows.Cast(Of DataRow).Select(Function(r) r("a1").ToString).ToArray)
        E.Menue(Of Form_MultiEdit)("multiedit", "Bezeichnung",
            Sub(Dialog)
                Dim Liste = DirectCast(Dialog.Controls.Find("FilterList", True)(0), TreeView)
                ' Node 0 is the only preset written above.
                Liste.SelectedNode = Liste.Nodes(0)
                FillEditorStart.Bei(Of Form_MultiUse)(Sub(Use) FillEditorStart.Druecken(Use, "FilterOk_MouseDown"))
                FillEditorStart.Druecken(Dialog, "FilterList_DoubleClick")
                Dialog.B_AllplanBauteilID.Checked = True
                FillEditorStart.Druecken(Dialog, "FilterOk_MouseDown")
            End Sub)

        Dim Bezeichnung = E.Spalte("Bezeichnung").DataPropertyName
        ' The selected wall 0012HWA0000016806 keeps its value because the preset's filter hides
        ' it. Only the rooms it shows get UPPER("Raum").
        Assert.Equal({"RAUM", "RAUM", "Außenwand"}, {"0012RAU0000016802", "0012RAU0000016805", "0012HWA0000016806"}.Select(Function(id) E.Zeile(id)(Bezeichnung).ToString))
    End Sub

    <Fact>
    Public Sub CountWritesTheNumberOfMatchingRowsWithTheRowsOwnValue()
        ' #Material# takes each row's own value: four brick walls, three plasterboard walls; an
        ' apostrophe in the value is matched as such.
        For Each Reihe In Modul_Allgemein.dt.Select(E.Spalte("Material").DataPropertyName & " = 'Ziegel'")
            ' Gives every brick wall a value with apostrophes, so matching on '#Material#' must
            ' handle them.
            Reihe(E.Spalte("Material").DataPropertyName) = "Ziegel 'NF'"
        Next
        ' Counts a1 over the walls whose Material equals the target row's own Material. The brick
        ' wall gets 4 and the plasterboard wall gets 3.
        Rechnen("Bauteilnummer", "COUNT||a1||<Material> = '#Material#' AND <Objekttyp> = 'Wand'", "0012HWA0000016806", "0012WAN0000016810")
        Assert.Equal(4, CInt(E.Zeile("0012HWA0000016806")(E.Spalte("Bauteilnummer").DataPropertyName)))
        Assert.Equal(3, CInt(E.Zeile("0012WAN0000016810")(E.Spalte("Bauteilnummer").DataPropertyName)))
    End Sub

    <Fact>
    Public Sub SqlJoinsTheDistinctValuesInOrder()
        ' Joins the distinct materials of the walls with commas in ascending order: Gipskarton
        ' before Ziegel.
        Rechnen("Bezeichnung", "SQL||<Material>||<Objekttyp> = 'Wand'", "0012HWA0000016806")
        Assert.Equal("Gipskarton,Ziegel", E.Zeile("0012HWA0000016806")(E.Spalte("Bezeichnung").DataPropertyName))
    End Sub

    <Fact>
    Public Sub IfElseChoosesByTheRowsValue()
        ' The condition is tested per row. 0012RAU0000016802 has 30 > 10, so it gets "groß", and
        ' 0012RAU0000016804's area is at most 10.
        Rechnen("Bezeichnung", "IF #VOB_Fläche# > 10 THEN ""groß"" ELSE ""klein""", "0012RAU0000016802", "0012RAU0000016804")
        Assert.Equal("groß", E.Zeile("0012RAU0000016802")(E.Spalte("Bezeichnung").DataPropertyName))
        Assert.Equal("klein", E.Zeile("0012RAU0000016804")(E.Spalte("Bezeichnung").DataPropertyName))
    End Sub

    <Fact>
    Public Sub ExcelFormulaIsRoundedIntoANumberColumn()
        ' 30 / 7 = 4.2857…, so ROUND(…, 3) gives 4.286, which is then rounded to DecimalRounding
        ' places for the number column.
        Rechnen("Glasanteil", "ROUND(#VOB_Fläche# / 7, 3)", "0012RAU0000016802")
        Assert.Equal(Math.Round(4.286D, Modul_Allgemein.DecimalRounding, MidpointRounding.AwayFromZero), CDec(E.Zeile("0012RAU0000016802")(E.Spalte("Glasanteil").DataPropertyName)))
    End Sub

    <Fact>
    Public Sub FormulaWithAnErrorLeavesANumberAndGivesTheErrorAsText()
        Dim Vorher = E.Zeile("0012RAU0000016802")(E.Spalte("Glasanteil").DataPropertyName)
        ' Division by zero: a number column keeps its previous value.
        Rechnen("Glasanteil", "#VOB_Fläche# / 0", "0012RAU0000016802")
        Assert.Equal(Vorher, E.Zeile("0012RAU0000016802")(E.Spalte("Glasanteil").DataPropertyName))
        ' A text column receives the error as text.
        Rechnen("Bezeichnung", "#VOB_Fläche# / 0", "0012RAU0000016802")
        Assert.Equal("Error Div0", E.Zeile("0012RAU0000016802")(E.Spalte("Bezeichnung").DataPropertyName))
    End Sub

End Class
