Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Xunit
Imports EvteRio.Windows.iGridLib
Imports syrora.AttributEditor

' The AVA exports, run through the program's own code on the editor started as Allplan starts
' it (the sample Allplan folder). The bill of quantities is put into the AVA tree and the quantity
' details the way the import, LVload and FilterCalc leave them: a root, chapter 01 with the items
' 01.0010 (two walls, 12.5 and 3 m2) and 01.0020 (no quantity), and chapter 02 with item 02.0010
' (one door). The tests start behind the licence gate of the export menus, at the export itself
' (AVAexportStarten, what the menu entry runs after its options and file dialogs).
<Collection("Editor")>
Public Class ExportTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Lv As String
    Private ReadOnly Fenster As Form_Main

    Public Sub New()
        Beispiel.AllplanKopieren(Root)
        Fenster = New Form_Main
        Fenster.Show()

        Lv = Path.Combine(Root, "AVA", "Bau", "Rohbau")
        Directory.CreateDirectory(Lv)
        Modul_Allgemein.AVAbereich = "GAEB"
        Modul_Allgemein.AVAaktordner = Lv
        Modul_Allgemein.AVAprj = "Bau"
        Modul_Allgemein.AVAlv = "Rohbau"
        Fenster.InitBasic()
        ' The separators of the numbering, as the import sets them.
        Feld("AVAtrennerNormal").SetValue(Fenster, ".")
        Feld("AVAtrennerIndex").SetValue(Fenster, "-")

        Zeile("Root", "", "", 0, 0, "")
        Zeile("Title", "01", "Rohbau", 1, 0, "")
        Zeile("Item", "01.0010", "Mauerwerk", 2, 15.5, "m2")
        Zeile("Item", "01.0020", "Schalung", 2, 0, "m2")
        Zeile("Title", "02", "Ausbau", 1, 0, "")
        Zeile("Item", "02.0010", "Tür", 2, 1, "St")
        Menge("0012WAN0000016810", "01.0010", 12.5, "Wand A & B")
        Menge("0012WAN0000016811", "01.0010", 3, "")
        Menge("0012TUE0000016813", "02.0010", 1, "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    Private ReadOnly Property AVAgrid As iGrid
        Get
            Return CType(GetType(Form_Main).GetProperty("AVAgrid", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster), iGrid)
        End Get
    End Property

    Private Shared Function Feld(nName As String) As FieldInfo
        Return GetType(Form_Main).GetField(nName, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Sub Zeile(nTyp As String, nNr As String, nText As String, nEbene As Integer, nMenge As Double, nEinheit As String)
        Dim r As iGRow = AVAgrid.Rows.Add()
        r.Level = nEbene
        r.TreeButton = If(nTyp = "Item", iGTreeButtonState.Hidden, iGTreeButtonState.Minus)
        r.Cells("ID").Value = r.Index.ToString
        r.Cells("KEY").Value = "ID" & r.Index
        r.Cells("Type").Value = nTyp
        r.Cells("Structure").Value = nNr
        r.Cells("StructureZeroFalse").Value = If(nNr.Contains("."), nNr.Substring(nNr.IndexOf("."c) + 1), nNr)
        r.Cells("StructureZeroTrue").Value = r.Cells("StructureZeroFalse").Value
        r.Cells("WBSzeroFalse").Value = If(nTyp = "Item", nNr, "")
        r.Cells("WBSzeroTrue").Value = If(nTyp = "Item", nNr, "")
        r.Cells("OutlineText").Value = nText
        r.Cells("UnitType").Value = nEinheit
        r.Cells("UnitQuantityRevit").Value = CDec(nMenge)
        r.Cells("Info").Value = If(nMenge = 0, 0, 1)
    End Sub

    Private Sub Menge(nElement As String, nNr As String, nMenge As Double, nKommentar As String)
        Dim z As DataRow = Modul_Allgemein.tabMenge.NewRow()
        z("b4") = nElement
        z("b6") = nNr
        z("b7") = "Text " & nNr
        z("b8") = "m2"
        z("b13") = nMenge
        z("b14") = nKommentar
        Modul_Allgemein.tabMenge.Rows.Add(z)
    End Sub

    Private Function Exportieren(nTyp As String, nDatei As String) As String
        Dim Datei = Path.Combine(Lv, nDatei)
        Fenster.AVAexportStarten(nTyp, Datei, 0)
        Return Datei
    End Function

    <Fact>
    Public Sub Da11WritesOneQuantityLinePerElementWithItsNotes()
        ' Form_GAEBexport's options: the project name as note, sheet 12.
        Fenster.EXPOini.WertSchreiben("DA11", "NameProject", "1")
        Fenster.EXPOini.WertSchreiben("DA11", "SheetNumber_Text", "12")

        Dim Zeilen = File.ReadAllLines(Exportieren("DA11", "rohbau.d11"))

        Dim Blank9 = New String(" "c, 9)
        Assert.Equal({
            "11010010   " & " *" & "Bau".PadRight(56) & "001201" & "     ",
            "11010010   " & "  " & Blank9 & " " & New String(" "c, 6) & "91" & "12.500=".PadRight(38) & "001202" & "     ",
            "11010010   " & " *" & "Bau".PadRight(56) & "001203" & "     ",
            "11010010   " & "  " & Blank9 & " " & New String(" "c, 6) & "91" & "3.000=".PadRight(38) & "001204" & "     ",
            "11020010   " & " *" & "Bau".PadRight(56) & "001214" & "     ",
            "11020010   " & "  " & Blank9 & " " & New String(" "c, 6) & "91" & "1.000=".PadRight(38) & "001215" & "     "}, Zeilen)
        Assert.All(Zeilen, Sub(z) Assert.Equal(80, z.Length))

        ' Another program locks the file while the lines are written: the export says so.
        Dim Datei = Path.Combine(Lv, "rohbau.d11")
        Dim Sperre As FileStream = Nothing
        Dim Meldung As String = Nothing
        Dim Uhr As New Timer With {.Interval = 1}
        AddHandler Uhr.Tick, Sub()
                                 If Sperre Is Nothing Then Sperre = New FileStream(Datei, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                                 For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name.Contains("MessageBox")).ToList
                                     Meldung = CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                                     Box.Close()
                                 Next
                             End Sub
        Uhr.Start()
        Try
            Exportieren("DA11", "rohbau.d11")
        Finally
            Uhr.Dispose()
            Sperre?.Dispose()
        End Try
        Assert.Equal(Modul_Allgemein.SprachInfo(310) & vbNewLine & Datei, Meldung)
    End Sub

    <Fact>
    Public Sub X31WritesTheChaptersItemsAndQuantityRowsAsGaebXml()
        Fenster.AVAattribute(31) = "11"
        Fenster.AVAattribute(32) = "PPPP"
        Fenster.EXPOini.WertSchreiben("X31", "Comment", "1")

        Dim Doc As New XmlDocument
        Doc.Load(Exportieren("X31", "rohbau.x31"))
        Dim Ns As New XmlNamespaceManager(Doc.NameTable)
        Ns.AddNamespace("g", "http://www.gaeb.de/GAEB_DA_XML/DA31/3.2")

        Dim Laengen = Doc.SelectNodes("//g:BoQ/g:BoQBkdn/g:Length", Ns).Cast(Of XmlNode).Select(Function(n) n.InnerText)
        Assert.Equal({"2", "4"}, Laengen)
        ' Item 01.0020 has no quantity and stays out; each chapter's items stand in an Itemlist.
        Dim Items = Doc.SelectNodes("//g:BoQCtgy/g:BoQBody/g:Itemlist/g:Item", Ns).Cast(Of XmlElement).ToList()
        Assert.Equal({"01/0010", "02/0010"}, Items.Select(Function(i) CType(i.ParentNode.ParentNode.ParentNode, XmlElement).GetAttribute("RNoPart") & "/" & i.GetAttribute("RNoPart")))

        ' The comment goes before its element's quantity, in the row's fixed columns.
        Dim Reihen = Items(0).SelectNodes("g:QtyDeterm/g:QDetermItem/g:QTakeoff/@Row", Ns).Cast(Of XmlNode).Select(Function(a) a.Value).ToList()
        Assert.Equal({
            "            *" & "Wand A & B".PadRight(56) & "000101" & "     ",
            "  " & New String(" "c, 9) & "  " & New String(" "c, 9) & " " & New String(" "c, 6) & "91" & "12.500=".PadRight(38) & "000102" & "     ",
            "  " & New String(" "c, 9) & "  " & New String(" "c, 9) & " " & New String(" "c, 6) & "91" & "3.000=".PadRight(38) & "000103" & "     "}, Reihen)
    End Sub

    <Fact>
    Public Sub OnlvTakesTheQuantitiesOfTheTreeIntoTheImportedBill()
        ' The ÖNORM bill as its import keeps it; positions are numbered lg.ulg.grundtext+folgeposition.
        Modul_Allgemein.AVAbereich = "ONORM"
        Fenster.AVAattribute(23) = "onlv"
        Fenster.AVAattribute(24) = "ausschreibungs-lv"
        Dim Onlv = Path.Combine(Lv, "ONORMwrite.xml")
        File.WriteAllText(Onlv, "<?xml version=""1.0"" encoding=""utf-8""?><onlv xmlns=""http://www.oenorm.at/schema/A2063/2015-07-15"" version=""2015-07-15""><metadaten><dateiname>alt.onlv</dateiname></metadaten><ausschreibungs-lv><gliederung-lg><lg nr=""01""><ulg-liste><ulg nr=""02""><positionen>" &
            "<grundtextnr nr=""01""><folgeposition ftnr=""A""><pos-eigenschaften><lvmenge>7.00</lvmenge></pos-eigenschaften></folgeposition><folgeposition ftnr=""B""><pos-eigenschaften><lvmenge>9.00</lvmenge></pos-eigenschaften></folgeposition></grundtextnr>" &
            "</positionen></ulg></ulg-liste></lg></gliederung-lg></ausschreibungs-lv></onlv>")
        Using Archiv = IO.Compression.ZipFile.Open(Path.Combine(Lv, "ONORM.zip"), IO.Compression.ZipArchiveMode.Create)
            IO.Compression.ZipFileExtensions.CreateEntryFromFile(Archiv, Onlv, "ONORMwrite.xml")
        End Using
        AVAgrid.Cells(2, "WBSzeroFalse").Value = "01.02.01A"
        AVAgrid.Cells(2, "UnitQuantityRevit").Value = 12.345D

        Dim Doc As New XmlDocument
        Doc.Load(Exportieren("ONupdate", "rohbau.onlv"))

        Dim Ns As New XmlNamespaceManager(Doc.NameTable)
        Ns.AddNamespace("o", "http://www.oenorm.at/schema/A2063/2015-07-15")
        Assert.Equal("rohbau.onlv", Doc.SelectSingleNode("/o:onlv/o:metadaten/o:dateiname", Ns).InnerText)
        ' A takes the tree's quantity with two places; B has no row in the tree and gets 0.
        Dim Mengen = Doc.SelectNodes("//o:folgeposition/o:pos-eigenschaften/o:lvmenge", Ns).Cast(Of XmlNode).Select(Function(n) n.InnerText)
        Assert.Equal({"12.35", "0.00"}, Mengen)
    End Sub

    <Fact>
    Public Sub CsvTakesSeparatorAndDecimalCommaFromTheOptionsDialog()
        ' Semicolon and decimal comma chosen in the export's options, which keep them in EXPORT.ini.
        Using Optionen As New Form_GAEBexport
            Assert.True(Optionen.Initialize(Fenster.EXPOini.Pfad, "CSV", Fenster.AVAattribute, "Bau", "Rohbau"))
            Optionen.Show()
            Optionen.L115.Checked = True
            Optionen.L112.Checked = True
        End Using

        Dim Zeilen = File.ReadAllLines(Exportieren("CSV", "rohbau.csv"), Text.Encoding.Default)

        Assert.Equal(4, Zeilen.Length)
        Assert.Equal(5, Zeilen(0).Split(";"c).Length)
        Assert.Equal("01.0010;Mauerwerk;m2;0012WAN0000016810;12,500", Zeilen(1))
        Assert.Equal("02.0010;Tür;St;0012TUE0000016813;1,000", Zeilen(3))
    End Sub

    <Fact>
    Public Sub WithoutInterfaceLicenceOnlyTheSpreadsheetExportsAreOffered()
        ' The starter version: the GAEB tab of the module strip, then the export button's menu.
        Fenster.tab_TABgaeb.PerformClick()
        Dim Knopf = CType(GetType(Form_Main).GetProperty("G_GAEB", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster), Button)
        GetType(Form_Main).GetMethod("G_GAEB_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Knopf, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        Dim Menue = CType(Feld("cmGAEB").GetValue(Fenster), ContextMenuStrip)
        Menue.Close()
        Assert.All(Menue.Items.Cast(Of ToolStripItem).Where(Function(m) m.Name <> ""), Sub(m) Assert.False(m.Enabled))

        Fenster.tab_TABexcel.PerformClick()
        GetType(Form_Main).GetMethod("G_EXCEL_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Knopf, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        Menue = CType(Feld("cmEXCEL").GetValue(Fenster), ContextMenuStrip)
        Menue.Close()
        Assert.Equal("Excel", Modul_Allgemein.AVAbereich)
        Assert.All(Menue.Items.Cast(Of ToolStripItem), Sub(m) Assert.True(m.Enabled))
    End Sub
End Class

' The AVA exports as the program joins them: the GAEB area opened on the project its Allplan project is mapped
' to, the sample bill imported through G01's path, the quantities of two items as the mapping (behind
' its licence gate) leaves them, then the export menu's d11 entry (behind the menu's licence gate)
' with its options and file dialogs answered.
<Collection("Editor")>
Public Class ExportChainTests
    Inherits AvaFixture

    Private Ziel As String
    Private WithEvents Uhr As New Timer With {.Interval = 200}

    ' OK in the export options; in the save dialog the target file, then its Save button.
    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is Form_GAEBexport Then
                f.DialogResult = DialogResult.OK
            ElseIf f IsNot Fenster AndAlso f.Modal AndAlso f.AcceptButton IsNot Nothing Then
                f.Controls.OfType(Of ComboBox).Single(Function(c) c.Text.EndsWith(".d11")).Text = Ziel
                CType(f.AcceptButton, Button).PerformClick()
            End If
        Next
    End Sub

    Private Sub Menge(nWbs As String, nElement As String, nMenge As Double)
        Dim r = Zeile(nWbs)
        Baum.Cells(r, "UnitQuantityRevit").Value = CDec(nMenge)
        Baum.Cells(r, "Info").Value = 1
        Dim z As DataRow = Modul_Allgemein.tabMenge.NewRow()
        z("b4") = nElement
        z("b6") = nWbs
        z("b13") = nMenge
        Modul_Allgemein.tabMenge.Rows.Add(z)
    End Sub

    <Fact>
    Public Sub Da11FromTheMenuOnTheImportedSampleBill()
        Fenster.tab_TABgaeb.PerformClick()
        Oeffnen("GAEB")
        Importieren(Beispiel("Beispiel.x83"))
        Menge("1.1.10", "0012RAU0000016802", 19.905)
        Menge("2.1.10", "0012HWA0000016806", 12.5)
        Ziel = Path.Combine(Root, "rohbau.d11")

        ' Mono's file dialogs remember the folder they were last in (MWFConfig); the save dialog's
        ' folder goes with the test's, so later dialogs of the run get the folder they had before.
        Dim Gedaechtnis = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
        Dim Ordner = Gedaechtnis.GetMethod("GetValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
        Uhr.Start()
        Try
            Rufe("G_GAEB_Click", Feld(Of ContextMenuStrip)("cmGAEB").Items("DA11"), EventArgs.Empty)
        Finally
            Uhr.Stop()
            If Ordner Is Nothing Then
                Gedaechtnis.GetMethod("RemoveClassValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
            Else
                Gedaechtnis.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", Ordner})
            End If
        End Try

        ' Item 01.01.0010 and 02.01.0010 as the sample numbers them, sheet 1 in steps of 10 lines.
        Dim Zeilen = File.ReadAllLines(Ziel, System.Text.Encoding.ASCII)
        Dim Luecke = New String(" "c, 19)
        Assert.Equal({
            "1101010010" & Luecke & "91" & "19.905=".PadRight(38) & "000101" & "     ",
            "1102010010" & Luecke & "91" & "12.500=".PadRight(38) & "000111" & "     "}, Zeilen)
    End Sub
End Class
