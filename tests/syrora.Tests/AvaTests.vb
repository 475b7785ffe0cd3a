Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports Xunit
Imports EvteRio.Windows.iGridLib
Imports syrora.AttributEditor

' 004's AVA part on a copy of the sample Allplan folder (stubs/Allplan): the editor started as
' Allplan starts it, the AVA area opened on a project and bill of quantities the Allplan project
' is mapped to, and the sample bills of quantities (stubs/Allplan/AVA) imported as G01 does
' after its file dialog. Without a licence the mapping calculates nothing (NodeCalc's gate).
Public MustInherit Class AvaFixture
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ava-" & Guid.NewGuid().ToString("N"))
    Protected Fenster As Form_Main

    Public Sub New()
        Global.syrora.Tests.Beispiel.AllplanKopieren(Root)
        Fenster = New Form_Main
        Fenster.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>
    ''' Opens the area on project Musterhaus, bill of quantities Rohbau (mapped to the Allplan
    ''' project, so no dialog asks), with a mapping in its MAPPING.ini when given.
    ''' </summary>
    Protected Sub Oeffnen(nBereich As String, Optional nMapping As String = "")
        Dim Lv = Modul_Allgemein.Folder_Data & "\" & nBereich & "\Musterhaus\Rohbau"
        Directory.CreateDirectory(Lv)
        If nMapping <> "" Then File.WriteAllText(Lv & "\MAPPING.ini", nMapping, System.Text.Encoding.Unicode)
        File.WriteAllText(Modul_Allgemein.Folder_Data & "\" & nBereich & "\Mapping.ini",
                          "[Mapping]" & vbCrLf & Modul_Allgemein.Allpl_PrjName & ".PRJ=Musterhaus" & vbCrLf & Modul_Allgemein.Allpl_PrjName & ".BOQ=Rohbau" & vbCrLf, System.Text.Encoding.Unicode)
        Fenster.AVAbereichOeffnen(nBereich)
    End Sub

    ''' <summary>
    ''' Imports the sample file as G01 does once the file is chosen: G01_ToDo reloads the file the
    ''' settings name (FileInfo FullPath) without its dialog.
    ''' </summary>
    Protected Sub Importieren(nDatei As String)
        Modul_Allgemein.AVAiniLV.WertSchreiben("FileInfo", "FullPath", nDatei)
        Rufe("G01_ToDo", "Update", False)
    End Sub

    Protected Function Rufe(nName As String, ParamArray nArgs() As Object) As Object
        Return GetType(Form_Main).GetMethod(nName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Fenster, nArgs)
    End Function

    Protected Function Feld(Of T)(nName As String) As T
        Return CType(GetType(Form_Main).GetField(nName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Fenster), T)
    End Function

    Protected ReadOnly Property Baum As iGrid
        Get
            Return Feld(Of iGrid)("_AVAgrid")
        End Get
    End Property

    ''' <summary>
    ''' The tree's row whose number without leading zeros is nWbs.
    ''' </summary>
    Protected Function Zeile(nWbs As String) As Integer
        For r As Integer = 0 To Baum.Rows.Count - 1
            If Baum.Cells(r, "WBSzeroFalse").Text = nWbs Then Return r
        Next
        Return -1
    End Function

    Protected Function Text(nRow As Integer, nCol As String) As String
        Return Baum.Cells(nRow, nCol).Text
    End Function

    Protected Function Wert(nRow As Integer, nCol As String) As Decimal
        Return CDec(Baum.Cells(nRow, nCol).Value)
    End Function

    ''' <summary>
    ''' A slot of the imported bill of quantities' settings (AVAbereich.ini, FileSetting).
    ''' </summary>
    Protected Function Einstellung(nSlot As String) As String
        Return Modul_Allgemein.AVAiniLV.WertLesen("FileSetting", nSlot, "", 1024)
    End Function

    Protected ReadOnly Property Beispiel(nName As String) As String
        Get
            Return Path.Combine(Root, "AVA", nName)
        End Get
    End Property
End Class

<Collection("Editor")>
Public Class AvaImportTests
    Inherits AvaFixture

    <Fact>
    Public Sub GaebImportFromG01FillsTheTreeAndTheProjectFolder()
        Oeffnen("GAEB")
        Dim Lv = Modul_Allgemein.AVAaktordner
        Assert.True(File.Exists(Lv & ".lck"))
        Importieren(Beispiel("Beispiel.x83"))

        ' Root, 4 chapters, a remark, 5 items and the closing text.
        Assert.Equal(12, Baum.Rows.Count)
        Assert.Equal("Root", Text(0, "Type"))
        Assert.Equal("Rohbau Musterhaus", Text(0, "OutlineText"))
        Dim Aushub = Zeile("1.1.10")
        Assert.Equal("01.01.0010", Text(Aushub, "WBSzeroTrue"))
        Assert.Equal("Baugrube ausheben", Text(Aushub, "OutlineText"))
        Assert.Equal(3, Baum.Rows(Aushub).Level)
        Assert.Equal(1, Baum.Rows(Zeile("1")).Level)
        Assert.Equal(12.5D, Wert(Aushub, "UnitQuantityLV"))
        Assert.Equal(250D, Wert(Aushub, "PriceLV"))
        ' Chapters and the root total their items (the provisional one without total).
        Assert.Equal(377.5D, Wert(Zeile("1"), "PriceLV"))
        Assert.Equal(3506.8D, Wert(0, "PriceLV"))
        Assert.Equal("1.1.20-A", Text(Zeile("1.1.20-A"), "WBSzeroFalse"))

        ' Written for the exports and the next start: the table, the settings and the mask.
        Assert.True(File.Exists(Lv & "\GAEB.xml"))
        Assert.Equal("11.22.PPPP.I", Einstellung("29"))
        Assert.Equal("5", Einstellung("21"))
        Assert.Equal("EUR", Einstellung("8"))

        ' The tree's outline tooltip names the chapters above an item.
        Dim Tipp = CStr(Rufe("AVAGrid_TooltipText", Baum, Aushub, "StructureZeroFalse"))
        Assert.Contains("Erdarbeiten", Tipp)
        Assert.Contains("Aushub", Tipp)
    End Sub

    <Fact>
    Public Sub GaebTreeKeepsProvisionalItemsTextsAndFindsBySearch()
        Oeffnen("GAEB")
        Importieren(Beispiel("Beispiel.x83"))
        ' Without total: quantity and price kept, no total.
        Dim Bedarf = Zeile("1.1.30")
        Assert.Equal("1", Text(Bedarf, "ItemProvis"))
        ' The status icon's tooltip says what it marks.
        Dim Tipp As New iGRequestCellToolTipTextEventArgs(Bedarf, Enumerable.Range(0, Baum.Cols.Count).Single(Function(c) Baum.Cols(c).Key = "ItemInfo"), "")
        Rufe("AVAgrid_RequestCellToolTipText", Baum, Tipp)
        Assert.Equal("Bedarfsposition ohne Gesamtbetrag", Tipp.Text)
        Assert.Equal(0D, Wert(Bedarf, "PriceLV"))
        Assert.Equal("h", Text(Bedarf, "UnitType"))
        ' Remark in its chapter, closing text at the end; the long text holds the remark's text.
        Dim Hinweis As Integer = Enumerable.Range(0, Baum.Rows.Count).Single(Function(r) Text(r, "Type") = "TextRemark")
        Assert.Equal("Hinweis Boden", Text(Hinweis, "OutlineText"))
        Assert.Contains("Bodenklasse 3", Text(Hinweis, "TextInfo"))
        Assert.Equal("TextEND", Text(Baum.Rows.Count - 1, "Type"))

        ' Search (G21): Enter selects the next hit below the last one and opens its chapters; a
        ' hit in a long text switches the lower panel to the long text.
        Dim Suche = Feld(Of TextBox)("_G21text")
        Suche.Text = "Bodenklasse"
        Rufe("G21text_KeyPress", Suche, New KeyPressEventArgs(ChrW(13)))
        Assert.True(Baum.Rows(Hinweis).Selected)
        Assert.True(Feld(Of WebBrowser)("_AVALangtext").Visible)
        Suche.Text = "Außenwand"
        Rufe("G21text_KeyPress", Suche, New KeyPressEventArgs(ChrW(13)))
        Assert.True(Baum.Rows(Zeile("2.1.10")).Selected)
        Assert.True(Baum.Rows(Zeile("2.1")).Expanded)
        ' A new term typed after a hit is searched from the top again.
        Suche.Text = "Baugrube"
        Rufe("G21text_KeyPress", Suche, New KeyPressEventArgs("e"c))
        Rufe("G21text_KeyPress", Suche, New KeyPressEventArgs(ChrW(13)))
        Assert.True(Baum.Rows(Zeile("1.1.10")).Selected)
    End Sub

    <Fact>
    Public Sub OnormImportNumbersPositionsAndKeepsTheTemplate()
        Oeffnen("ONORM")
        Importieren(Beispiel("Beispiel.onlv"))
        ' Chapter numbers with the basic text's number and the position's letter.
        Dim Aushub = Zeile("01.01.01A")
        Assert.True(Aushub > 0)
        Assert.Equal("Aushub Bodenklasse 3", Text(Aushub, "OutlineText"))
        Assert.Equal(250D, Wert(Aushub, "PriceLV"))
        Assert.Equal("BasicItem", Text(Zeile("01.01.01"), "Type"))
        ' An eventual position has no total; an undivided one gets the filler as letter.
        Assert.Equal(0D, Wert(Zeile("01.01.01B"), "PriceLV"))
        Assert.Equal(127.5D, Wert(Zeile("01.01.020"), "PriceLV"))
        Assert.Equal("TextStart", Text(1, "Type"))
        ' The ÖNORM export writes into the imported file, kept as ONORMwrite.xml in ONORM.zip.
        Using Zip = ZipFile.OpenRead(Modul_Allgemein.AVAaktordner & "\ONORM.zip")
            Assert.Equal("ONORMwrite.xml", Zip.Entries.Single().Name)
        End Using
        Assert.Equal("onlv", Einstellung("23"))
        Assert.Equal("ausschreibungs-lv", Einstellung("24"))
    End Sub

    <Fact>
    Public Sub ExcelImportPadsNumbersAndReadsUnitsAndQuantities()
        Oeffnen("Excel")
        Importieren(Beispiel("Beispiel.xlsx"))
        ' Imported again, the earlier table gives way.
        Importieren(Beispiel("Beispiel.xlsx"))
        Dim Aushub = Zeile("1.10")
        Assert.Equal("01.0010", Text(Aushub, "WBSzeroTrue"))
        Assert.Equal("m3", Text(Aushub, "UnitType"))
        Assert.Equal(12.5D, Wert(Aushub, "UnitQuantityLV"))
        Assert.Equal(250D, Wert(Aushub, "PriceLV"))
        ' The index follows the position in the number with zeros only; a row without unit is an
        ' empty item.
        Assert.Equal("01.0020-A", Text(Zeile("1.20"), "WBSzeroTrue"))
        Assert.Equal("EmptyItem", Text(Zeile("2.20"), "Type"))
        Assert.Equal("11.PPPP.I", Einstellung("29"))
        Assert.Equal("EUR", Einstellung("8"))
    End Sub

    <Fact>
    Public Sub MalformedFileLeavesTheImportedBillOfQuantities()
        Oeffnen("GAEB")
        Importieren(Beispiel("Beispiel.x83"))
        Dim Tabelle = Modul_Allgemein.AVAaktordner & "\GAEB.xml"
        Dim Vorher = File.ReadAllText(Tabelle)
        Dim Kaputt = Path.Combine(Root, "AVA", "Kaputt.x83")
        File.WriteAllText(Kaputt, File.ReadAllText(Beispiel("Beispiel.x83")).Substring(0, 900))
        Assert.False(CBool(Rufe("AVAimportieren", Kaputt)))
        ' Without a bill of quantities body it is no GAEB file either.
        File.WriteAllText(Kaputt, "<GAEB><Award><BoQ/></Award></GAEB>")
        Assert.False(CBool(Rufe("AVAimportieren", Kaputt)))
        Assert.Equal(Vorher, File.ReadAllText(Tabelle))
    End Sub

End Class

<Collection("Editor")>
Public Class AvaMappingTests
    Inherits AvaFixture

    Private Const Zuordnung As String = "[MAPPING]" & vbCrLf &
        "1.0.Name=Wände\Außenwand" & vbCrLf & "1.0.Filter=[Objektname] Wand" & vbCrLf &
        "1.1.Formula=#VOB_Fläche#" & vbCrLf & "1.1.WBS=2.1.10" & vbCrLf &
        "2.0.Name=Erde" & vbCrLf & "2.0.Filter=[Objektname] Raum" & vbCrLf &
        "2.1.Formula=#VOB_Fläche#*0,5" & vbCrLf & "2.1.WBS=1.1.10" & vbCrLf

    <Fact>
    Public Sub MappingLoadsIntoTheFilterListWithUndo()
        Oeffnen("GAEB", Zuordnung)
        Importieren(Beispiel("Beispiel.x83"))
        Dim Liste = Feld(Of TreeView)("_FilterList")
        Assert.Equal({"Erde", "Wände"}, Liste.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Dim Wand = Liste.Nodes(1).Nodes(0)
        Assert.Equal({"[Objektname] Wand", "#VOB_Fläche#", "2.1.10"}, CType(Wand.Tag, String()).Take(3).ToArray())

        ' A change is a new undo step; undo brings back the tree before it, redo the change.
        Liste.Nodes(0).Remove()
        Fenster.UndoToDo()
        Rufe("X_Undo_Click", Nothing, EventArgs.Empty)
        Assert.Equal(2, Liste.Nodes.Count)
        Rufe("X_Redo_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1, Liste.Nodes.Count)

        ' A folder dropped onto its own sub folder stays where it is.
        Wand = Liste.Nodes(0).Nodes(0)
        Liste.SelectedNode = Wand
        Rufe("FilterList_DragDrop", Liste, New DragEventArgs(New DataObject(Liste.Nodes(0)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal({"Wände"}, Liste.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Same(Wand, Liste.Nodes(0).Nodes(0))

        ' Without the AVA licence the mapping calculates no quantity.
        Assert.Equal(0, Modul_Allgemein.tabMenge.Rows.Count)
        Assert.Equal(0D, Wert(Zeile("1.1.10"), "UnitQuantityRevit"))
    End Sub

    <Fact>
    Public Sub FailedImportBringsBackTheMappings()
        Oeffnen("GAEB", Zuordnung)
        Importieren(Beispiel("Beispiel.x83"))
        ' A mapping deleted, not yet saved; then an ÖNORM file, which is no GAEB file: its message
        ' is answered, and the bill and the mappings are as they were.
        Fenster.FilterList.Nodes(0).Remove()
        Fenster.UndoToDo()
        Dim Gemeldet As Boolean = False
        Dim Uhr As New Timer With {.Interval = 50}
        AddHandler Uhr.Tick, Sub()
                                 Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible)
                                 If Box Is Nothing Then Return
                                 Uhr.Dispose()
                                 Gemeldet = True
                                 Box.Close()
                             End Sub
        Uhr.Start()
        Importieren(Beispiel("Beispiel.onlv"))
        Assert.True(Gemeldet)
        Assert.Equal(12, Baum.Rows.Count)
        Assert.Equal({"Wände"}, Fenster.FilterList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
    End Sub

    <Fact>
    Public Sub PickersListThePositionsAndTheColumns()
        Oeffnen("GAEB")
        Importieren(Beispiel("Beispiel.x83"))
        ' The position picker holds the bill's rows, so a typed position shows its unit.
        Assert.Equal(Baum.Rows.Count, Feld(Of iGrid)("_OZgrid").Rows.Count)
        Fenster.Allg_OZ1.Text = "1.1.10"
        Assert.Equal("m3", Fenster.Allg_UnitType1.Text)
        ' The column picker offers the table's columns by their header.
        Assert.Contains("VOB_Fläche", Fenster.OZspalten.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub FunctionsOfTheFormulaListCompute()
        Oeffnen("GAEB")
        ' Every entry computes as NodeCalc computes a formula, ";" between the arguments.
        Dim Rechner As New syroraCalc
        Dim Rechne = Function(nFormel As String) Rechner.evaluate(nFormel, Modul_Allgemein.DecimalSeparator, ";")
        For Each Eintrag In Fenster.OZfunctions.Nodes.Cast(Of TreeNode).Where(Function(n) n.Text <> "" AndAlso Char.IsLetter(n.Text(0)))
            Rechne(Eintrag.Text)
        Next
        Assert.Equal(4.0, Rechne("Sqrt(16)"))
        Assert.Equal(8.0, Rechne("Pow(2;3)"))
        Assert.Equal(Math.PI * 2, Rechne("PI*2"))
        Assert.Equal(2.5, Rechne("Round(2" & Modul_Allgemein.DecimalSeparator & "54;1)"))
    End Sub

    ' With a bill of quantities open, the filter row still filters the attribute table, and the
    ' quantity grids keep their own views.
    <Fact>
    Public Sub FiltersReachTheTableWithABillOpen()
        Oeffnen("GAEB", Zuordnung)
        Dim Gewerk = Fenster.DatagridViewAuswertung.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = "Gewerk")
        Fenster.DataGridViewFilter(Gewerk.Index, 0).Value = "=Rohbau"
        Assert.Equal(7, Fenster.DatagridViewAuswertung.Rows.Count)
        Assert.Same(Modul_Allgemein.tabMenge, CType(CType(Fenster.MengeRevit.DataSource, BindingSource).DataSource, DataView).Table)
    End Sub

End Class
