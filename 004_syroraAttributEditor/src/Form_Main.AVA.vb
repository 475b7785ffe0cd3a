Imports System.IO
Imports EvteRio.Windows.iGridLib

' The AVA part of the main window that its files call: the steps after opening a bill of
' quantities (AVAtoDoAktion), the import of GAEB and ÖNORM files into AVAdb, the numbering helpers
' of both formats, totals, tool tips and long texts of the AVA tree, and the export menus.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Whether the AVA tree shows quantities for every row (MAPPING.ini TreeQuantities).
    ''' </summary>
    Private AVAgrid2QTOall As Boolean = True

    ''' <summary>
    ''' Why the last import failed ("" when it did not).
    ''' </summary>
    Private AVAimportFehler As String = ""

    ''' <summary>
    ''' The quantity details behind the quantity grids (one row per element and position, the
    ''' position in b6), in the column order of MengeRevit.
    ''' </summary>
    Private ReadOnly Property DatatableDetails As DataTable
        Get
            Return tabMenge
        End Get
    End Property

#Region "Ablauf"

    ''' <summary>
    ''' Runs the steps flagged in AVAtoDo, in order, and clears the flags: 0 lays out the AVA tabs
    ''' (InitBasic), 1 imports AVAimport_File into the bill of quantities, 2 loads the bill of
    ''' quantities into the tree (LVload), 3 loads the mapping (FilterLoad), 4 calculates the
    ''' quantities (FilterCalc). An import is followed by steps 2 to 4; a failed one first names
    ''' the file and why, so the bill of quantities and the mappings it had come back.
    ''' </summary>
    Private Sub AVAtoDoAktion()
        AVAgrundwerte()
        Dim Schritte() As Boolean = CType(AVAtoDo.Clone, Boolean())
        For i As Integer = 0 To AVAtoDo.Length - 1
            AVAtoDo(i) = False
        Next
        If Schritte(0) Then
            InitBasic()
            ' The results of the mapping (NodeCalc) are the rows of the quantities' table.
            dm = tabMenge
        End If
        If Schritte(1) Then
            Dim Ok As Boolean = AVAimportieren(AVAimport_File)
            If Not Ok Then
                MsgBox(SprachInfo("AVAimportError", "", AVAbereich) & vbNewLine & AVAimport_File & vbNewLine & vbNewLine & AVAimportFehler, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, App_Title)
                ' The part read is dropped: the tree and the mappings go on with what they had.
            End If
            Schritte(2) = True : Schritte(3) = True : Schritte(4) = True
        End If
        If Schritte(2) Then LVload()
        If Schritte(3) Then FilterLoad(AVAaktordner, AVAimportUpdate)
        If Schritte(4) Then FilterCalc()
    End Sub

    ''' <summary>
    ''' Imports a GAEB XML, an ÖNORM XML or an Excel bill of quantities (by AVAbereich) into AVAdb
    ''' and writes it as AVAbereich.xml into the bill of quantities' folder, its details into the
    ''' settings (AVAbereich.ini, FileSetting and FileInfo) and, for ÖNORM, the file as template of
    ''' the ÖNORM export (ONORM.zip with ONORMwrite.xml). False when the file cannot be read; why
    ''' is then in AVAimportFehler.
    ''' </summary>
    Private Function AVAimportieren(nFile As String) As Boolean
        AVAimportFehler = AVAimportLesen(nFile)
        FormFrei()
        Return AVAimportFehler = ""
    End Function

    Private Function AVAimportLesen(nFile As String) As String
        If nFile = "" OrElse Not File.Exists(nFile) Then Return SprachInfo(296, "", AVAbereich)
        AVAheader = "<table>" &
            "<tr><td>%171%&nbsp;&nbsp;</td><td width=""100%"">" & XmlText(Path.GetFileName(nFile)) & "</td></tr>" &
            "<tr><td>%103%&nbsp;&nbsp;</td><td>" & File.GetLastWriteTime(nFile).ToString & "</td></tr>" &
            "<tr><td>%442%&nbsp;&nbsp;</td><td>" & XmlText(Path.GetDirectoryName(nFile)) & "</td></tr></table>"
        If AVAbereich.ToUpper = "EXCEL" Then
            ' EXCEL_Attribute hands the earlier table to Windows' recycle bin; where there is none
            ' (Mono), the table is moved aside instead and comes back when the import fails.
            Dim Tabelle As String = AVAaktordner & "\" & AVAbereich & ".xml"
            Dim Beiseite As String = Tabelle & ".bak"
            Dim OhneKorb As Boolean = Environment.OSVersion.Platform <> PlatformID.Win32NT AndAlso File.Exists(Tabelle)
            If OhneKorb Then
                If File.Exists(Beiseite) Then File.Delete(Beiseite)
                File.Move(Tabelle, Beiseite)
            End If
            Dim Erg As Integer = EXCEL_Attribute(nFile)
            If OhneKorb Then
                If Erg <> 1 AndAlso Not File.Exists(Tabelle) Then File.Move(Beiseite, Tabelle) Else File.Delete(Beiseite)
            End If
            Return If(Erg = 1, "", "EXCEL " & Erg.ToString)
        End If
        Dim Doc As New XmlDocument
        Try
            Doc.Load(nFile)
        Catch ex As Exception
            Return ex.Message
        End Try
        Doc = New NamespaceStripper("http://www.w3.org/2000/xmlns/", "xmlns|xsi|schemaLocation").StripNamespace(Doc)
        For n As Integer = 0 To UBound(AVAattribute)
            AVAattribute(n) = ""
        Next
        InitAVAdb()
        ImportFehlerNr = 0
        KnotenAnz = 0 : KnotenAnzText = 0 : KnotenAnzTitel = 0 : KnotenAnzPos = 0 : KnotenAnzMenge = 0
        KnotenAkt = 0
        UniqueWBS = "" : UniqueKEY = ""
        list_UniqueWBS = New List(Of String)
        list_UniqueKEY = New List(Of String)
        Info.Tag = SprachInfo(295, "", AVAbereich)
        FormSperren(Info.Tag.ToString & " ...", Nothing, False, False)
        Dim Wurzel As XmlNode = Doc.DocumentElement
        Dim Ok As Boolean
        Dim LvNr, LvText As String
        If AVAbereich.ToUpper = "GAEB" Then
            Dim Koerper As XmlNode = Doc.SelectSingleNode("/*/Award/BoQ/BoQBody")
            If Koerper Is Nothing Then Return "GAEB: Award\BoQ\BoQBody"
            KnotenAnz = Math.Max(1, Koerper.SelectNodes(".//BoQCtgy|.//Item|.//Remark|.//PerfDescr|.//PerfDescr/Description|.//MarkupItem").Count + Koerper.SelectNodes("AddText").Count)
            Dim BoQInfo As XmlNode = Doc.SelectSingleNode("/*/Award/BoQ/BoQInfo")
            LvNr = _XML.XML_getValueString(BoQInfo, "Name", _XML.XML_Attribut.InnerText, Path.GetFileNameWithoutExtension(nFile))
            LvText = _XML.XML_getValueString(BoQInfo, "LblTx", _XML.XML_Attribut.InnerText, "")
            AVAattribute(0) = _XML.XML_getValueString(Wurzel, "GAEBInfo\Version", _XML.XML_Attribut.InnerText, "")
            AVAattribute(1) = Path.GetFileNameWithoutExtension(nFile)
            AVAattribute(2) = "GAEB X" & _XML.XML_getValueString(Wurzel, "Award\DP", _XML.XML_Attribut.InnerText, "")
            AVAattribute(3) = Wurzel.Name
            AVAattribute(6) = _XML.XML_getValueString(Wurzel, "GAEBInfo\ProgSystem", _XML.XML_Attribut.InnerText, "")
            AVAattribute(7) = _XML.XML_getValueString(Wurzel, "GAEBInfo\ProgName", _XML.XML_Attribut.InnerText, "")
            AVAattribute(8) = _XML.XML_getValueString(Wurzel, "Award\Cur", _XML.XML_Attribut.InnerText, "EUR")
            AVAattribute(9) = _XML.XML_getValueString(Wurzel, "Award\CurLbl", _XML.XML_Attribut.InnerText, "")
            AVAattribute(17) = _XML.XML_getValueString(Wurzel, "GAEBInfo\Date", _XML.XML_Attribut.InnerText, "")
            AVARootZeile(LvNr, LvText)
            Ok = GAEBimp(Koerper)
            GAEBnachlauf(Koerper)
            AVACalcTotal(True, "PriceLV")
            GAEB_OZMaske(Doc)
        Else
            Dim Lv As XmlNode = Doc.SelectSingleNode("//ausschreibungs-lv")
            If Lv Is Nothing Then Return "ONORM: ausschreibungs-lv"
            Dim Anzahl As Integer = 0
            KnotenZaehlenONORM(Lv, False, Anzahl)
            KnotenAnz = Math.Max(1, KnotenAnz)
            LvNr = _XML.XML_getValueString(Lv, "kenndaten\lv-code", _XML.XML_Attribut.InnerText, Path.GetFileNameWithoutExtension(nFile))
            LvText = _XML.XML_getValueString(Lv, "kenndaten\lv-bezeichnung", _XML.XML_Attribut.InnerText, "")
            AVAattribute(0) = _XML.XML_getAttributString(Wurzel, "version", "")
            AVAattribute(1) = AVAattribute(0)
            AVAattribute(2) = "ONORM " & Wurzel.Name
            AVAattribute(3) = Path.GetFileNameWithoutExtension(nFile)
            AVAattribute(6) = _XML.XML_getValueString(Wurzel, "metadaten\programmsystem", _XML.XML_Attribut.InnerText, "")
            AVAattribute(7) = _XML.XML_getValueString(Wurzel, "metadaten\programmversion", _XML.XML_Attribut.InnerText, "")
            AVAattribute(8) = _XML.XML_getValueString(Lv, "kenndaten\waehrung", _XML.XML_Attribut.InnerText, "EUR")
            AVAattribute(17) = _XML.XML_getValueString(Wurzel, "metadaten\erstelltam", _XML.XML_Attribut.InnerText, "")
            AVAattribute(23) = Wurzel.Name
            Dim Weg As String = ""
            Dim Knoten As XmlNode = Lv
            Do While Knoten IsNot Wurzel
                Weg = If(Weg = "", Knoten.Name, Knoten.Name & "\" & Weg)
                Knoten = Knoten.ParentNode
            Loop
            AVAattribute(24) = Weg
            AVARootZeile(LvNr, LvText)
            Ok = ONORMimp(Wurzel, Lv)
            AVACalcTotal(True, "PriceLV")
        End If
        AVAattribute(4) = LvNr
        AVAattribute(5) = LvText
        If Not Ok Then Return AVAbereich & ": " & ImportFehlerNr.ToString
        If UniqueWBS <> "" Then Return SprachInfo("AVAdoubleWBS") & vbNewLine & UniqueWBS
        AVAattribute(18) = KnotenAkt.ToString
        AVAattribute(19) = AVAdb.Select("Type LIKE 'Text*'").Length.ToString
        AVAattribute(20) = AVAdb.Select("Type = 'Title'").Length.ToString
        AVAattribute(21) = AVAdb.Select("Type IN ('Item', 'MarkupItem', 'EmptyItem', 'BasicItem')").Length.ToString
        If AVAattribute(30) = "" Then AVAOZMaskeAusNummern()
        With AVAdb
            .TableName = AVAbereich
            .Columns("ID").ColumnName = "ID" & AVAversion
            .WriteXml(AVAaktordner & "\" & AVAbereich & ".xml", XmlWriteMode.WriteSchema, True)
            .Columns("ID" & AVAversion).ColumnName = "ID"
        End With
        If AVAbereich.ToUpper = "ONORM" Then
            Dim Zip As String = AVAaktordner & "\ONORM.zip"
            If File.Exists(Zip) Then File.Delete(Zip)
            Using Archiv As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(Zip, IO.Compression.ZipArchiveMode.Create)
                IO.Compression.ZipFileExtensions.CreateEntryFromFile(Archiv, nFile, "ONORMwrite.xml")
            End Using
        End If
        For n As Integer = 0 To UBound(AVAattribute)
            AVAiniLV.WertSchreiben("FileSetting", n.ToString, "" & AVAattribute(n))
        Next
        AVAiniLV.WertSchreiben("FileInfo", "FullPath", nFile)
        AVAiniLV.WertSchreiben("FileInfo", "Name", Path.GetFileNameWithoutExtension(nFile))
        AVAiniLV.WertSchreiben("FileInfo", "Date", File.GetLastWriteTime(nFile).ToString)
        AVAiniLV.WertSchreiben("FileInfo", "ExportDate", Format(File.GetLastWriteTime(nFile), "yyyy-MM-dd"))
        AVAiniLV.WertSchreiben("FileInfo", "ExportTime", Format(File.GetLastWriteTime(nFile), "HH:mm:ss"))
        Return ""
    End Function

    ''' <summary>
    ''' The first row of an imported bill of quantities: its root, with the number and text of the
    ''' bill of quantities and the file's details (AVAheader) as long text.
    ''' </summary>
    Private Sub AVARootZeile(nNr As String, nText As String)
        Dim Zeile As DataRow = AVAdb.NewRow
        Zeile("ID") = 0
        Zeile("Type") = "Root"
        Zeile("Structure") = AVAbereich
        Zeile("WBSzeroFalse") = nNr
        Zeile("WBSzeroTrue") = nNr
        Zeile("TextShortTXT") = If(nText = "", nNr, nText)
        Zeile("TextLongXML") = AVAheader
        AVAdb.Rows.Add(Zeile)
    End Sub

    ''' <summary>
    ''' The numbering mask (AVAattribute 30, and 29 the same) read from the numbers of the first
    ''' item: each chapter level as its level digit, the position as "P", once per character
    ''' (e.g. "01.02.0010" gives "11.22.PPPP").
    ''' </summary>
    Private Sub AVAOZMaskeAusNummern()
        Dim Zeilen() As DataRow = AVAdb.Select("Type = 'Item'")
        If Zeilen.Length = 0 Then Exit Sub
        Dim Teile() As String = Split(Zeilen(0)("FullWBSzeroTrue").ToString, AVAtrennerNormal)
        Dim Maske As New List(Of String)
        For i As Integer = 0 To Teile.Length - 1
            Maske.Add(New String(If(i = Teile.Length - 1, "P"c, CChar((i + 1).ToString)), Math.Max(1, Teile(i).Length)))
        Next
        AVAattribute(30) = String.Join(AVAtrennerNormal, Maske)
        AVAattribute(29) = AVAattribute(30)
    End Sub

    ''' <summary>
    ''' Creates the empty AVAdb with the columns the imports write: the row's number, key, type,
    ''' structure, the numbering in its three forms (as written, without and with leading zeros,
    ''' each also as full path), texts, unit, quantities and prices.
    ''' </summary>
    Private Sub InitAVAdb()
        If AVAtrennerNormal Is Nothing OrElse AVAtrennerNormal = "" Then AVAtrennerNormal = "."
        If AVAtrennerIndex Is Nothing OrElse AVAtrennerIndex = "" Then AVAtrennerIndex = "-"
        AVAdb = New DataTable(AVAbereich)
        AVAdb.Columns.Add("ID", GetType(Integer))
        For Each Name As String In {"KEY", "Type", "SubType", "Structure", "WBS", "FullWBS", "WBSzeroFalse", "FullWBSzeroFalse", "WBSzeroTrue", "FullWBSzeroTrue",
                                    "TextShortTXT", "TextShortXML", "TextLongTXT", "TextLongXML", "UnitType", "ItemGroupNo", "ItemALNSerNo", "ItemProvis"}
            AVAdb.Columns.Add(Name, GetType(String)).DefaultValue = ""
        Next
        For Each Name As String In {"UnitPrice", "UnitQuantityLV", "UnitQuantityRevit", "PriceRevit", "PriceLV", "LblTime", "LblUPComp1", "LblUPComp2", "LblUPComp3", "LblUPComp4", "LblUPComp5", "LblUPComp6"}
            AVAdb.Columns.Add(Name, GetType(Double)).DefaultValue = 0
        Next
    End Sub

    ''' <summary>
    ''' Counts the elements below nNode (with nOnlyChildren only the direct children) into
    ''' nCount and the ÖNORM counters: chapters (gliederung), positions, quantities and texts.
    ''' </summary>
    Private Sub KnotenZaehlenONORM(nNode As XmlNode, nOnlyChildren As Boolean, ByRef nCount As Integer)
        If nNode Is Nothing Then Exit Sub
        For Each Kind As XmlNode In nNode.ChildNodes
            If Kind.NodeType <> XmlNodeType.Element Then Continue For
            nCount += 1
            KnotenAnz += 1
            Select Case Kind.Name.ToLower
                Case "gliederung", "ulg", "lg", "hg" : KnotenAnzTitel += 1
                Case "position", "grundtextnr", "folgeposition" : KnotenAnzPos += 1
                Case "lvmenge", "menge" : KnotenAnzMenge += 1
                Case "langtext", "kurztext", "vorbemerkung", "text" : KnotenAnzText += 1
            End Select
            If Not nOnlyChildren AndAlso Kind.HasChildNodes Then KnotenZaehlenONORM(Kind, False, nCount)
        Next
    End Sub

#End Region

#Region "Nummerierung"

    ''' <summary>
    ''' The numbering of a GAEB element's parents (the RNoPart of each BoQCtgy above it, outermost
    ''' first) in the form nMode, joined by AVAtrennerNormal, followed by nOwn when it is given.
    ''' </summary>
    Private Function GAEB_ParentNode(nNode As XmlNode, nMode As NodeAnz, nOwn As String) As String
        Dim Teile As New List(Of String)
        Dim Knoten As XmlNode = nNode.ParentNode
        Do While Knoten IsNot Nothing
            If Knoten.LocalName = "BoQCtgy" AndAlso Knoten.Attributes("RNoPart") IsNot Nothing Then
                Dim Nr As String = Knoten.Attributes("RNoPart").InnerText
                If nMode = NodeAnz.TrimLeft Then Nr = GAEB_TrimLeft(Nr)
                If nMode = NodeAnz.FillLeft Then Nr = GAEB_FillLeft(Knoten)
                Teile.Insert(0, Nr)
            End If
            Knoten = Knoten.ParentNode
        Loop
        If nOwn <> "" Then Teile.Add(nOwn)
        Return String.Join(AVAtrennerNormal, Teile)
    End Function

    ''' <summary>
    ''' A GAEB number without its leading zeros ("0010" gives "10"; "000" gives "0").
    ''' </summary>
    Private Function GAEB_TrimLeft(nNr As String) As String
        Dim Nr As String = nNr.Trim.TrimStart("0"c)
        If Nr = "" AndAlso nNr.Trim <> "" Then Nr = "0"
        Return Nr
    End Function

    ''' <summary>
    ''' A GAEB element's RNoPart filled with leading zeros to the length its level has in the bill
    ''' of quantities' breakdown (BoQInfo/BoQBkdn: one BoQLevel entry per chapter level, then
    ''' Item); unchanged when the breakdown gives no length.
    ''' </summary>
    Private Function GAEB_FillLeft(nNode As XmlNode) As String
        If nNode.Attributes("RNoPart") Is Nothing Then Return ""
        Dim Nr As String = nNode.Attributes("RNoPart").InnerText.Trim
        Dim Ebene As Integer = 0
        Dim Knoten As XmlNode = nNode.ParentNode
        Do While Knoten IsNot Nothing
            If Knoten.LocalName = "BoQCtgy" Then Ebene += 1
            Knoten = Knoten.ParentNode
        Loop
        Dim Laengen As New List(Of Integer)
        Dim Positionslaenge As Integer = 0
        If nNode.OwnerDocument IsNot Nothing Then
            For Each Teil As XmlNode In nNode.OwnerDocument.SelectNodes("//BoQInfo/BoQBkdn")
                Dim Art As String = _XML.XML_getValueString(Teil, "Type", _XML.XML_Attribut.InnerText, "")
                Dim Laenge As Integer = CInt(Val(_XML.XML_getValueString(Teil, "Length", _XML.XML_Attribut.InnerText, "0")))
                If Art = "BoQLevel" OrElse Art = "Lot" Then Laengen.Add(Laenge)
                If Art = "Item" Then Positionslaenge = Laenge
            Next
        End If
        Dim Soll As Integer = If(nNode.LocalName = "BoQCtgy", If(Ebene < Laengen.Count, Laengen(Ebene), 0), Positionslaenge)
        If Soll > Nr.Length Then Nr = New String("0"c, Soll - Nr.Length) & Nr
        Return Nr
    End Function

    ''' <summary>
    ''' The numbering mask of a GAEB bill of quantities from its breakdown (BoQInfo/BoQBkdn), one
    ''' character per digit: each chapter level as its level digit, the position as "P", the
    ''' index as "I", the parts joined by AVAtrennerNormal (e.g. "11.22.PPPP" for two chapter
    ''' levels of 2 and positions of 4 digits). AVAattribute 30 gets it without, 29 with the index.
    ''' </summary>
    Private Sub GAEB_OZMaske(nDoc As XmlDocument)
        Dim Teile As New List(Of String)
        Dim Index As String = ""
        For Each Teil As XmlNode In nDoc.SelectNodes("//BoQInfo/BoQBkdn")
            Dim Art As String = _XML.XML_getValueString(Teil, "Type", _XML.XML_Attribut.InnerText, "")
            Dim Laenge As Integer = Math.Max(1, CInt(Val(_XML.XML_getValueString(Teil, "Length", _XML.XML_Attribut.InnerText, "1"))))
            If Art = "BoQLevel" OrElse Art = "Lot" Then Teile.Add(New String(CChar(((Teile.Count + 1) Mod 10).ToString), Laenge))
            If Art = "Item" Then Teile.Add(New String("P"c, Laenge))
            If Art = "Index" Then Index = New String("I"c, Laenge)
        Next
        AVAattribute(30) = String.Join(AVAtrennerNormal, Teile)
        AVAattribute(29) = AVAattribute(30) & If(Index <> "" AndAlso Teile.Count > 0, AVAtrennerNormal & Index, "")
    End Sub

    ''' <summary>
    ''' The numbering of an ÖNORM element's chapters (the nr of each hg, og, lg and ulg above it,
    ''' outermost first), joined by AVAtrennerNormal, followed by nOwn when given. The number of
    ''' a basic text (grundtextnr) is part of nOwn already.
    ''' </summary>
    Private Function ONORM_ParentNode(nNode As XmlNode, nOwn As String) As String
        Dim Teile As New List(Of String)
        Dim Knoten As XmlNode = nNode.ParentNode
        Do While Knoten IsNot Nothing AndAlso Knoten.NodeType = XmlNodeType.Element
            Dim Nr As String = _XML.XML_getAttributString(Knoten, "nr", "")
            If Nr <> "" AndAlso "|hg|og|lg|ulg|".Contains("|" & Knoten.Name.ToLower & "|") Then Teile.Insert(0, Nr)
            Knoten = Knoten.ParentNode
        Loop
        If nOwn <> "" Then Teile.Add(nOwn)
        Return String.Join(AVAtrennerNormal, Teile)
    End Function

    ''' <summary>
    ''' The short text of an ÖNORM position from its long text: the first line, at most 60
    ''' characters.
    ''' </summary>
    Private Function ONORM_LongText2ShortText(nText As String) As String
        Dim Text As String = If(nText, "").Replace(vbCr, vbLf)
        Dim Zeilen() As String = Text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        If Zeilen.Length = 0 Then Return ""
        Dim Erste As String = Zeilen(0).Trim
        Return If(Erste.Length > 60, Erste.Substring(0, 60).TrimEnd, Erste)
    End Function

    ''' <summary>
    ''' The pictures an ÖNORM text refers to (grafikref elements naming a grafik of the file by
    ''' its id), as HTML img elements with the picture data, to show after the long text.
    ''' </summary>
    Private Function ONORM_GetImage(rNode As XmlNode, nNode As XmlNode) As String
        If rNode Is Nothing OrElse nNode Is Nothing Then Return ""
        Dim Html As String = ""
        For Each Verweis As XmlNode In nNode.SelectNodes(".//grafikref")
            Dim Id As String = _XML.XML_getAttributString(Verweis, "ref", _XML.XML_getAttributString(Verweis, "id", ""))
            If Id = "" Then Continue For
            For Each Bild As XmlNode In rNode.SelectNodes("//grafik")
                If _XML.XML_getAttributString(Bild, "id", "") <> Id Then Continue For
                Dim Typ As String = _XML.XML_getAttributString(Bild, "mimetype", "image/png")
                Html &= "<br/><img src=""data:" & Typ & ";base64," & Bild.InnerText.Trim & """/>"
            Next
        Next
        Return Html
    End Function

    ''' <summary>
    ''' A number part of an Excel bill of quantities filled with leading zeros to the length of
    ''' its column's mask (from CheckOZstructure, e.g. "22" or "PPPP"); text that is not a number
    ''' stays as it is.
    ''' </summary>
    Private Function WBSNullenAdd(nText As String, nCode As String) As String
        Dim Text As String = If(nText, "").Trim
        Dim Laenge As Integer = If(nCode, "").Length
        If Laenge > Text.Length AndAlso IsNumeric(Text) Then Text = New String("0"c, Laenge - Text.Length) & Text
        Return Text
    End Function

    ''' <summary>
    ''' A number part without its leading zeros ("007" gives "7"); text that is not a number stays.
    ''' </summary>
    Private Function WBSNullenDel(nText As String, nCode As String) As String
        Dim Text As String = If(nText, "").Trim
        If Text = "" OrElse Not IsNumeric(Text) Then Return Text
        Dim Ohne As String = Text.TrimStart("0"c)
        Return If(Ohne = "", "0", Ohne)
    End Function


    ''' <summary>
    ''' Reads a header of an Excel bill of quantities as part of the numbering mask: one character
    ''' per digit, a level digit 1 to 9 for a chapter level ("1", "22"), "P" for the position
    ''' ("PPPP"), "I" for the index. "" for other headers.
    ''' </summary>
    Private Function CheckOZstructure(nHeader As String) As String
        Dim Kopf As String = If(nHeader, "").Trim.ToUpper
        If Kopf = "" OrElse Not "123456789PI".Contains(Kopf(0)) Then Return ""
        If Kopf.Trim(Kopf(0)) <> "" Then Return ""
        Return Kopf
    End Function

#End Region

#Region "Excel-Tabellen"

    ''' <summary>
    ''' A cell of a sheet read as text ("" when empty, nDefault when it cannot be read).
    ''' </summary>
    Private Function DataRange2String(nValue As Object, nDefault As String) As String
        Try
            If nValue Is Nothing OrElse IsDBNull(nValue) Then Return ""
            Return nValue.ToString.Trim
        Catch ex As Exception
            Return nDefault
        End Try
    End Function

    ''' <summary>
    ''' A cell of a sheet read as number, in either notation; nDefault for anything else.
    ''' </summary>
    Private Function DataRange2Double(nValue As Object, nDefault As Double) As Double
        If nValue Is Nothing OrElse IsDBNull(nValue) Then Return nDefault
        If TypeOf nValue Is Double OrElse TypeOf nValue Is Decimal OrElse TypeOf nValue Is Integer Then Return CDbl(nValue)
        Dim Text As String = nValue.ToString.Trim
        If Text = "" Then Return nDefault
        Dim Wert As Double
        If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, Wert) Then Return Wert
        If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Wert) Then Return Wert
        Return nDefault
    End Function

    ''' <summary>
    ''' A text of a sheet as HTML for the long-text view: markup characters escaped, line ends as
    ''' line breaks.
    ''' </summary>
    Private Function DataRange2Html(nText As String) As String
        Return XmlText(If(nText, "")).Replace(vbCrLf, "<br/>").Replace(vbLf, "<br/>").Replace(vbCr, "<br/>")
    End Function

    ''' <summary>
    ''' The basic details of an Excel bill of quantities: its kind ("EXCEL" and the file type),
    ''' its name (the file name) and its date (last change, yyyy-MM-dd).
    ''' </summary>
    Private Sub EXCEL_AttributeBasis(nFile As String, ByRef nType As String, ByRef nName As String, ByRef nDate As String)
        nType = "EXCEL " & Path.GetExtension(nFile).TrimStart("."c).ToLower
        nName = Path.GetFileNameWithoutExtension(nFile)
        nDate = If(File.Exists(nFile), File.GetLastWriteTime(nFile).ToString("yyyy-MM-dd"), "")
    End Sub

#End Region

#Region "Baum, Summen, Texte"

    ''' <summary>
    ''' Hides the pickers of the mapping tab (outline numbers, columns, functions).
    ''' </summary>
    Private Sub Ausblenden()
        OZgridP.Visible = False
        OZspaltenP.Visible = False
        OZfunctionsP.Visible = False
    End Sub

    ''' <summary>
    ''' Sums the prices in column nColumn up the AVA tree: each chapter and the root get the sum of
    ''' the items below them. With nLV (at an import) the bill of quantities just read (AVAdb),
    ''' whose items carry their prices already; else the tree, where each item's price is its unit
    ''' price times its quantity from Allplan, rounded to two places (none for items without total).
    ''' </summary>
    Private Sub AVACalcTotal(nLV As Boolean, nColumn As String)
        Dim Menge As String = If(nLV, "UnitQuantityLV", "UnitQuantityRevit")
        If Not nLV AndAlso AVAgrid.Rows.Count > 0 AndAlso AVAgrid.Cols.Count > 0 Then
            With AVAgrid
                .BeginUpdate()
                Dim Summen As New Dictionary(Of Integer, Decimal)
                For r As Integer = .Rows.Count - 1 To 0 Step -1
                    Dim Typ As String = .Cells(r, "Type").Text.ToLower
                    Dim Ebene As Integer = .Rows(r).Level
                    If Typ = "item" OrElse Typ = "markupitem" Then
                        Dim Preis As Decimal = 0
                        If .Cells(r, "ItemProvis").Text <> "1" Then Preis = Math.Round(CDec(Val(.Cells(r, "UnitPrice").Value)) * CDec(Val(.Cells(r, Menge).Value)), 2, MidpointRounding.AwayFromZero)
                        .Cells(r, nColumn).Value = Preis
                        For Each k As Integer In Summen.Keys.ToList
                            If k < Ebene Then Summen(k) += Preis
                        Next
                        For k As Integer = 0 To Ebene - 1
                            If Not Summen.ContainsKey(k) Then Summen(k) = Preis
                        Next
                    ElseIf Typ = "title" OrElse Typ = "root" Then
                        .Cells(r, nColumn).Value = If(Summen.ContainsKey(Ebene), Summen(Ebene), 0D)
                        Summen.Remove(Ebene)
                    End If
                Next
                .EndUpdate()
            End With
        ElseIf AVAdb IsNot Nothing AndAlso AVAdb.Columns.Contains(nColumn) Then
            Dim Gesamt As Double = 0
            For Each Zeile As DataRow In AVAdb.Rows
                Dim Typ As String = Zeile("Type").ToString.ToLower
                If Typ = "item" OrElse Typ = "markupitem" Then Gesamt += CDbl(Zeile(nColumn))
            Next
            For Each Zeile As DataRow In AVAdb.Rows
                Dim Typ As String = Zeile("Type").ToString.ToLower
                If Typ = "title" Then
                    Dim Summe As Double = 0
                    Dim Pfad As String = Zeile("FullWBS").ToString & AVAtrennerNormal
                    For Each Kind As DataRow In AVAdb.Rows
                        Dim KTyp As String = Kind("Type").ToString.ToLower
                        If (KTyp = "item" OrElse KTyp = "markupitem") AndAlso Kind("FullWBS").ToString.StartsWith(Pfad) Then Summe += CDbl(Kind(nColumn))
                    Next
                    Zeile(nColumn) = Summe
                ElseIf Typ = "root" Then
                    Zeile(nColumn) = Gesamt
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the indicator columns of the AVA tree, the differences between the quantities and
    ''' prices from Allplan and those of the bill of quantities, and shows them when the
    ''' indicators are switched on.
    ''' </summary>
    Private Sub AVAIndikatoren()
        If AVAgrid.Cols.Count = 0 Then Exit Sub
        With AVAgrid
            .BeginUpdate()
            For r As Integer = 0 To .Rows.Count - 1
                .Cells(r, "UnitQuantityDif").Value = CDec(Val(.Cells(r, "UnitQuantityRevit").Value)) - CDec(Val(.Cells(r, "UnitQuantityLV").Value))
                .Cells(r, "PriceDif").Value = CDec(Val(.Cells(r, "PriceRevit").Value)) - CDec(Val(.Cells(r, "PriceLV").Value))
            Next
            .EndUpdate()
        End With
        IndikatorenTrueFalse()
    End Sub

    ''' <summary>
    ''' Shows the quantity details of the current row of the AVA tree in the quantity grid and its
    ''' long text in the long-text view.
    ''' </summary>
    Private Sub AvaRowChange()
        If AVAgrid.CurRow Is Nothing Then Exit Sub
        Dim Wbs As String = AVAgrid.Cells(AVAgrid.CurRow.Index, "WBSzeroFalse").Text
        Dim Quelle As BindingSource = TryCast(MengeAVA.DataSource, BindingSource)
        If Quelle IsNot Nothing Then Quelle.Filter = "([b6] = '" & Wbs.Replace("'", "''") & "')"
        If AVALangtext.Visible Then LangtextShow(AVAgrid, AVALangtext)
    End Sub

    ''' <summary>
    ''' Switches the lower AVA panel between its tabs: A_TAB11 the quantities, A_TAB12 the long
    ''' text.
    ''' </summary>
    Private Sub A_TAB_ToDo2(nTab As String)
        Dim Langtext As Boolean = nTab = "A_TAB12"
        A_TAB11.BackColor = If(Langtext, SystemColors.Control, SystemColors.Highlight)
        A_TAB11.ForeColor = If(Langtext, SystemColors.ControlText, SystemColors.HighlightText)
        A_TAB12.BackColor = If(Langtext, SystemColors.Highlight, SystemColors.Control)
        A_TAB12.ForeColor = If(Langtext, SystemColors.HighlightText, SystemColors.ControlText)
        MengeAVA.Visible = Not Langtext
        AVALangtext.Visible = Langtext
        If Langtext Then LangtextShow(AVAgrid, AVALangtext)
    End Sub

    ''' <summary>
    ''' Shows the short text and the long text (TextLongXML of the row in AVAdb, else the grid's
    ''' TextInfo) of the grid's current row in the browser, with the search term (htmlReplace)
    ''' marked.
    ''' </summary>
    Private Sub LangtextShow(nGrid As iGrid, nBrowser As WebBrowser)
        Dim Html As String = ""
        If nGrid.CurRow IsNot Nothing Then
            Dim r As Integer = nGrid.CurRow.Index
            Dim Zeile As DataRow() = If(AVAdb Is Nothing OrElse Not AVAdb.Columns.Contains("ID"), {}, AVAdb.Select("ID = " & CInt(Val(nGrid.Cells(r, "ID").Text))))
            Dim Lang As String = If(Zeile.Length > 0, Zeile(0)("TextLongXML").ToString, XmlText(nGrid.Cells(r, "TextInfo").Text))
            ' The root's file details name their labels as %key% of the language file.
            Lang = System.Text.RegularExpressions.Regex.Replace(Lang, "%(\d+)%", Function(m) XmlText(SprachInfo(CInt(m.Groups(1).Value))))
            Html = "<b>" & XmlText(nGrid.Cells(r, "OutlineText").Text) & "</b><br/>" & Lang
            If htmlReplace IsNot Nothing AndAlso htmlReplace.Trim <> "" Then
                Html = System.Text.RegularExpressions.Regex.Replace(Html, "(?<=>[^<]*)(" & System.Text.RegularExpressions.Regex.Escape(htmlReplace.Trim) & ")", "<span style=""background:yellow"">$1</span>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
        End If
        nBrowser.DocumentText = "<html><body style=""font-family:Arial;font-size:9pt"">" & Html & "</body></html>"
    End Sub

    ''' <summary>
    ''' The outline of a row of an AVA tree: its parents' numbers and short texts, one line each,
    ''' outermost first, then the row itself. nColumn StructureZeroTrue gives the numbers with
    ''' leading zeros, anything else without.
    ''' </summary>
    Private Function AVAGrid_TooltipText(nGrid As iGrid, nRow As Integer, nColumn As String) As String
        If nRow < 0 OrElse nRow >= nGrid.Rows.Count Then Return ""
        Dim Nummer As String = If(nColumn.ToLower = "structurezerotrue", "WBSzeroTrue", "WBSzeroFalse")
        Dim Zeilen As New List(Of String)
        Dim Ebene As Integer = nGrid.Rows(nRow).Level
        Zeilen.Add(nGrid.Cells(nRow, Nummer).Text & "  " & nGrid.Cells(nRow, "OutlineText").Text)
        For r As Integer = nRow - 1 To 0 Step -1
            If nGrid.Rows(r).Level < Ebene Then
                Ebene = nGrid.Rows(r).Level
                Zeilen.Insert(0, nGrid.Cells(r, Nummer).Text & "  " & nGrid.Cells(r, "OutlineText").Text)
            End If
        Next
        Return String.Join(vbNewLine, Zeilen).Trim
    End Function

    ''' <summary>
    ''' Lays out an iGrid as Form_Tabelle does for its table.
    ''' </summary>
    Private Sub Layout_Tabelle(nMultiselect As Boolean, nTabelle As iGrid)
        Using Tabelle As New Form_Tabelle
            Tabelle.Layout_Tabelle(nMultiselect, nTabelle)
        End Using
    End Sub

#End Region

#Region "Export"

    ''' <summary>
    ''' Writes the export settings a GAEB bill of quantities starts with into EXPORT.ini, for each
    ''' export type that has none yet: its numbering mask, the sheet step and no empty titles.
    ''' </summary>
    Private Sub GAEB_ExportDef(nOZMaske As String)
        For Each Typ As String In {"DA11", "DA11S", "DA12", "X31", "NEVARIS", "XLSxml", "CSV"}
            If EXPOini.WertLesen(Typ, "OZMask", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "OZMask", nOZMaske)
            If EXPOini.WertLesen(Typ, "SheetStep", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "SheetStep", "10")
            If EXPOini.WertLesen(Typ, "FillEmptyTitle", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "FillEmptyTitle", "0")
            If EXPOini.WertLesen(Typ, "AddToLV", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "AddToLV", "NO")
        Next
    End Sub

    ''' <summary>
    ''' The same for an ÖNORM bill of quantities, with the ÖNORM version it was read in.
    ''' </summary>
    Private Sub ONORM_ExportDef(nVersion As String, nOZMaske As String)
        For Each Typ As String In {"ONupdate", "ONava", "XLSxml", "CSV"}
            If EXPOini.WertLesen(Typ, "Version", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "Version", nVersion)
            If EXPOini.WertLesen(Typ, "OZMask", "", 1024) = "" Then EXPOini.WertSchreiben(Typ, "OZMask", nOZMaske)
        Next
    End Sub

    ''' <summary>
    ''' The sheet and line number that closes each line of a GAEB quantity take-off (REB 23.003):
    ''' sheet (4 digits) and line (2 digits). The first line of an export is line 1 of the sheet
    ''' the export starts on (expZeile); each further line is the next one, and nStep (the sheet
    ''' step of EXPORT.ini, given when the item changes) moves that many lines on, so that lines
    ''' can be added later. Past line 99 the count goes on with line 1 of the next sheet.
    ''' </summary>
    Private Function GAEB_BlattNr(nStep As Integer) As String
        If expIndex < 0 Then
            expIndex = 1
        Else
            expIndex += Math.Max(1, nStep)
        End If
        Do While expIndex > 99
            expIndex -= 99
            expZeile += 1
        Loop
        Return Format(expZeile, "0000") & Format(expIndex, "00")
    End Function

    ''' <summary>
    ''' A text broken into lines of at most nWidth characters at blanks (longer words are cut);
    ''' the lines are entries 1 and on, entry 0 is empty.
    ''' </summary>
    Private Function GAEB_InfoZeile(nText As String, nWidth As Integer) As Array
        Dim Zeilen As New List(Of String) From {""}
        Dim Zeile As String = ""
        For Each Wort As String In If(nText, "").Replace(vbCrLf, " ").Replace(vbLf, " ").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim w As String = Wort
            Do While w.Length > nWidth
                If Zeile <> "" Then Zeilen.Add(Zeile) : Zeile = ""
                Zeilen.Add(w.Substring(0, nWidth))
                w = w.Substring(nWidth)
            Loop
            If Zeile = "" Then
                Zeile = w
            ElseIf Zeile.Length + 1 + w.Length <= nWidth Then
                Zeile &= " " & w
            Else
                Zeilen.Add(Zeile)
                Zeile = w
            End If
        Next
        If Zeile <> "" Then Zeilen.Add(Zeile)
        Return Zeilen.ToArray
    End Function

    ''' <summary>
    ''' The Itemlist element around the items of a chapter in the GAEB X31 export (AVAexport
    ''' rows): before an item (nBefore) the opening tag when the row written before it is no item,
    ''' after it the closing tag when the row written after it is no item; "" otherwise. Only
    ''' visible rows are written, so only they count as neighbours unless nAll is given.
    ''' </summary>
    Private Function GAEB_getItemList(nBefore As Boolean, nRow As Integer, nAll As Boolean) As String
        Dim Schritt As Integer = If(nBefore, -1, 1)
        Dim r As Integer = nRow + Schritt
        Do While r >= 0 AndAlso r < AVAexport.Rows.Count
            If nAll OrElse AVAexport.Rows(r).Visible Then Exit Do
            r += Schritt
        Loop
        If r >= 0 AndAlso r < AVAexport.Rows.Count AndAlso AVAexport.Cells(r, "Type").Text.ToLower = "item" Then Return ""
        Return If(nBefore, "<Itemlist>", "</Itemlist>")
    End Function

    ''' <summary>
    ''' The entries of the export menus (cmGAEB, cmEXCEL, cmONORM): the entry's Name is the export
    ''' type.
    ''' </summary>
    Private Sub G_GAEB_Click(sender As Object, e As EventArgs)
        AVAexportieren(CType(sender, ToolStripItem).Name)
    End Sub

    Private Sub G_EXCEL_Click(sender As Object, e As EventArgs)
        AVAexportieren(CType(sender, ToolStripItem).Name)
    End Sub

    Private Sub G_ONORM_Click(sender As Object, e As EventArgs)
        AVAexportieren(CType(sender, ToolStripItem).Name)
    End Sub

    ''' <summary>
    ''' An export of the open bill of quantities: the export type's options (Form_GAEBexport, which
    ''' writes them to EXPORT.ini, and its OK button's mode: 0 only save, 1 open the file, 2 open
    ''' the folder, 3 open it in the editor), then the file to write (in the folder of the last
    ''' export of the type), then AVAexportStarten. The ÖNORM bill (onlv) and the code list (xcax)
    ''' have no options; a code list that is already there can be added to.
    ''' </summary>
    Private Sub AVAexportieren(nTyp As String)
        Fokus.Focus()
        Dim Modus As Integer = 0
        If nTyp <> "ONupdate" AndAlso nTyp <> "ONava" Then
            Using Optionen As New Form_GAEBexport
                If Not Optionen.Initialize(EXPOini.Pfad, nTyp, AVAattribute, AVAprj, AVAlv) Then Exit Sub
                If Optionen.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Modus = CInt(Val("" & Optionen.ButOk.Tag))
            End Using
        End If

        Dim Endung As String = AVAexportEndung(nTyp)
        Dim Datei As String
        Using Dialog As New SaveFileDialog
            Dialog.Filter = nTyp & " (*." & Endung & ")|*." & Endung
            Dialog.FileName = AVAlv & "." & Endung
            Dialog.OverwritePrompt = nTyp <> "ONava"
            Dim Ordner As String = EXPOini.WertLesen(nTyp, "Path", AVAaktordner, 1024)
            If Directory.Exists(Ordner) Then Dialog.InitialDirectory = Ordner
            If Dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Datei = Dialog.FileName
        End Using
        Dim Anhaengen As Boolean = False
        If nTyp = "ONava" AndAlso File.Exists(Datei) Then
            Select Case MsgBox(SprachInfo("ExportAppend") & vbNewLine & Datei, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, App_Title)
                Case MsgBoxResult.Yes : Anhaengen = True
                Case MsgBoxResult.Cancel : Exit Sub
            End Select
        End If
        AVAexportStarten(nTyp, Datei, Modus, Anhaengen)
    End Sub

    ''' <summary>
    ''' The file extension of an export type.
    ''' </summary>
    Private Function AVAexportEndung(nTyp As String) As String
        Select Case nTyp
            Case "DA11" : Return "d11"
            Case "DA11S" : Return "d11s"
            Case "DA12" : Return "d12"
            Case "X31" : Return "x31"
            Case "NEVARIS" : Return "xlsx"
            Case "CSV" : Return "csv"
            Case "ONupdate" : Return "onlv"
            Case "ONava" : Return "xcax"
            Case Else : Return "xml"
        End Select
    End Function

    ''' <summary>
    ''' Writes the export of type nTyp to nFile with the options Form_GAEBexport left in EXPORT.ini
    ''' [nTyp], handed to the exporters as flags and texts by number: 1 sheet number, 2 only totals
    ''' (its text the quantity formula), 3 project name, 4 bill name, 5 mapping name, 6 filter,
    ''' 7 formula, 8 value formula, 9 comment (each with its text put in front), 10 comment as
    ''' formula, 11 point or 12 comma as decimal sign, 13 fill empty titles, 14 tab or 15 semicolon
    ''' as column separator, 16 zero quantities too. nMode is what is opened afterwards.
    ''' </summary>
    Friend Sub AVAexportStarten(nTyp As String, nFile As String, nMode As Integer, Optional nAppend As Boolean = False)
        If dm Is Nothing Then dm = tabMenge
        Dim Schluessel() As String = {"", "SheetNumber", "OnlyTotals", "NameProject", "NameBOQ", "NameFilter", "FunctionFilter", "FunctionFormula", "ValueFormula", "Comment", "CommentRow"}
        Dim Check(16) As Boolean
        Dim Infos(16) As String
        For i As Integer = 0 To 16
            Infos(i) = ""
            If i < Schluessel.Length AndAlso Schluessel(i) <> "" Then
                Check(i) = EXPOini.WertLesen(nTyp, Schluessel(i), "0", 1024) = "1"
                Infos(i) = EXPOini.WertLesen(nTyp, Schluessel(i) & "_Text", "", 1024)
            End If
        Next
        Check(1) = True
        Infos(1) = EXPOini.WertLesen(nTyp, "SheetNumber_Text", "1", 1024)
        Check(11) = EXPOini.WertLesen(nTyp, "DelimiterPoint", "1", 1024) = "1"
        Check(12) = Not Check(11)
        Check(13) = EXPOini.WertLesen(nTyp, "FillEmptyTitle", "0", 1024) = "1"
        Check(14) = EXPOini.WertLesen(nTyp, "DelimiterSeparator", "TAB", 1024).ToUpper = "TAB"
        Check(15) = Not Check(14)
        Check(16) = EXPOini.WertLesen(nTyp, "ZeroQuantities", "0", 1024) = "1"
        ' The rows of a GAEB X31 quantity take-off stand in an XML attribute.
        nConvertFrom = {"&", """", "<", ">"}
        nConvertTo = {"&amp;", "&quot;", "&lt;", "&gt;"}

        Dim Endung As String = AVAexportEndung(nTyp)
        Select Case nTyp
            Case "DA11", "DA11S" : GAEB_EXPda11(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "DA12" : GAEB_EXPda12(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "X31" : GAEB_EXPx31(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "NEVARIS" : GAEB_EXPnevaris(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "XLSxml" : EXP_xlsxml(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "CSV" : EXP_csv(nFile, Endung, nTyp, Check, Infos, "", nMode)
            Case "ONupdate" : ONORM_EXPdaUpdate(nFile, Endung, nTyp)
            Case "ONava" : ONORM_EXPava(nFile, nAppend, "")
        End Select
    End Sub

    ''' <summary>
    ''' Extracts the entry nEntry of the zip file nZip into nFolder, under nTarget when given,
    ''' replacing a file of that name. False when the zip or the entry is missing.
    ''' </summary>
    Private Function UnZippen(nZip As String, nEntry As String, nTarget As String, nFolder As String) As Boolean
        Try
            If Not File.Exists(nZip) Then Return False
            Using Archiv As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(nZip)
                For Each Eintrag As IO.Compression.ZipArchiveEntry In Archiv.Entries
                    If String.Equals(Eintrag.Name, nEntry, StringComparison.OrdinalIgnoreCase) Then
                        Dim Ziel As String = nFolder & "\" & If(nTarget = "", Eintrag.Name, nTarget)
                        If File.Exists(Ziel) Then File.Delete(Ziel)
                        Using Quelle As Stream = Eintrag.Open(), Aus As FileStream = File.Create(Ziel)
                            Quelle.CopyTo(Aus)
                        End Using
                        Return True
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        Return False
    End Function

#End Region

End Class
