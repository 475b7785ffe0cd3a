Imports System.IO
Imports System.Reflection
Imports Xunit
Imports syrora.AttributEditor

' Editing the attribute table and talking to Allplan, run from the editor's start
' on a copy of the sample Allplan folder (as EditorStartTests), with the Allplan stand-in's data file
' (ALLPLAN_STANDIN) holding the sample's elements: drawing file 12 is in the active file set but passive.
' The buttons' events are raised on the buttons, so the handlers run as the program joins them; message
' boxes are answered by a timer on the window's thread, which notes their texts.
Public MustInherit Class AllplanUmgebung
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named with a fresh GUID in "N"
    ''' form (32 hex digits, no hyphens), so no two runs share files. Dispose deletes it
    ''' recursively.
    ''' </summary>
    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "allplan-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Also the base for the ".journal" and ".importN" files the tests read: Path.ChangeExtension
    ''' turns allplan.xml into allplan.journal or allplan.import1 in the same folder.
    ''' </summary>
    Protected ReadOnly DataFile As String = Path.Combine(Root, "allplan.xml")
    ''' <summary>
    ''' Becomes Modul_Allgemein.Folder_Temp in the constructor. The send tests expect allpl.xac here
    ''' and its removal after sending, and the room pictures land below it in LG_Referenz.
    ''' </summary>
    Protected ReadOnly Temp As String = Path.Combine(Root, "temp")
    Protected Fenster As Form_Main
    ''' <summary>
    ''' Texts of every box the timer closed, in the order they closed. Tests check it with Single or
    ''' Empty, so an extra or missing box fails them.
    ''' </summary>
    Protected ReadOnly Meldungen As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the window's thread. A message box runs its own modal message
    ''' loop, so Tick still fires while the box is open, and that is how the box gets closed.
    ''' </summary>
    Private WithEvents Antworter As New Timer With {.Interval = 100}
    ''' <summary>
    ''' OK until a test calls Antworten. The timer gives the current value to every box it closes.
    ''' </summary>
    Private Antwort As DialogResult = DialogResult.OK

    Public Sub New()
        ' The sample folder must be copied first, because the next step reads its export file and
        ' the window reads the copy when it opens.
        Beispiel.AllplanKopieren(Root)
        Directory.CreateDirectory(Temp)
        ' Keeps the data lines of Beispiel.obj: the header is skipped and only lines longer than
        ' 17 characters that start with a digit count. For "0012RAU0000016802…" the id is the
        ' first 17 characters, file is CInt("0012") = 12 and nr is CInt("0016802") = 16802.
        Dim Elemente = File.ReadAllLines(Path.Combine(Root, "Export", "Beispiel.obj")).Skip(1).Where(Function(z) z.Length > 17 AndAlso Char.IsDigit(z(0))).
            Select(Function(z) <element id=<%= z.Substring(0, 17) %> file=<%= CInt(z.Substring(0, 4)) %> nr=<%= CInt(z.Substring(10, 7)) %>/>)
        ' The embedded Elemente sequence expands into one element child per data line inside
        ' project. The path attribute points the project at this test's copied Root.
        Dim Daten = <allplan><project name="Beispiel" number="4711" path=<%= Root %>>
                        <fileset number="3" active="true"><file number="12" state="AllPassive"/></fileset>
                        <%= Elemente %>
                    </project></allplan>
        ' Saved before the variable is set and before Form_Main exists, so the window finds a
        ' complete file from its start.
        Daten.Save(DataFile)
        ' A process-wide setting. Tests share it, which the "Editor" collection allows because
        ' xUnit runs a collection's tests one after another. Dispose clears it, and one test
        ' clears it early to provoke the not-reachable message.
        Environment.SetEnvironmentVariable("ALLPLAN_STANDIN", DataFile)
        Fenster = New Form_Main
        Fenster.Show()
        ' Points the program's temp folder into Root, so everything the tests look for there is
        ' removed with the folder.
        Modul_Allgemein.Folder_Temp = Temp
        ' Started last, so no tick runs before the window exists.
        Antworter.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopped before the window is disposed, so no tick looks for boxes of a window being torn
        ' down.
        Antworter.Stop()
        Fenster.Dispose()
        ' Shared module state outlives the window, so it is put back to False for the next test.
        Modul_Allgemein.App_Debug = False
        ' Cleared so a later test in the process does not find a data file that is about to be
        ' deleted.
        Environment.SetEnvironmentVariable("ALLPLAN_STANDIN", Nothing)
        Directory.Delete(Root, True)
    End Sub

    ' Answers every open message box with the given answer.
    Protected Sub Antworten(nAntwort As DialogResult)
        ' Only stored here. It takes effect at the next tick for every box open then and stays for
        ' the rest of the test.
        Antwort = nAntwort
    End Sub

    Private Sub Antworter_Tick(sender As Object, e As EventArgs) Handles Antworter.Tick
        ' ToList takes a snapshot, because Close changes Application.OpenForms during the loop.
        ' Boxes are recognised only by a type name containing "MessageBox".
        For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name.Contains("MessageBox")).ToList
            ' Reads the box's non-public string fields by reflection and drops the null ones. The
            ' note therefore holds all of the box's texts joined by line feeds, and tests look for
            ' a message inside it with Contains.
            Dim Text = Box.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(Box))).Where(Function(t) t IsNot Nothing).ToList
            Meldungen.Add(String.Join(vbLf, Text))
            ' Set before Close, so the call that showed the box returns this answer.
            Box.DialogResult = Antwort
            Box.Close()
        Next
    End Sub

    Protected Function Journal() As String()
        Dim j = Path.ChangeExtension(DataFile, ".journal")
        ' No journal file gives an empty array. A test expecting no calls then compares to an
        ' empty list instead of failing on a missing file.
        Return If(File.Exists(j), File.ReadAllLines(j), {})
    End Function

    ' Raises a control's event (e.g. "OnMouseDown") as a user's action would.
    Protected Sub Ausloesen(nControl As Control, nMethode As String, nArgs As EventArgs)
        ' Finds the protected method by name and exact argument type, e.g.
        ' OnMouseDown(MouseEventArgs), so the control raises its event as on real input. If no
        ' method matches, GetMethod returns Nothing and Invoke throws, failing the test.
        nControl.GetType.GetMethod(nMethode, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {nArgs.GetType}, Nothing).Invoke(nControl, {nArgs})
        ' Lets queued messages run before the test looks at the result, such as a menu the handler
        ' built or a box the timer closes.
        Application.DoEvents()
    End Sub

    Protected Sub Klicken(nKnopf As Control, Optional nTaste As MouseButtons = MouseButtons.Left)
        ' A single press at (2, 2), inside any button. nTaste lets a test use the right button.
        Ausloesen(nKnopf, "OnMouseDown", New MouseEventArgs(nTaste, 1, 2, 2, 0))
    End Sub

    ' The entries of the menu the last button showed.
    Protected Function Menue() As ToolStripItemCollection
        ' SubMenu is a private field of Form_Main, read by reflection. Whatever handler last
        ' filled that ContextMenuStrip decides which items come back.
        Return CType(GetType(Form_Main).GetField("SubMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster), ContextMenuStrip).Items
    End Function

    Protected Sub MenueKlicken(nTag As String)
        ' The entry is matched by its Tag text, with a null Tag read as "". Single throws on zero
        ' or several matches, so a missing or doubled tag fails the test.
        Menue().Cast(Of ToolStripItem).Single(Function(i) If(i.Tag, "").ToString = nTag).PerformClick()
        Application.DoEvents()
    End Sub

    Protected ReadOnly Property Tabelle As DataGridView
        Get
            Return Fenster.DatagridViewAuswertung
        End Get
    End Property

    Protected Function Zeile(nID As String) As DataRow
        ' DataTable.Select on column a1 with the ID in single quotes. Single demands exactly one
        ' row per ID.
        Return Modul_Allgemein.dt.Select("a1 = '" & nID & "'").Single()
    End Function

    Protected Function GridZeile(nID As String) As Integer
        ' Grid order need not match DataTable order, so the row index is looked up by the value of
        ' its a1 cell.
        Return Tabelle.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("a1").Value.ToString = nID).Index
    End Function

    Protected Function Spalte(nKopf As String) As DataGridViewColumn
        ' Columns are found by header text. Their Name is what the DataRow columns and the a0 mark
        ' list use, which is why tests read b.Name.
        Return Tabelle.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = nKopf)
    End Function
End Class

' Editing cells.
<Collection("Editor")>
Public Class AllplanEditTests
    Inherits AllplanUmgebung

    ' Opens the cell by a double click, types nText and ends the edit as leaving the cell does.
    Private Sub Bearbeiten(nID As String, nKopf As String, nText As String)
        Ausloesen(Tabelle, "OnCellDoubleClick", New DataGridViewCellEventArgs(Spalte(nKopf).Index, GridZeile(nID)))
        Assert.True(Tabelle.IsCurrentCellInEditMode)
        ' The text goes into the editing control, not into the cell's Value, so the grid's own
        ' validation runs when EndEdit commits it.
        Tabelle.EditingControl.Text = nText
        ' A refused value comes back as the old one; leaving the cell again keeps that.
        If Not Tabelle.EndEdit() Then Assert.True(Tabelle.EndEdit())
    End Sub

    <Fact>
    Public Sub DoubleClickEditsATextCellAndMarksItsRow()
        Bearbeiten("0012RAU0000016803", "Bezeichnung", "Kochen")
        Assert.Equal("Kochen", Zeile("0012RAU0000016803")(Spalte("Bezeichnung").Name))
        Assert.Contains("," & Spalte("Bezeichnung").Name & ",", Zeile("0012RAU0000016803")("a0").ToString)
        ' Checks that the grid is read-only again after the edit.
        Assert.True(Tabelle.ReadOnly)
    End Sub

    <Fact>
    Public Sub OnlyRealChangesOfEditableColumnsAreMarked()
        Dim Gewerk = Spalte("Gewerk").Name, ID = "0012HWA0000016806"
        ' Locked columns do not open.
        Ausloesen(Tabelle, "OnCellDoubleClick", New DataGridViewCellEventArgs(Spalte("Objektname").Index, GridZeile(ID)))
        Assert.False(Tabelle.IsCurrentCellInEditMode)
        ' The trade's fixed list refuses other values; the old value is no change.
        Bearbeiten(ID, "Gewerk", "Keller")
        Bearbeiten(ID, "Bezeichnung", "Außenwand")
        Assert.Equal("Rohbau", Zeile(ID)(Gewerk))
        ' The mark list has a comma before and after each column name, so an unmarked row reads
        ' ",".
        Assert.Equal(",", Zeile(ID)("a0"))
        Bearbeiten(ID, "Gewerk", "Ausbau")
        ' A real change adds the column's Name. For Gewerk the row reads "," & Gewerk & ",".
        Assert.Equal("," & Gewerk & ",", Zeile(ID)("a0"))
        ' The checkbox switches 1 → undefined (-1, Allplan 2024) → 0.
        Ausloesen(Tabelle, "OnCellDoubleClick", New DataGridViewCellEventArgs(Spalte("Tragend").Index, GridZeile(ID)))
        ' The first double click on a checkbox cell moves 1 to -1 without an edit box.
        Assert.Equal(-1, CInt(Zeile(ID)(Spalte("Tragend").Name)))
        Ausloesen(Tabelle, "OnCellDoubleClick", New DataGridViewCellEventArgs(Spalte("Tragend").Index, GridZeile(ID)))
        Assert.Equal(0, CInt(Zeile(ID)(Spalte("Tragend").Name)))
        ' Tragend changed twice but appears once, after Gewerk, in the order of the first change.
        Assert.Equal("," & Gewerk & "," & Spalte("Tragend").Name & ",", Zeile(ID)("a0"))
        ' A mark is kept once; clearing takes it and its delete form.
        Assert.Equal(",b7,", Modul_Allgemein.EditStringCheck(",b7,", "b7"))
        ' Both "b7" and "-b7-" go, leaving ",b5,".
        Assert.Equal(",b5,", Modul_Allgemein.EditStringClear(",b7,b5,-b7-,", "b7"))
    End Sub

End Class

' Sending the edited values to Allplan (allpl.xac per edited column), deleting values.
<Collection("Editor")>
Public Class AllplanSendTests
    Inherits AllplanUmgebung

    ' The files Allplan's import received, in order.
    Private Function Importe() As String()()
        ' Checks .import1 to .import20 only and skips missing numbers. The order is by number,
        ' which is the order the imports were received.
        Return Enumerable.Range(1, 20).Select(Function(n) Path.ChangeExtension(DataFile, ".import" & n)).Where(Function(f) File.Exists(f)).Select(Function(f) File.ReadAllLines(f)).ToArray
    End Function

    ' Changes a cell as the program's own changes do (layer picker, checkbox): through the grid.
    Private Sub Setzen(nID As String, nKopf As String, nWert As Object)
        ' Set through the grid cell, not the DataRow, so the grid's change handling sets the marks
        ' as in the program.
        Tabelle.Item(Spalte(nKopf).Index, GridZeile(nID)).Value = nWert
    End Sub

    ' Runs a menu entry as SubMenu_Click receives it.
    Private Sub Menuepunkt(nTag As String)
        ' A detached item that carries only the Tag. The private handler receives it as sender, so
        ' no right click or menu is needed.
        Dim Eintrag As New ToolStripMenuItem With {.Tag = nTag}
        GetType(Form_Main).GetMethod("SubMenu_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Eintrag, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SendHandsTheEditedColumnToAllplanAndClearsTheMarks()
        Setzen("0012RAU0000016803", "Bezeichnung", "Kochen")
        Klicken(Fenster.But_AllplanSenden)
        ' Order of the calls: marks reset, background file 12 (passive in the fileset) activated,
        ' project applied, then one import of Temp\allpl.xac.
        Assert.Equal({"ResetMark()", "SetBackgroundActive(12)", "ApplyProject()", "AVAImport(" & Temp & "\allpl.xac, 0)"}, Journal())
        Assert.Equal({"Allright_Bauteil_ID" & vbTab & "Bezeichnung", "0012RAU0000016803" & vbTab & "Kochen"}, Importe().Single())
        ' After a successful send the row's marks are back to "," and the xac file is gone.
        Assert.Equal(",", Zeile("0012RAU0000016803")("a0"))
        Assert.False(File.Exists(Path.Combine(Temp, "allpl.xac")))
    End Sub

    <Fact>
    Public Sub EachTypeIsWrittenInAllplanForm()
        Dim ID = "0012FEN0000016820"
        ' An empty string is sent as <delete>.
        Setzen(ID, "Bezeichnung", "")
        Setzen(ID, "Gewerk", "Rohbau")
        Setzen(ID, "Glasanteil", 12.5D)
        Setzen(ID, "Einbaudatum", "06/30/2024")
        Setzen(ID, "Tragend", 1)
        ' Setting 1 and then -1 leaves one Tragend change, sent as <undefined>.
        Setzen(ID, "Tragend", -1)
        Klicken(Fenster.But_AllplanSenden)
        ' Cast(Of String) flattens the 2D array row by row into name, value, name, value and so
        ' on. It is compared with the second field of each file's header line and row line, giving
        ' five files in this order.
        Assert.Equal({{"Bezeichnung", "<delete>"}, {"Gewerk", "Rohbau"}, {"Glasanteil", "12.5"}, {"Einbaudatum", "30.06.2024"}, {"Tragend", "<undefined>"}}.Cast(Of String).ToArray,
                     Importe().SelectMany(Function(f) {f(0).Split(vbTab(0))(1), f(1).Split(vbTab(0))(1)}).ToArray)
        Assert.True(Importe().All(Function(f) f.Length = 2 AndAlso f(1).StartsWith(ID & vbTab)))
    End Sub

    <Fact>
    Public Sub TheSendMenuDeletesTheSelectedValueInAllplan()
        Dim s = Spalte("Brandschutz"), ID = "0012TUE0000016815"
        Tabelle.ClearSelection()
        Tabelle.Item(s.Index, GridZeile(ID)).Selected = True
        Klicken(Fenster.But_AllplanSendenX)
        ' Tag format "AllplanClear|<column index>|<ID>", matching the one selected cell.
        MenueKlicken("AllplanClear|" & s.Index & "|" & ID)
        Assert.Equal({"Allright_Bauteil_ID" & vbTab & "Brandschutz", ID & vbTab & "<delete>"}, Importe().Single())
        ' Exactly one box was shown after the delete, and its text holds SprachInfo(229).
        Assert.Contains(Modul_Allgemein.SprachInfo(229), Meldungen.Single())
    End Sub

    <Fact>
    Public Sub ClearingCellsDeletesTheirValuesInAllplanAndRestoringMarksThemForSending()
        Dim s = Spalte("Bezeichnung")
        Tabelle.ClearSelection()
        Tabelle.Item(s.Index, GridZeile("0012TUE0000016813")).Selected = True
        Tabelle.Item(s.Index, GridZeile("0012TUE0000016814")).Selected = True
        ' Only the Bezeichnung index is given, so both selected cells of that column are deleted
        ' in a single import.
        Menuepunkt("ClearCells|" & s.Index)
        Dim Datei = Importe().Single()
        Assert.Equal("Allright_Bauteil_ID" & vbTab & "Bezeichnung", Datei(0))
        Assert.Equal({"0012TUE0000016813" & vbTab & "<delete>", "0012TUE0000016814" & vbTab & "<delete>"}, Datei.Skip(1).OrderBy(Function(z) z))
        ' A delete mark is the Name between hyphens.
        Assert.Equal(",-" & s.Name & "-,", Zeile("0012TUE0000016813")("a0"))
        ' 16814 is deselected before restoring, so only 16813 is marked again.
        Tabelle.Item(s.Index, GridZeile("0012TUE0000016814")).Selected = False
        Menuepunkt("RestoreCells|")
        ' The send mark is appended after the delete mark, which stays.
        Assert.Equal(",-" & s.Name & "-," & s.Name & ",", Zeile("0012TUE0000016813")("a0"))
        Assert.Equal(",-" & s.Name & "-,", Zeile("0012TUE0000016814")("a0"))
    End Sub

End Class

' Selecting in Allplan, resetting the selection, room pictures.
<Collection("Editor")>
Public Class AllplanSelectTests
    Inherits AllplanUmgebung

    Private Sub Markieren(ParamArray nIDs() As String)
        Tabelle.ClearSelection()
        For Each ID In nIDs
            ' Whole rows here, unlike the per-cell selection of the cell menu tests.
            Tabelle.Rows(GridZeile(ID)).Selected = True
        Next
    End Sub

    <Fact>
    Public Sub FillSelectsTheRoomsOfTheSelectedDoorsInAllplan()
        Markieren("0012TUE0000016813", "0012TUE0000016814")
        Klicken(Fenster.G_AllplanFill)
        ' One fill entry per column a1, a2, a5 and a6, in that order.
        Assert.Equal({"AllplanFill|a1", "AllplanFill|a2", "AllplanFill|a5", "AllplanFill|a6"}, Menue().Cast(Of ToolStripItem).Select(Function(i) i.Tag.ToString))
        MenueKlicken("AllplanFill|a5")
        ' Column a5 of the two doors yields the two rooms 16802 and 16803. Each is marked with
        ' True after the usual three setup calls.
        Assert.Equal({"ResetMark()", "SetBackgroundActive(12)", "ApplyProject()", "FindAndMarkElementsByComponentID(0012RAU0000016802, True)", "FindAndMarkElementsByComponentID(0012RAU0000016803, True)"}, Journal())
    End Sub

    <Fact>
    Public Sub AMainWallSelectsWhatItHoldsInsteadOfItself()
        Markieren("0012HWA0000016806")
        Klicken(Fenster.But_AllplanFill)
        ' "FindAndMarkElementsByComponentID(" is 33 characters, so Substring(33, 17) is the marked
        ' ID. The wall's own ID 0012HWA0000016806 is not among the four.
        Assert.Equal({"0012FEN0000016819", "0012FEN0000016820", "0012FEN0000016821", "0012TUE0000016817"},
                     Journal().Where(Function(z) z.StartsWith("FindAndMark")).Select(Function(z) z.Substring(33, 17)))
    End Sub

    <Fact>
    Public Sub ResetClearsTheMarks_OrSaysAllplanIsNotThere()
        Klicken(Fenster.G_AllplanReset)
        Assert.Equal({"ResetMark()"}, Journal())
        Assert.Empty(Meldungen)
        Environment.SetEnvironmentVariable("ALLPLAN_STANDIN", Nothing)
        ' With the variable cleared, the reset produces one box holding SprachInfo(191) instead of
        ' a journal entry.
        Klicken(Fenster.But_AllplanReset)
        Assert.Contains(Modul_Allgemein.SprachInfo(191), Meldungen.Single())
    End Sub

    <Fact>
    Public Sub RoomPicturesFillTheRoomsOutline()
        Dim Raum = Zeile("0012RAU0000016802"), Gruppe = Zeile("0012RGR0000016801"), Fehler As String = ""
        Modul_AllplanCom.GetImageFromRoom(Raum("a3").ToString, "0012RAU0000016802", 30, True, 100, 250, Fehler)
        Modul_AllplanCom.GetImageFromRoomGroup(Gruppe("a3").ToString, "0012RGR0000016801", 100, Fehler)
        ' The two calls left Fehler empty, i.e. no error text.
        Assert.Equal("", Fehler)
        ' The room (0..6 x 0..5) is filled; the kitchen beside it (6..9 x 0..3) is only outlined.
        Using Bild As New Bitmap(Path.Combine(Temp, "LG_Referenz", "0012RAU0000016802.png"))
            ' 380 pixels span 9 units, starting at (10, 390) and with y growing upward. The point
            ' (3, 2) gives x = 10 + 1140 \ 9 = 136 and y = 390 - 760 \ 9 = 306. \ comes after *,
            ' so the products are divided.
            Assert.NotEqual(Color.White.ToArgb, Bild.GetPixel(10 + 3 * 380 \ 9, 390 - 2 * 380 \ 9).ToArgb)
            ' Point (8, 1), in the kitchen: x = 10 + 3040 \ 9 = 347, y = 390 - 380 \ 9 = 348.
            Assert.Equal(Color.White.ToArgb, Bild.GetPixel(10 + 8 * 380 \ 9, 390 - 1 * 380 \ 9).ToArgb)
        End Using
        Using Bild As New Bitmap(Path.Combine(Temp, "LG_Referenz", "0012RGR0000016801.png"))
            ' In the group's picture the same kitchen point is filled.
            Assert.NotEqual(Color.White.ToArgb, Bild.GetPixel(10 + 8 * 380 \ 9, 390 - 1 * 380 \ 9).ToArgb)
        End Using
        Modul_AllplanCom.GetImageFromRoom("", "0012RAU0000016899", 30, False, 100, 250, Fehler)
        ' An unknown ID with an empty a3 value ends with an error text naming that ID.
        Assert.Contains("0012RAU0000016899", Fehler)
    End Sub

End Class

' Reloading, saving, opening, adding and deleting Allplan export files; the checks of an export file.
<Collection("Editor")>
Public Class AllplanExportFileTests
    Inherits AllplanUmgebung

    Private ReadOnly Export As String = Path.Combine(Root, "Export")

    ' The sample's header and its elements of drawing file 11 (beyond the starter version's rows).
    Private Function Datei11() As String()
        Dim Zeilen = File.ReadAllLines(Path.Combine(Export, "Beispiel.obj"))
        ' Any leading U+FEFF is removed from the header so the rewritten file does not carry it as
        ' text. The rows kept are those starting "0011".
        Return {Zeilen(0).TrimStart(ChrW(&HFEFF))}.Concat(Zeilen.Where(Function(z) z.StartsWith("0011"))).ToArray
    End Function

    <Fact>
    Public Sub ReloadReadsTheExportFileAgain()
        Tabelle.Item(Spalte("Bezeichnung").Index, GridZeile("0012RAU0000016803")).Value = "Kochen"
        Antworten(DialogResult.Yes)
        Klicken(Fenster.But_AllplanReload)
        Assert.Contains(Modul_Allgemein.SprachInfo(172), Meldungen.Single())
        Assert.Equal("Küche", Zeile("0012RAU0000016803")(Spalte("Bezeichnung").Name))
        Assert.Equal(",", Zeile("0012RAU0000016803")("a0"))
        ' The reload discarded the edit ("Küche" again), cleared the marks and left the sample's
        ' 25 rows.
        Assert.Equal(25, Tabelle.Rows.Count)
    End Sub

    <Fact>
    Public Sub SaveOpenAndAddAreNotInTheStarterVersion()
        For Each Eintrag In {"save", "open", "add"}
            ' Clicked again on each pass, because Menue() holds the items of the last shown menu.
            Klicken(Fenster.But_AllplanReloadX)
            MenueKlicken("AllplanReload|" & Eintrag)
        Next
        Assert.Equal(Enumerable.Repeat(Modul_Allgemein.SprachInfo(141), 3), Meldungen)
        ' None of the three entries wrote a file: only the sample's export remains.
        Assert.Equal({"Beispiel.obj"}, Directory.GetFiles(Export).Select(Function(f) Path.GetFileName(f)))
    End Sub

    ' Behind the licence gate: adding a file as "add" does for each chosen file.
    <Theory>
    <InlineData("Teil.4711.obj")>
    <InlineData("Teil.4711.objx")>
    Public Sub AddReadsAnsiObjAndUtf16Objx(nName As String)
        Dim Datei = Path.Combine(Export, nName)
        ' A name ending in x chooses UTF-16 (Encoding.Unicode); .obj uses Encoding.Default.
        File.WriteAllLines(Datei, Datei11(), If(nName.EndsWith("x"), Text.Encoding.Unicode, Text.Encoding.Default))
        Fenster.AllplanExportDateiAdd(Fenster.Info, Datei, "Teil")
        ' 25 sample rows plus the 5 data rows of drawing file 11 give 30.
        Assert.Equal(30, Modul_Allgemein.dt.Rows.Count)
        Assert.Equal("Decke über EG", Zeile("0011DEC0000016831")(Spalte("Bezeichnung").Name))
        Assert.Equal(30, Tabelle.Rows.Count)
    End Sub

    <Fact>
    Public Sub AfterAnAddEditsAreMarkedAgain()
        Dim Datei = Path.Combine(Export, "Teil.4711.obj")
        File.WriteAllLines(Datei, Datei11(), Text.Encoding.Default)
        Fenster.AllplanExportDateiAdd(Fenster.Info, Datei, "Teil")
        Tabelle.Item(Spalte("Bezeichnung").Index, GridZeile("0012RAU0000016803")).Value = "Kochen"
        Assert.Contains("," & Spalte("Bezeichnung").Name & ",", Zeile("0012RAU0000016803")("a0").ToString)
    End Sub

    ' Saving appends the a7 (Special) lines in txt_WriteAll's 8-bit form; they are read back as the
    ' export file is read.
    <Fact>
    Public Sub SpecialLinesAppendedAsSavingDoesKeepTheirUmlauts()
        Dim Datei = Path.Combine(Export, "Teil.4711.obj")
        File.WriteAllLines(Datei, Datei11(), Text.Encoding.Default)
        ' The appended line starts with Chr(0), then ID, tab and the text. After the add, that
        ' text is the row's a7 value.
        txt_WriteAll(Datei, Chr(0) & "0011DEC0000016831" & vbTab & "Sonder Süd" & vbCrLf, True, False)
        Fenster.AllplanExportDateiAdd(Fenster.Info, Datei, "Teil")
        Assert.Equal("Sonder Süd", Zeile("0011DEC0000016831")("a7"))
    End Sub

    <Fact>
    Public Sub AFileWithoutAKeyColumnIsNotAdded()
        Dim Datei = Path.Combine(Export, "Teil.4711.obj")
        ' Where with an index drops the third field of every line, header included.
        File.WriteAllLines(Datei, Datei11().Select(Function(z) String.Join(vbTab, z.Split(vbTab(0)).Where(Function(f, i) i <> 2))), Text.Encoding.Default)
        Fenster.AllplanExportDateiAdd(Fenster.Info, Datei, "Teil")
        Assert.Contains("SVGMAP", Meldungen.Single())
        ' The refused file adds no rows: still 25, with one box mentioning SVGMAP.
        Assert.Equal(25, Modul_Allgemein.dt.Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheExportFilesOfThisExportOnly()
        File.WriteAllText(Path.Combine(Export, "Beispiel.objx"), "")
        File.WriteAllText(Path.Combine(Export, "Anderes.obj"), "")
        Antworten(DialogResult.Yes)
        Klicken(Fenster.But_AllplanReloadX)
        MenueKlicken("AllplanReload|delete")
        ' Both Beispiel files go and Anderes.obj stays: only files of this export's base name are
        ' deleted.
        Assert.Equal({"Anderes.obj"}, Directory.GetFiles(Export).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub TheLineCheckFindsLongAndShortLinesAndEmptyNames()
        Dim Fehler As String = ""
        ' Returns -1 here even with an empty last header field, a Chr(0) line of four fields and
        ' an empty line.
        Assert.Equal(-1, Modul_Allgemein.AllplanFileCheck({"A" & vbTab & "B" & vbTab, "1" & vbTab & "2", ChrW(0) & "1" & vbTab & "x" & vbTab & "y" & vbTab & "z", ""}, Fehler))
        ' The header has three fields and the line "1" has one; the result is 2.
        Assert.Equal(2, Modul_Allgemein.AllplanFileCheck({"A" & vbTab & "B" & vbTab & "C", "1", "1" & vbTab & "2", "1" & vbTab & "2" & vbTab & "3"}, Fehler))
        Assert.Equal(-2, Modul_Allgemein.AllplanFileCheck({"A" & vbTab & "B", "1" & vbTab & "2", "1" & vbTab & "2" & vbTab & "3"}, Fehler))
        ' The third line's three fields against the header's two, reported as " 3: 3 / 2".
        Assert.Contains(" 3: 3 / 2", Fehler)
        ' An empty name between two tabs in the header gives -3.
        Assert.Equal(-3, Modul_Allgemein.AllplanFileCheck({"A" & vbTab & vbTab & "C", "1"}, Fehler))
    End Sub

End Class
