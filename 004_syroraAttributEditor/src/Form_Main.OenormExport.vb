' Exports the quantities held in AVAgrid in two ways. The first is a tab-separated Windows-1252
' code list: each visible item row is matched to rows of dm by position number, and extra fields
' come from Modul_Allgemein.dt through findValueOfDT. The second is an XML file: a template
' ONORMwrite.xml is unpacked from ONORM.zip, its namespace is stripped, metadata is stamped in,
' and every lvmenge quantity is replaced by the grid quantity for the matching position number.
' Both paths lock the form with FormSperren while they run and release it with FormFrei. Before
' each XML export, ONORM_EXPdaUpdate resets the shared node counters; ONORM_AllesAufNull then
' advances KnotenAktMenge against KnotenAnzMenge for its progress text.
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports EvteRio.Windows.iGridLib
Imports syroraXLSX
Imports System.Text

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds 41 entries; entries 23 and 24 are joined with a backslash to form the XML node paths
    ''' used by the XML export.
    ''' </summary>
    Public AVAattribute(40) As String
    Public EXPOini As New INIunicode("")
    ''' <summary>
    ''' Used as the starting position number when a position node has no ftnr attribute.
    ''' </summary>
    Private AVAfillNull As String
    ''' <summary>
    ''' Node counters that ONORM_EXPdaUpdate sets to zero at the start of every XML export.
    ''' </summary>
    Private KnotenAnz As Long
    Private KnotenAnzText As Long
    Private KnotenAnzTitel As Long
    Private KnotenAnzPos As Long
    Private KnotenAnzMenge As Long
    Private KnotenAkt As Long
    Private KnotenAktText As Long
    Private KnotenAktTitel As Long
    Private KnotenAktPos As Long
    Private KnotenAktMenge As Long
    ''' <summary>
    ''' Set back to zero at the start of each XML export.
    ''' </summary>
    Private expSum As Decimal
    ''' <summary>
    ''' Set back to zero at the start of each code-list export.
    ''' </summary>
    Private ExportMengenRows As Integer
    Friend WithEvents G_ONORM As Button

#Region "ENDE OK"

    ''' <summary>
    ''' Writes one code-list line for each dm row that belongs to a selected grid row. If nAppend is
    ''' False the file is recreated with a header line; if it is True, lines are appended only when
    ''' the existing header matches. nToExport is a prefix filter on the Structure column. Because
    ''' of On Error Resume Next, a statement that fails is skipped and the loop carries on.
    ''' </summary>
    Private Sub ONORM_EXPava(ByVal nFileName As String, ByVal nAppend As Boolean, ByVal nToExport As String)
        On Error Resume Next
        Dim ColObj As String = ""
        Dim ColBWS As String = ""
        Dim ColMaterial As String = ""
        Dim ColBauteilnummer As String = ""
        Dim ColBezeichnung As String = ""
        Dim ColSchichtnummer As String = ""
        ' A column name stays empty when dt lacks that column, and findValueOfDT returns "" for an
        ' empty name, so a missing column gives an empty field instead of an error.
        With Modul_Allgemein.dt.Columns
            If .Contains(Modul_Allgemein.ColObj) = True Then ColObj = Modul_Allgemein.ColObj
            If .Contains(Modul_Allgemein.ColBWS) = True Then ColBWS = Modul_Allgemein.ColBWS
            If .Contains(Modul_Allgemein.ColMaterial) = True Then ColMaterial = Modul_Allgemein.ColMaterial
            If .Contains(Modul_Allgemein.ColBauteilnummer) = True Then ColBauteilnummer = Modul_Allgemein.ColBauteilnummer
            If .Contains(Modul_Allgemein.ColBezeichnung) = True Then ColBezeichnung = Modul_Allgemein.ColBezeichnung
            If .Contains(Modul_Allgemein.ColSchichtnummer) = True Then ColSchichtnummer = Modul_Allgemein.ColSchichtnummer
        End With

        ' Has 14 tab-separated headings, one for each slot 0 to 13 of CodelisteZeileAll.
        Dim CodelisteZeilenKopf As String = "Codetext" + Chr(9) + "Objektname" + Chr(9) + "Material" + Chr(9) + "Einheit" + Chr(9) + "Bauteilnummer" + Chr(9) + "Menge" + Chr(9) + "Bezeichnung" + Chr(9) + "Topologie_Raum" + Chr(9) + "Schichtnummer" + Chr(9) + "Allright_Bauteil_ID" + Chr(9) + "Topology" + Chr(9) + "Einheitspreis" + Chr(9) + "Abmessungen" + Chr(9) + "Kurztext"
        Dim CodelisteZeileAll(13) As String
        Dim swCode As StreamWriter

        ' If the old file cannot be deleted (it still exists afterwards), a message is shown and
        ' the export stops before anything is written.
        If nAppend = False Then
            If File.Exists(nFileName) = True Then
                File.Delete(nFileName)
                If File.Exists(nFileName) = True Then
                    MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & Chr(13) & Chr(10) & nFileName, MsgBoxStyle.Information, Modul_Allgemein.App_Title)
                    Exit Sub
                End If
            End If
            ' The file was deleted just before, so OpenOrCreate starts an empty file.
            swCode = New StreamWriter(New FileStream(nFileName, FileMode.OpenOrCreate), System.Text.Encoding.GetEncoding("Windows-1252"))
            swCode.WriteLine(CodelisteZeilenKopf)
        Else
            ' The file's first line must equal the header, ignoring case, so appended lines fit
            ' the existing columns; otherwise nothing is written.
            If File.ReadAllLines(nFileName)(0).ToLower = CodelisteZeilenKopf.ToLower Then
            Else
                MsgBox(SprachInfo(580, "", "", "", "", "", "", ""), MsgBoxStyle.Information, Modul_Allgemein.App_Title)
                Exit Sub
            End If
            swCode = New StreamWriter(New FileStream(nFileName, FileMode.Append), System.Text.Encoding.GetEncoding("Windows-1252"))
        End If

        Dim spali As Integer = 0 'Spalte := 0

        ExportMengenRows = 0

        Info.Tag = SprachInfo(364, "", "", "", "", "", "", "") 'sperren (Daten werden exportiert)
        FormSperren(Info.Tag.ToString, Nothing, False, False)
        With Me.AVAgrid
            For zeile As Integer = 0 To .Rows.Count - 1
                ' Progress counts rows from one: row index 49 of 200 rows shows (50/200*100) =
                ' 25%.
                Info.Text = Info.Tag.ToString & " (" & CInt((zeile + 1) / .Rows.Count * 100) & "%)"

                ' A row qualifies when it is visible, its Type is "item", and its Structure starts
                ' with nToExport, all compared ignoring case; an empty nToExport matches every
                ' Structure.
                If .Rows(zeile).Visible = True AndAlso Strings.Left(.Cells(zeile, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower AndAlso .Cells(zeile, "Type").Text.ToLower = "Item".ToLower Then
                    ' Rows with a zero UnitQuantityRevit produce no lines.
                    If .Cells(zeile, "UnitQuantityRevit").Value <> 0 Then
                        ' Every dm row whose b6 equals the grid's WBSzeroFalse text becomes its
                        ' own line, so one grid row can yield several lines or none.
                        Dim rows() As DataRow = dm.Select("([b6] = '" & .Cells(zeile, "WBSzeroFalse").Text & "')")
                        If rows.Length > 0 Then
                            For Each zeiledt As DataRow In rows
                                Dim ZeilenMenge As String = ""
                                ' Dots are removed and the text upper-cased, so "01.02.03a"
                                ' becomes "010203A".
                                CodelisteZeileAll(0) = zeiledt("b6").ToString.Replace(".", "").Trim.ToUpper 'ONORM_ID ohne . 'Codetext
                                CodelisteZeileAll(1) = findValueOfDT(ColObj, zeiledt("b4")) 'Objektname
                                CodelisteZeileAll(2) = findValueOfDT(ColMaterial, zeiledt("b4")) 'Material
                                CodelisteZeileAll(3) = zeiledt("b8").ToString.ToString.Replace(Chr(9), " ").Trim() 'Einheit
                                CodelisteZeileAll(4) = findValueOfDT(ColBauteilnummer, zeiledt("b4")) 'Bauteilnummer
                                ' The value is formatted with three decimals and the local decimal
                                ' separator is swapped for ".", so 12,5 on a comma locale becomes
                                ' "12.500".
                                CodelisteZeileAll(5) = Replace(Format(zeiledt("b13"), "###0.000").ToString(), DecimalSeparator, ".") 'Menge
                                CodelisteZeileAll(6) = findValueOfDT(ColBezeichnung, zeiledt("b4")) 'Bezeichnung
                                ' With nRoolIDs set, the Bezeichnung values of the parent IDs
                                ' listed in a5 are read instead of the row's own value.
                                CodelisteZeileAll(7) = findValueOfDT(ColBezeichnung, zeiledt("b4"), True) 'Topologie_Raum
                                CodelisteZeileAll(8) = findValueOfDT(ColSchichtnummer, zeiledt("b4")) 'Schichtnummer
                                CodelisteZeileAll(9) = zeiledt("b4").ToString.Replace(Chr(9), " ").Trim() 'Allright_Bauteil_ID
                                ' ZeilenMenge is only a temporary here; a non-empty topology gets
                                ' a leading backslash, so "EG" becomes "\EG".
                                ZeilenMenge = findValueOfDT(ColBWS, zeiledt("b4")) 'Topology
                                If ZeilenMenge <> "" Then ZeilenMenge = "\" & ZeilenMenge 'Topology
                                CodelisteZeileAll(10) = ZeilenMenge 'Topology
                                CodelisteZeileAll(11) = Replace(Format(.Cells(zeile, "UnitPrice").Value, "###0.000").ToString(), DecimalSeparator, ".") 'Einheitspreis
                                CodelisteZeileAll(12) = zeiledt("b12").ToString.Replace(Chr(9), " ").Replace(DecimalSeparator, ".").Trim 'Abmessungen
                                ' If b12 starts with "IF " and contains both " THEN " and " ELSE
                                ' ", it is evaluated by Formula_IfElse. The result replaces the
                                ' raw text only when the call returns True and gives a non-blank
                                ' string.
                                If Strings.Left(zeiledt("b12").ToString.Trim, 3).ToLower = "IF ".ToLower AndAlso InStr(zeiledt("b12").ToString.Trim, " THEN ", CompareMethod.Text) > 0 AndAlso InStr(zeiledt("b12").ToString.Trim, " ELSE ", CompareMethod.Text) > 0 Then
                                    Dim ergBool As Boolean = False
                                    Dim ergNum As Double = 0
                                    Dim ergStr As String = ""
                                    ergBool = Formula_IfElse(ergNum, zeiledt("b12").ToString.Trim, ergStr)
                                    If ergBool = True AndAlso ergStr.Trim <> "" Then CodelisteZeileAll(12) = ergStr.Replace(Chr(9), " ").Replace(DecimalSeparator, ".").Trim 'Abmessungen IF THEN ELSE
                                End If
                                CodelisteZeileAll(13) = zeiledt("b7").ToString.Replace(Chr(9), " ").TrimEnd 'Kurztext

                                ' Fields are joined with tabs; most fields had their own tabs
                                ' replaced by spaces above, so the columns stay aligned with the
                                ' header.
                                Dim CodeListeSTR As String
                                CodeListeSTR = CodelisteZeileAll(0)
                                For i As Integer = 1 To UBound(CodelisteZeileAll)
                                    CodeListeSTR = CodeListeSTR + Chr(9) + CodelisteZeileAll(i)
                                Next
                                swCode.WriteLine(CodeListeSTR)
                            Next
                        End If
                    End If
                End If
            Next
        End With
        ' Closing flushes the buffered lines to the file; FormFrei then unlocks the form.
        swCode.Close()

        FormFrei()
    End Sub

    ''' <summary>
    ''' Finds the first row of Modul_Allgemein.dt whose a1 equals nId and returns its nColumnName
    ''' value, with tabs turned into spaces and the result trimmed. With nRoolIDs set, it instead
    ''' splits that row's a5 on "/" and joins the first non-blank value found for each listed ID
    ''' with " | ". For example, a5 "P1/P2" with values "Raum A" and "Raum B" gives "Raum A | Raum
    ''' B"; if P2's value is blank, the result is just "Raum A".
    ''' </summary>
    Private Function findValueOfDT(ByVal nColumnName As String, ByVal nId As String, Optional ByVal nRoolIDs As Boolean = False) As String
        On Error Resume Next
        findValueOfDT = ""
        ' An empty column name returns "" without any lookup; ONORM_EXPava relies on this for
        ' columns that dt lacks.
        If nColumnName = "" Then Exit Function
        Dim tmp_result As String = ""

        If nRoolIDs = True Then
            Dim Ids() As DataRow = Modul_Allgemein.dt.Select("([a1] = '" & nId & "')")
            If Ids.Length > 0 Then
                For Each id As DataRow In Ids
                    tmp_result = id("a5") 'Spalte a5 =>> dm "Abmessung"
                    If Not IsNothing(tmp_result) AndAlso tmp_result.Trim <> "" Then
                        Dim elternIDs() As String = Split(tmp_result, "/")
                        For i As Integer = 0 To UBound(elternIDs)
                            Dim eltern() As DataRow = Modul_Allgemein.dt.Select("([a1] = '" & elternIDs(i) & "')")
                            If eltern.Length > 0 Then
                                For Each elter As DataRow In eltern
                                    tmp_result = elter(nColumnName).ToString
                                    If Not IsNothing(tmp_result) AndAlso tmp_result.Trim <> "" Then
                                        If findValueOfDT = "" Then
                                            findValueOfDT = tmp_result.Replace(Chr(9), " ").Trim
                                        Else
                                            findValueOfDT = findValueOfDT & " | " & tmp_result.Replace(Chr(9), " ").Trim
                                        End If
                                    End If
                                    ' Only the first row found for each parent ID is used.
                                    Exit For 'ja einmal reicht
                                Next
                            End If
                        Next
                    End If
                    ' Only the first row matching nId is used, even when a1 is duplicated.
                    Exit For 'ja einmal reicht
                Next
            End If
        Else
            Dim Ids() As DataRow = Modul_Allgemein.dt.Select("([a1] = '" & nId & "')")
            If Ids.Length > 0 Then
                For Each id As DataRow In Ids
                    tmp_result = id(nColumnName)
                    If Not IsNothing(tmp_result) Then findValueOfDT = tmp_result.Replace(Chr(9), " ").Trim
                    Exit For 'ja einmal reicht
                Next
            End If
        End If

    End Function

#End Region

#Region "ONORM.zip"
    ''' <summary>
    ''' Adds the extension when the name lacks it ("Projekt" with "XML" becomes "Projekt.xml") and
    ''' stores the target folder under key "Path" in section nExportTyp of EXPOini. The method then
    ''' builds the file from the template inside ONORM.zip.
    ''' </summary>
    Private Sub ONORM_EXPdaUpdate(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String)
        On Error Resume Next
        nFileTyp = nFileTyp.ToLower
        If Strings.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp.ToLower Then nFileName = nFileName & "." & nFileTyp
        EXPOini.WertSchreiben(nExportTyp, "Path", System.IO.Path.GetDirectoryName(nFileName))

        If File.Exists(AVAaktordner & "\ONORM.zip") = False Then
            MsgBox(SprachInfo(573, "", "", "", "", "", "", "") & Chr(13) & Chr(10) & AVAaktordner & "\" & "ONORM.zip", MsgBoxStyle.Information, Modul_Allgemein.App_Title)
            Exit Sub
        End If

        ' A stale template copy and the old target are deleted first, and the export stops if
        ' either remains. This way the existence check after unzipping cannot be satisfied by an
        ' old file.
        If File.Exists(Folder_Temp & "\ONORMwrite.xml") = True Then File.Delete(Folder_Temp & "\ONORMwrite.xml")
        If File.Exists(Folder_Temp & "\ONORMwrite.xml") = True Then
            MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & Chr(13) & Chr(10) & Folder_Temp & "\ONORMwrite.xml", MsgBoxStyle.Information, Modul_Allgemein.App_Title)
            Exit Sub
        End If
        If File.Exists(nFileName) = True Then File.Delete(nFileName)
        If File.Exists(nFileName) = True Then
            MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & Chr(13) & Chr(10) & nFileName, MsgBoxStyle.Information, Modul_Allgemein.App_Title)
            Exit Sub
        End If

        Call UnZippen(AVAaktordner & "\ONORM.zip", "ONORMwrite.xml", "", Folder_Temp)
        If File.Exists(Folder_Temp & "\ONORMwrite.xml") = False Then
            MsgBox(SprachInfo(574, "", "", "", "", "", "", "") & Chr(13) & Chr(10) & AVAaktordner & "\" & "ONORM.zip", MsgBoxStyle.Information, Modul_Allgemein.App_Title)
            Exit Sub
        End If

        InfoBox.Tag = SprachInfo(575, "", "", "", "", "", "", "") 'sperren (Datei wird erstellt)
        FormSperren(InfoBox.Tag.ToString & " ...", G_ONORM, True, False)

        Dim xmlDocu As New XmlDocument
        xmlDocu.PreserveWhitespace = True
        xmlDocu.Load(Folder_Temp & "\ONORMwrite.xml")
        ' Reads the default namespace URI from the raw XML before it is stripped. InStr is
        ' one-based and returns the position of the x in xmlns=", so adding 7 lands on the first
        ' character of the value. If that text starts at 10 and the closing quote is at 30, Mid
        ' takes 13 characters, from 17 to 29.
        Dim xmlns As String = xmlDocu.InnerXml
        Dim tmpPOS1 As Integer = InStr(xmlns, "xmlns=" & Chr(34), CompareMethod.Text) + 7
        Dim tmpPOS2 As Integer = InStr(tmpPOS1 + 1, xmlns, Chr(34), CompareMethod.Text)
        xmlns = Mid(xmlns, tmpPOS1, tmpPOS2 - tmpPOS1)

        Dim namespaStrip As New NamespaceStripper("http://www.w3.org/2000/xmlns/", "xmlns|xsi|schemaLocation")
        xmlDocu = namespaStrip.StripNamespace(xmlDocu)

        ' The counters must be zero before KnotenZaehlenONORM runs over the same subtree that
        ' ONORM_AllesAufNull later walks, because the progress text divides by KnotenAnzMenge.
        expSum = 0
        KnotenAnz = 0
        KnotenAnzText = 0
        KnotenAnzTitel = 0
        KnotenAnzPos = 0
        KnotenAnzMenge = 0
        KnotenAkt = 0
        KnotenAktText = 0
        KnotenAktTitel = 0
        KnotenAktPos = 0
        KnotenAktMenge = 0
        Dim xmlDocuKnotenANZ As Integer = 0
        Call KnotenZaehlenONORM(XML_getNode(xmlDocu, AVAattribute(23) & "\" & AVAattribute(24)), False, xmlDocuKnotenANZ)

        Dim xmlNode As XmlNode = Nothing

        'Kopfdate
        xmlNode = XML_getNode(xmlDocu, AVAattribute(23))
        ' The root node is handled as an element so that all its attributes can be removed; the
        ' captured URI is then written back as its only xmlns attribute.
        Dim xmlElement As XmlElement
        xmlElement = xmlNode
        xmlElement.RemoveAllAttributes()
        XML_setAttributString(xmlNode, "xmlns", xmlns)

        'metadaten
        xmlNode = XML_getNode(xmlDocu, AVAattribute(23) & "\metadaten\erstelltam")
        ' Each metadata node is filled only if the template contains it; the timestamp has the
        ' form yyyy-MM-ddTHH:mm:ss.
        If IsNothing(xmlNode) = False Then xmlNode.InnerText = Now.ToString("yyyy-MM-dd") & "T" & Now.ToString("HH:mm:ss")
        xmlNode = XML_getNode(xmlDocu, AVAattribute(23) & "\metadaten\dateiname")
        ' The file name is cut to 60 characters.
        If IsNothing(xmlNode) = False Then xmlNode.InnerText = Strings.Left(Path.GetFileName(nFileName), 60).Trim
        xmlNode = XML_getNode(xmlDocu, AVAattribute(23) & "\metadaten\programmsystem")
        ' Every underscore in the combined text becomes a space, including any in App_Version.
        If IsNothing(xmlNode) = False Then xmlNode.InnerText = Replace("syrora_AE " & App_Version, "_", " ")
        xmlNode = XML_getNode(xmlDocu, AVAattribute(23) & "\metadaten\programmversion")
        If IsNothing(xmlNode) = False Then xmlNode.InnerText = My.Application.Info.AssemblyName & ".dll   " & My.Application.Info.Version.ToString

        '###############################################################################################
        Call ONORM_AllesAufNull(XML_getNode(xmlDocu, AVAattribute(23) & "\" & AVAattribute(24)))
        '###############################################################################################

        xmlDocu.Save(nFileName)

        xmlDocu = Nothing
        FormFrei()
    End Sub

    ''' <summary>
    ''' Walks all descendants of nNode recursively. Each folgeposition or ungeteilteposition node
    ''' that has an lvmenge gets "0.00" first, and is then overwritten with the quantity of the
    ''' first grid row whose WBSzeroFalse equals the node's rebuilt position number. Positions with
    ''' no matching row therefore stay at 0.00. An exception ends only the current call, which
    ''' returns False; the caller ignores that result and goes on with the next sibling.
    ''' </summary>
    Private Function ONORM_AllesAufNull(ByVal nNode As XmlNode) As Boolean
        Dim MengeNode As XmlNode
        Dim ElternNode As XmlNode
        Dim PosNr As String
        Try
            PosNr = ""
            For Each KindNode As XmlNode In nNode.ChildNodes
                If KindNode.Name.ToLower = "folgeposition".ToLower OrElse KindNode.Name.ToLower = "ungeteilteposition".ToLower Then
                    KnotenAktMenge = KnotenAktMenge + 1
                    InfoBox.Text = InfoBox.Tag.ToString & " (" & CInt(KnotenAktMenge / KnotenAnzMenge * 100) & "%)"
                    InfoBox.Refresh()
                    ' Each position starts its number afresh, so nothing carries over from the
                    ' previous position.
                    If XML_getAttributString(KindNode, "ftnr", "") = "" Then PosNr = AVAfillNull Else PosNr = KindNode.Attributes("ftnr").InnerText
                    MengeNode = XML_getNode(KindNode, "pos-eigenschaften\lvmenge")
                    If Not IsNothing(MengeNode) Then
                        MengeNode.InnerText = "0.00"
                        ElternNode = KindNode
                        ' Ancestors are visited from nearest to farthest. A grundtextnr nr is
                        ' prepended directly, while hg, og, lg and ulg numbers are prepended with
                        ' a dot. For example, lg 01 > ulg 02 > grundtextnr 05 > ftnr A gives
                        ' "05A", then "02.05A", then "01.02.05A".
                        Do While Not IsNothing(ElternNode.ParentNode)
                            ElternNode = ElternNode.ParentNode
                            If ElternNode.Name.ToLower = "grundtextnr".ToLower Then
                                PosNr = ElternNode.Attributes("nr").InnerText & PosNr
                            ElseIf ElternNode.Name.ToString.ToLower = "hg".ToLower OrElse ElternNode.Name.ToString.ToLower = "og".ToLower OrElse ElternNode.Name.ToString.ToLower = "lg".ToLower OrElse ElternNode.Name.ToString.ToLower = "ulg".ToLower Then
                                PosNr = ElternNode.Attributes("nr").InnerText & "." & PosNr
                            End If
                        Loop
                        ' Uses two decimals with "." as separator, so 3,456 on a comma locale is
                        ' written as "3.46".
                        For zeile As Integer = 0 To AVAgrid.Rows.Count - 1
                            If AVAgrid.Cells(zeile, "WBSzeroFalse").Text = PosNr Then
                                MengeNode.InnerText = Replace(Format(AVAgrid.Cells(zeile, "UnitQuantityRevit").Value, "###0.00").ToString(), GetDecimalChar(True), ".")
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Recurses into every node that has children, including the position nodes
                ' themselves.
                If KindNode.HasChildNodes Then ONORM_AllesAufNull(KindNode)
            Next
            ONORM_AllesAufNull = True
        Catch ex As Exception
            ONORM_AllesAufNull = False
        End Try
    End Function

#End Region

End Class
