Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports ClosedXML.Excel
Imports Xunit
Imports syrora.AttributEditor

' 004's Excel functions: the export of the attribute table, the Excel import and the list
' generator report, each run through the program's own handlers on the editor started on a copy of
' the sample Allplan folder (starter version). The import and the list generator are licence-gated:
' their tests begin behind the gate. Modal windows are answered from a timer: message boxes are
' noted and closed, other dialogs are handed to the test's Dialog.

''' <summary>The editor started on a fresh copy of the sample, with the timer that answers dialogs.</summary>
Public MustInherit Class ExcelEditorFixture
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "editor-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Meldungen As New List(Of String)
    Protected Dialog As Action(Of Form)
    Protected ReadOnly Fenster As Form_Main
    Private WithEvents Uhr As New Timer With {.Interval = 100}
    Private Beschaeftigt As Boolean

    Protected Sub New()
        Beispiel.AllplanKopieren(Root)
        Fenster = New Form_Main
        Fenster.Show()
        Uhr.Start()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Uhr.Stop()
        Fenster.Dispose()
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>Runs a private member of the main window, as the program calls it.</summary>
    Protected Sub Ausfuehren(nName As String, ParamArray nArgs() As Object)
        GetType(Form_Main).GetMethod(nName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, nArgs)
    End Sub

    ''' <summary>The grid row of the element nID.</summary>
    Protected Function Zeile(nID As String) As DataGridViewRow
        Return Fenster.DatagridViewAuswertung.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("a1").Value.ToString = nID)
    End Function

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        If Beschaeftigt Then Exit Sub
        Beschaeftigt = True
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                If f Is Fenster OrElse Not f.Visible Then Continue For
                If f.GetType.Name = "MessageBoxForm" Then
                    Meldungen.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.Close()
                ElseIf Dialog IsNot Nothing Then
                    Dialog(f)
                End If
            Next
        Finally
            Beschaeftigt = False
        End Try
    End Sub

    ''' <summary>The cells of each row of a SpreadsheetML file, as text ("" for an empty cell).</summary>
    Friend Shared Function Zeilen(nDatei As String) As List(Of List(Of XmlElement))
        Dim Doc As New XmlDocument
        Doc.Load(nDatei)
        Dim ns As New XmlNamespaceManager(Doc.NameTable)
        ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        Return Doc.SelectNodes("//ss:Row", ns).Cast(Of XmlElement).Select(Function(r) r.SelectNodes("ss:Cell", ns).Cast(Of XmlElement).ToList).ToList
    End Function
End Class

<Collection("Editor")>
Public Class ExcelExportTests
    Inherits ExcelEditorFixture

    <Fact>
    Public Sub ExportWritesTheShownTableAsSpreadsheetML()
        For Each Alt In Directory.GetFiles(Modul_Allgemein.Folder_Temp, "export*.xml")
            File.Delete(Alt)
        Next
        Ausfuehren("But_Excel_exp_MouseDown", Fenster.But_Excel_exp, Nothing)

        Dim Tabelle = Zeilen(Path.Combine(Modul_Allgemein.Folder_Temp, "export001.xml"))
        ' The header and the 25 rows of the starter version.
        Assert.Equal(26, Tabelle.Count)
        Dim Kopf = Tabelle(0).Select(Function(c) c.InnerText).ToList
        Dim Spalte = Kopf.IndexOf("Bezeichnung")
        Dim Flaeche = Kopf.IndexOf("VOB_Fläche")
        Assert.Equal(0, Kopf.IndexOf("Allright_Bauteil_ID"))
        Dim Raum = Tabelle.Single(Function(z) z(0).InnerText = "0012RAU0000016802")
        Assert.Equal("Wohnen", Raum(Spalte).InnerText)
        Assert.Equal("30", Raum(Flaeche).InnerText)
        Assert.Equal("Number", Raum(Flaeche).FirstChild.Attributes("ss:Type").Value)
    End Sub

End Class

<Collection("Editor")>
Public Class ExcelImportTests
    Inherits ExcelEditorFixture

    <Fact>
    Public Sub ImportWritesMatchingColumnsAndFillsTheUpdateColumn()
        ' A workbook as a user makes it: the ID column, two attribute columns, the update column.
        Dim Mappe As String = Path.Combine(Root, "Import.xlsx")
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("Liste")
            ws.Cell(1, 1).Value = "Allright_Bauteil_ID"
            ws.Cell(1, 2).Value = "Bezeichnung"
            ws.Cell(1, 3).Value = "Allright_Bauteil_Update"
            ws.Cell(2, 1).Value = "0012RAU0000016802"
            ws.Cell(2, 2).Value = "Wohnzimmer"
            ws.Cell(3, 1).Value = "0012RAU0000016803"
            ws.Cell(3, 2).Value = "Küche"
            ws.Cell(4, 1).Value = "0012RAU0000016802"
            ws.Cell(4, 2).Value = "zweite Zeile desselben Elements"
            ws.Cell(5, 1).Value = "kein Element"
            ws.Cell(5, 2).Value = "x"
            wb.SaveAs(Mappe)
        End Using
        Dim Gezeigt = Path.Combine(Microsoft.Office.Interop.Excel.Application.ShownFolder, "Import.xlsx")
        If File.Exists(Gezeigt) Then File.Delete(Gezeigt)
        ' The file dialog is answered with the workbook.
        Dialog = Sub(f)
                     Dim Auswahl As FileDialog = Fenster.BrowseExcel
                     CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Auswahl), ComboBox).Text = Mappe
                     CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Auswahl), Button).PerformClick()
                 End Sub

        Ausfuehren("ExcelImportNachLizenz")

        Dim Bezeichnung = Function(id As String) Zeile(id).Cells.Cast(Of DataGridViewCell).Single(Function(c) c.OwningColumn.HeaderText = "Bezeichnung").Value
        Assert.Equal("Wohnzimmer", Bezeichnung("0012RAU0000016802"))
        Assert.Equal("Küche", Bezeichnung("0012RAU0000016803"))
        ' One value changed: the kitchen was already so named, the repeated ID and the unknown one are skipped.
        Assert.Equal("1 Werte wurden importiert.", Meldungen.Last)
        ' Excel is shown with the matched IDs in the update column.
        Using wb As New XLWorkbook(Gezeigt)
            Dim ws = wb.Worksheet(1)
            Assert.Equal("0012RAU0000016802", ws.Cell(2, 3).GetString)
            Assert.Equal("0012RAU0000016803", ws.Cell(3, 3).GetString)
            Assert.Equal("", ws.Cell(5, 3).GetString)
        End Using
    End Sub

End Class

<Collection("Editor")>
Public Class ExcelSpreadsheetMLTests

    <Fact>
    Public Sub EachCellTypeIsWrittenAsItsSpreadsheetMLType()
        Dim Datei As String = Path.Combine(Path.GetTempPath(), "zellen-" & Guid.NewGuid().ToString("N"))
        Try
            Assert.True(_ExcelXML.ExcelxmlSTART("", Datei, 0, ",", "syrora GmbH", "Report"))
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, "Anzahl", 1)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelXNEW)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelTEXT, "a<b & c")
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, "12,6")
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, "1.234,5")
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDOUB, 2.25)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDATE, New Date(2024, 3, 5))
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelLONG, "keine Zahl")
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.excelDECI, vbEmpty)
            _ExcelXML.ExcelxmlZEILE(_ExcelXML.ExcelZellenTyp.ExcelXEND)
            Dim Ergebnis = _ExcelXML.ExcelxmlENDE("", True, True)
            Assert.Equal(Datei & ".xml", Ergebnis)

            Dim Tabelle = ExcelEditorFixture.Zeilen(Ergebnis)
            ' A header cell is bold text whatever its type.
            Assert.Equal("sHeader", Tabelle(0)(0).GetAttribute("StyleID", "urn:schemas-microsoft-com:office:spreadsheet"))
            Assert.Equal("String", Tabelle(0)(0).FirstChild.Attributes("ss:Type").Value)
            Dim Typen = Tabelle(1).Select(Function(c) If(c.FirstChild Is Nothing, "", c.FirstChild.Attributes("ss:Type").Value & ":" & c.InnerText)).ToList
            Assert.Equal({"String:a<b & c", "Number:13", "Number:1234.5", "Number:2.25", "DateTime:2024-03-05T00:00:00.000", "String:keine Zahl", ""}, Typen)
        Finally
            File.Delete(Datei & ".xml")
        End Try
    End Sub


End Class

<Collection("Editor")>
Public Class ListGenTests
    Inherits ExcelEditorFixture

    Private ReadOnly CspIni As String = Modul_Allgemein.Folder_CSPini & "\csp.ini"
    Private ReadOnly CspIniAlt As Boolean = File.Exists(CspIni.Replace("\", "/"))

    Public Overrides Sub Dispose()
        If Not CspIniAlt Then File.Delete(CspIni.Replace("\", "/"))
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' A list generator folder with the template Vorlagen\Liste.xltx whose "Def" sheet holds
    ''' nDef (rows of cells from A1) or, with nDef Nothing, a workbook without a "Def" sheet; then
    ''' the job past the licence gate, with the template picked in Form_LG and the address nAdresse.
    ''' </summary>
    Private Sub ListeErstellen(nDef As String()(), nAdresse As String)
        Modul_Allgemein.LGservPfad = Path.Combine(Root, "LG")
        Directory.CreateDirectory(Path.Combine(Root, "LG", "Vorlagen"))
        Using wb As New XLWorkbook
            wb.Worksheets.Add("Liste")
            If nDef IsNot Nothing Then
                Dim ws = wb.Worksheets.Add("Def")
                For z As Integer = 0 To nDef.Length - 1
                    For s As Integer = 0 To nDef(z).Length - 1
                        If nDef(z)(s) <> "" Then ws.Cell(z + 1, s + 1).Value = nDef(z)(s)
                    Next
                Next
            End If
            wb.SaveAs(Path.Combine(Root, "LG", "Vorlagen", "Liste.xltx"))
        End Using
        For Each Datei In {"report.xml", "Attributes.xml"}
            File.Delete(Path.Combine(Modul_Allgemein.Folder_Temp, Datei))
        Next
        Dialog = Sub(f)
                     Dim LG = TryCast(f, Form_LG)
                     If LG Is Nothing Then Exit Sub
                     LG.Address1.Text = nAdresse
                     LG.Vorlagen.SelectedIndex = LG.Vorlagen.Items.IndexOf("Liste")
                     GetType(Form_LG).GetMethod("Vorlagen_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(LG, {LG.Vorlagen, EventArgs.Empty})
                 End Sub
        MyBase.Ausfuehren("ListenGeneratorNachLizenz")
    End Sub

    Private Function Csp(nKey As String) As String
        Return INIansiDirect.DirectRead(CspIni, "ListenGenerator", nKey, "-", 1024)
    End Function

    <Fact>
    Public Sub ReportCspIniAndAttributesAreWrittenForTheListGenerator()
        ListeErstellen({({"", "Bezeichnung", "P_Bezeichnung", "Bauteil"}), ({"AttributNachkommastellen", "1"})}, "Planungsbüro Muster")

        Dim Bericht = Path.Combine(Modul_Allgemein.Folder_Temp, "report.xml")
        Dim Tabelle = Zeilen(Bericht)
        ' The grid's columns first, then the P_ columns.
        Assert.Equal({"Allright_Bauteil_ID", "Bezeichnung", "Bauteil", "P_Bezeichnung"}, Tabelle(0).Select(Function(c) c.InnerText))
        Assert.Equal(26, Tabelle.Count)
        ' A door's P_ cell is its wall's; the room's "Bauteil" (39.806) is rounded to the sheet's one decimal.
        Assert.Equal("Innenwand", Tabelle.Single(Function(z) z(0).InnerText = "0012TUE0000016813")(3).InnerText)
        Assert.Equal("39.8", Tabelle.Single(Function(z) z(0).InnerText = "0012RAU0000016802")(2).InnerText)

        Assert.Equal("", Csp("Runtime"))
        Assert.Equal(Bericht.Replace("/", "\"), Csp("autorun").Replace("/", "\"))
        Assert.EndsWith("Liste.xltx", Csp("autovorlage"))
        Assert.Equal(Modul_Allgemein.Folder_Temp & "\Attributes.xml", Csp("autoprj"))
        Assert.Equal(Modul_Allgemein.Folder_Temp & "\LG_Referenz", Csp("autoref"))
        Assert.Equal("1", Csp("syroraMenu"))
        Assert.Equal("-", Csp("autoimport"))
        Dim Attribute = File.ReadAllText(Path.Combine(Modul_Allgemein.Folder_Temp, "Attributes.xml"))
        Assert.Contains("<name>HeaderName</name>" & vbCrLf & "   <value>Planungsbüro Muster</value>", Attribute.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
    End Sub

    <Fact>
    Public Sub DefSheetFilterRowAggregateAndLogNameRule()
        ListeErstellen({({"", "Bezeichnung", "csp-formel", "COUNT||a1||[a2] = '#Allright_Bauteil_ID#'"}),
                    ({"AttributFilter", "Innenwand"}),
                    ({"LogName", ""})}, "")

        Dim Tabelle = Zeilen(Path.Combine(Modul_Allgemein.Folder_Temp, "report.xml"))
        ' The filter row leaves the three inner walls; the formula column is not reported; the
        ' count is that of the elements whose parent is the row's element.
        Assert.Equal(3, Fenster.DatagridViewAuswertung.Rows.Count)
        Dim Zahlen = Tabelle.Skip(1).ToDictionary(Function(z) z(0).InnerText, Function(z) z(2).InnerText)
        Assert.Equal(New Dictionary(Of String, String) From {{"0012WAN0000016810", "1"}, {"0012WAN0000016811", "1"}, {"0012WAN0000016812", "2"}}, Zahlen)
        Assert.Equal(3, Tabelle(0).Count)
        Assert.Equal("1", Csp("autoimport"))
        Assert.Equal("-", Csp("autoPruef"))
    End Sub

    <Fact>
    Public Sub TemplateWithoutDefSheetStopsWithItsMessage()
        ListeErstellen(Nothing, "")

        Assert.Equal("Das Tabellenblatt ""DEF"" wurde in der Vorlage nicht gefunden.", Meldungen.Last)
        Assert.False(File.Exists(Path.Combine(Modul_Allgemein.Folder_Temp, "report.xml")))
    End Sub

End Class
