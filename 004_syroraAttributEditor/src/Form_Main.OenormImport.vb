' Converts an ONORM bill-of-quantities XML tree into rows of the AVAdb table. ONORMimp walks the
' children of a node. It adds one row per heading (hg, og, lg, ulg), per preliminary remark
' (vorbemerkung), and per basic text or position under a grundtextnr, then calls itself on every
' child so deeper levels follow in document order. Row IDs, keys and the progress text all come
' from the shared counter KnotenAkt, so KnotenAkt, KnotenAnz and the two lists must be set up
' before the first call. Repeated full WBS values and keys are gathered into UniqueWBS and
' UniqueKEY.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Security.Cryptography
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    '####ONORM######################################################




    '##########################################################################
    '############# neue ONORM DATEN sammeln/anlegen ##########################
    '##########################################################################

    Private UniqueWBS As String
    ''' <summary>
    ''' Newline-separated list of keys that were generated more than once during the import; it
    ''' stays empty when every key is new.
    ''' </summary>
    Private UniqueKEY As String

    ''' <summary>
    ''' Every FullWBS added so far, duplicates included; it is searched case-insensitively before
    ''' each add, and a hit puts that WBS into the newline-separated UniqueWBS string. It must be a
    ''' created list before ONORMimp runs, otherwise FindIndex throws and the import returns False.
    ''' </summary>
    Private list_UniqueWBS As List(Of String)
    ''' <summary>
    ''' Every KEY added so far; works like list_UniqueWBS but feeds UniqueKEY.
    ''' </summary>
    Private list_UniqueKEY As List(Of String)


    ''' <summary>
    ''' Adds rows to AVAdb for the children of nNode and recurses into each child; rNode is the
    ''' document root, passed through unchanged so ONORM_GetImage can look up image data for text
    ''' nodes. Returns True when this level and its loop finished, False when an exception stopped
    ''' it. Because every recursive call has its own Try, an error deep in the tree ends only that
    ''' subtree, and the outer loop goes on with the next sibling.
    ''' </summary>
    Private Function ONORMimp(rNode As XmlNode, nNode As XmlNode) As Boolean
        Try
            Dim dy As DataRow
            Dim hgogulg As String

            hgogulg = ""

            ' Rows are created in the order of the child nodes, so ID and KEY grow in document
            ' order across the whole recursion.
            For Each x1 As XmlNode In nNode.ChildNodes
                ' Counts every visited node, including ones that produce no row, so the value
                ' printed on an exception points to the node where the import failed.
                ImportFehlerNr += 1
                hgogulg = ""
                ' Node names are compared in lower case, so "HG" and "hg" both start a heading
                ' row; the chosen prefix is also used below to build the path to the heading text.
                If x1.Name.ToString.ToLower = "hg".ToLower Then
                    hgogulg = "hg"
                ElseIf x1.Name.ToString.ToLower = "og".ToLower Then
                    hgogulg = "og"
                ElseIf x1.Name.ToString.ToLower = "lg".ToLower Then
                    hgogulg = "lg"
                ElseIf x1.Name.ToString.ToLower = "ulg".ToLower Then
                    hgogulg = "ulg"
                End If

                ' Heading levels become rows of type Title without prices; all other node names
                ' fall through to the remark and grundtextnr checks.
                If hgogulg <> "" Then
                    KnotenAkt += 1
                    ' Progress is KnotenAkt as a rounded percentage of KnotenAnz, e.g. 37 of 200
                    ' gives 18.5, which CInt rounds to even, 18, shown as "(18%)". KnotenAnz must
                    ' be non-zero, otherwise CInt throws and the import returns False. DoEvents
                    ' repaints the label, and other UI events can also run in between.
                    Info.Text = Info.Tag.ToString & " (" & CInt(KnotenAkt / KnotenAnz * 100).ToString & "%)" : Application.DoEvents()

                    ' NewRow only builds a row with the table's schema; it becomes part of AVAdb
                    ' only at Rows.Add at the end of the branch.
                    dy = AVAdb.NewRow

                    ' A heading without an "nr" attribute makes Attributes("nr") Nothing, and the
                    ' exception ends this level of the import.
                    dy("WBS") = x1.Attributes("nr").InnerText

                    ' The same WBS is passed three times, so FullWBS, FullWBSzeroFalse and
                    ' FullWBSzeroTrue hold the same value for headings.
                    dy("FullWBS") = ONORM_ParentNode(x1, dy("WBS").ToString)

                    dy("WBSzeroFalse") = dy("WBS")
                    dy("FullWBSzeroFalse") = ONORM_ParentNode(x1, dy("WBSzeroFalse").ToString)

                    dy("WBSzeroTrue") = dy("WBS")
                    dy("FullWBSzeroTrue") = ONORM_ParentNode(x1, dy("WBSzeroTrue").ToString)


                    dy("TextShortTXT") = _XML.XML_getValueString(x1, hgogulg & "-eigenschaften\ueberschrift", _XML.XML_Attribut.InnerText, "")
                    dy("TextShortXML") = _XML.XML_getValueString(x1, hgogulg & "-eigenschaften\ueberschrift", _XML.XML_Attribut.InnerXML, "")

                    ' Heading rows carry no long text; the lg check leads to the same empty value
                    ' in both branches.
                    dy("TextLongTXT") = ""
                    If hgogulg = "lg" Then
                        dy("TextLongXML") = ""
                    Else
                        dy("TextLongXML") = ""
                    End If

                    dy("PriceRevit") = 0
                    dy("PriceLV") = 0

                    dy("ID") = KnotenAkt
                    ' The key is "O" plus the counter padded to nine digits, e.g. KnotenAkt 42
                    ' gives "O000000042"; ID holds the same counter as a number.
                    dy("KEY") = "O" & Format(KnotenAkt, "000000000")

                    dy("Type") = "Title"

                    ' The structure path is "ONORM", the separator AVAtrennerNormal, then the full
                    ' WBS.
                    dy("Structure") = "ONORM" & AVAtrennerNormal & dy("FullWBS").ToString

                    ' -1 in the three Item columns marks a row that is neither part of a group nor
                    ' a provisional item; the position branches below set real values only when
                    ' the XML has them.
                    dy("ItemALNSerNo") = -1
                    dy("ItemGroupNo") = -1
                    dy("ItemProvis") = -1

                    ' A FullWBS already in the list, compared without case, is a duplicate. It is
                    ' added to UniqueWBS only if it is not there yet, so each repeated WBS is
                    ' listed once however often it occurs.
                    If list_UniqueWBS.FindIndex(Function(x) x.ToLower = dy("FullWBS").ToString.ToLower) > -1 Then
                        ' Both sides are wrapped in newlines so only whole lines match, e.g.
                        ' "01.2" is not found inside an existing line "01.23".
                        If InStr(vbNewLine & UniqueWBS & vbNewLine, vbNewLine & dy("FullWBS").ToString & vbNewLine, CompareMethod.Text) = 0 Then
                            If UniqueWBS = "" Then UniqueWBS = dy("FullWBS").ToString Else UniqueWBS = UniqueWBS & vbNewLine & dy("FullWBS").ToString
                        End If
                    End If
                    ' The WBS is added after the check, so its first occurrence never counts as a
                    ' duplicate.
                    list_UniqueWBS.Add(dy("FullWBS").ToString)

                    If list_UniqueKEY.FindIndex(Function(x) x.ToLower = dy("KEY").ToString.ToLower) > -1 Then
                        ' Unlike the WBS check, this is a plain substring search without newline
                        ' wrapping, case-insensitive because of CompareMethod.Text.
                        If InStr(UniqueKEY, dy("KEY").ToString, CompareMethod.Text) = 0 Then
                            If UniqueKEY = "" Then UniqueKEY = dy("KEY").ToString Else UniqueKEY = UniqueKEY & vbNewLine & dy("KEY").ToString
                        End If
                    End If
                    list_UniqueKEY.Add(dy("KEY").ToString)


                    ' Only now does the row enter AVAdb; an exception before this line leaves the
                    ' half-filled row out of the table.
                    AVAdb.Rows.Add(dy)

                ElseIf x1.Name.ToString.ToLower = "vorbemerkung".ToLower Then
                    ' A preliminary remark counts as a node for progress and numbering just like a
                    ' heading.
                    KnotenAkt += 1
                    Info.Text = Info.Tag.ToString & " (" & CInt(KnotenAkt / KnotenAnz * 100).ToString & "%)" : Application.DoEvents()


                    dy = AVAdb.NewRow

                    ' Remark rows have no WBS of their own; every WBS column is empty, and they
                    ' are not checked for duplicates.
                    dy("WBS") = ""

                    dy("FullWBS") = ""

                    dy("WBSzeroFalse") = ""
                    dy("FullWBSzeroFalse") = ""

                    dy("WBSzeroTrue") = ""
                    dy("FullWBSzeroTrue") = ""

                    ' The short text is derived from the whole remark via
                    ' ONORM_LongText2ShortText, and the same string is used for both the TXT and
                    ' XML short-text columns.
                    dy("TextShortTXT") = ONORM_LongText2ShortText(_XML.XML_getValueString(x1, "", _XML.XML_Attribut.InnerXML2Text, ""))
                    dy("TextShortXML") = dy("TextShortTXT")
                    dy("TextLongTXT") = _XML.XML_getValueString(x1, "", _XML.XML_Attribut.InnerText, "")
                    ' Image markup from ONORM_GetImage is appended after the remark's XML so the
                    ' long text keeps any picture that belongs to it.
                    dy("TextLongXML") = _XML.XML_getValueString(x1, "", _XML.XML_Attribut.InnerXML, "") & ONORM_GetImage(rNode, x1)

                    dy("ID") = KnotenAkt
                    dy("KEY") = "O" & Format(KnotenAkt, "000000000")

                    ' A remark directly under an "svb" element becomes the opening text of its
                    ' section (TextStart); anywhere else it is a plain TextRemark. Both end their
                    ' structure path with "TextRemark".
                    If x1.ParentNode.Name.ToLower = "svb".ToLower Then
                        dy("Type") = "TextStart"

                        Dim x2 As String = ONORM_ParentNode(x1, "")
                        ' With no parent path the separator is not doubled, giving
                        ' "ONORM<sep>TextRemark" instead of an empty middle segment.
                        If x2 = "" Then
                            dy("Structure") = "ONORM" & AVAtrennerNormal & "TextRemark"
                        Else
                            dy("Structure") = "ONORM" & AVAtrennerNormal & x2 & AVAtrennerNormal & "TextRemark"
                        End If

                    Else
                        dy("Type") = "TextRemark"
                        ' Here the parent path is used even when it is empty, without the check
                        ' made in the svb branch.
                        dy("Structure") = "ONORM" & AVAtrennerNormal & ONORM_ParentNode(x1, "") & AVAtrennerNormal & "TextRemark"
                    End If

                    AVAdb.Rows.Add(dy)

                ElseIf x1.Name.ToString.ToLower = "grundtextnr".ToLower Then
                    ' The grundtextnr number is the base WBS for every child row; positions below
                    ' append their own ftnr and mfv attributes to it.
                    Dim xNr As String = x1.Attributes("nr").InnerText
                    ' Only the direct children grundtext, folgeposition and ungeteilteposition
                    ' make rows here; other child names are ignored by this loop.
                    For Each x2 As XmlNode In x1.ChildNodes
                        If x2.Name.ToString.ToLower = "grundtext".ToLower Then
                            KnotenAkt += 1
                            Info.Text = Info.Tag.ToString & " (" & CInt(KnotenAkt / KnotenAnz * 100).ToString & "%)" : Application.DoEvents()

                            dy = AVAdb.NewRow

                            dy("WBS") = xNr

                            dy("FullWBS") = ONORM_ParentNode(x2, dy("WBS").ToString)

                            dy("WBSzeroFalse") = dy("WBS")
                            dy("FullWBSzeroFalse") = ONORM_ParentNode(x2, dy("WBSzeroFalse").ToString)

                            dy("WBSzeroTrue") = dy("WBS")

                            ' Short text comes from the langtext child through
                            ' ONORM_LongText2ShortText and serves as both the TXT and the XML
                            ' short text.
                            dy("TextShortTXT") = ONORM_LongText2ShortText(_XML.XML_getValueString(x2, "langtext", _XML.XML_Attribut.InnerXML2Text, ""))
                            dy("TextShortXML") = dy("TextShortTXT")

                            dy("TextLongTXT") = _XML.XML_getValueString(x2, "langtext", _XML.XML_Attribut.InnerText, "")
                            ' Long text is read from the langtext child, but the image lookup is
                            ' given the grundtext node itself.
                            dy("TextLongXML") = _XML.XML_getValueString(x2, "langtext", _XML.XML_Attribut.InnerXML, "") & ONORM_GetImage(rNode, x2)

                            dy("ID") = KnotenAkt
                            dy("KEY") = "O" & Format(KnotenAkt, "000000000")


                            ' A basic text row gets UnitPrice 0 but no quantity or price values.
                            dy("Type") = "BasicItem"

                            dy("Structure") = "ONORM" & AVAtrennerNormal & dy("FullWBS").ToString

                            dy("ItemALNSerNo") = -1
                            dy("ItemGroupNo") = -1
                            dy("ItemProvis") = -1

                            dy("UnitPrice") = 0


                            ' Duplicate WBS and key collection works as for headings; a basic text
                            ' shares its WBS with no position only if ftnr and mfv of that
                            ' position are both empty.
                            If list_UniqueWBS.FindIndex(Function(x) x.ToLower = dy("FullWBS").ToString.ToLower) > -1 Then
                                If InStr(vbNewLine & UniqueWBS & vbNewLine, vbNewLine & dy("FullWBS").ToString & vbNewLine, CompareMethod.Text) = 0 Then
                                    If UniqueWBS = "" Then UniqueWBS = dy("FullWBS").ToString Else UniqueWBS = UniqueWBS & vbNewLine & dy("FullWBS").ToString
                                End If
                            End If
                            list_UniqueWBS.Add(dy("FullWBS").ToString)

                            If list_UniqueKEY.FindIndex(Function(x) x.ToLower = dy("KEY").ToString.ToLower) > -1 Then
                                If InStr(UniqueKEY, dy("KEY").ToString, CompareMethod.Text) = 0 Then
                                    If UniqueKEY = "" Then UniqueKEY = dy("KEY").ToString Else UniqueKEY = UniqueKEY & vbNewLine & dy("KEY").ToString
                                End If
                            End If
                            list_UniqueKEY.Add(dy("KEY").ToString)


                            AVAdb.Rows.Add(dy)

                        ElseIf x2.Name.ToString.ToLower = "folgeposition".ToLower Then
                            ' A follow-on position becomes an Item row; its WBS, texts, group data
                            ' and prices are filled below.
                            KnotenAkt += 1
                            Info.Text = Info.Tag.ToString & " (" & CInt(KnotenAkt / KnotenAnz * 100).ToString & "%)" : Application.DoEvents()

                            dy = AVAdb.NewRow

                            ' The WBS joins the base number, ftnr and mfv, e.g. "0102" with ftnr
                            ' "A" and no mfv gives "0102A"; missing attributes add nothing.
                            dy("WBS") = xNr & _XML.XML_getAttributString(x2, "ftnr", "") & _XML.XML_getAttributString(x2, "mfv", "")

                            dy("FullWBS") = ONORM_ParentNode(x2, dy("WBS").ToString)

                            dy("WBSzeroFalse") = dy("WBS")
                            dy("FullWBSzeroFalse") = ONORM_ParentNode(x2, dy("WBSzeroFalse").ToString)

                            dy("WBSzeroTrue") = dy("WBS")


                            dy("TextShortTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort", _XML.XML_Attribut.InnerText, "")
                            ' If the keyword (stichwort) is empty, both short-text columns fall
                            ' back to the short keyword (stichwort-kurz); otherwise both come from
                            ' stichwort.
                            If dy("TextShortTXT") = "" Then
                                dy("TextShortTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort-kurz", _XML.XML_Attribut.InnerText, "")
                                dy("TextShortXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort-kurz", _XML.XML_Attribut.InnerXML, "")
                            Else
                                dy("TextShortXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort", _XML.XML_Attribut.InnerXML, "")
                            End If


                            dy("TextLongTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\langtext", _XML.XML_Attribut.InnerText, "")
                            ' Plain text, XML and image all come from pos-eigenschaften\langtext
                            ' of the position.
                            dy("TextLongXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\langtext", _XML.XML_Attribut.InnerXML, "") & ONORM_GetImage(rNode, _XML.XML_getNode(x2, "pos-eigenschaften\langtext"))

                            dy("ID") = KnotenAkt
                            dy("KEY") = "O" & Format(KnotenAkt, "000000000")

                            dy("Type") = "Item"

                            dy("Structure") = "ONORM" & AVAtrennerNormal & dy("FullWBS").ToString

                            dy("ItemGroupNo") = -1
                            dy("ItemALNSerNo") = -1
                            dy("ItemProvis") = -1

                            '###############GROUP check
                            Dim x3 As XmlNode
                            ' The pzzv element holds the position's kind; without it the Else
                            ' branch below treats the row as having no price.
                            x3 = _XML.XML_getNode(x2, "pos-eigenschaften\pzzv")
                            If Not IsNothing(x3) Then
                                ' Only the first child of pzzv is examined; an empty pzzv leaves
                                ' the group and provisional columns at -1 but still reads prices.
                                x3 = x3.ChildNodes(0)

                                If Not IsNothing(x3) Then
                                    ' A provisional position (eventualposition) is flagged with
                                    ' ItemProvis 1 and later gets no price totals.
                                    If x3.Name.ToLower = "eventualposition".ToLower Then
                                        dy("ItemProvis") = 1
                                    Else

                                        ' Otherwise a numeric zz value becomes ItemALNSerNo, and
                                        ' only then is a numeric variantennummer stored as
                                        ' ItemGroupNo; non-numeric text leaves the -1 in place.
                                        If Not IsNothing(_XML.XML_getNode(x3, "zz")) Then
                                            Dim xGroup As String
                                            xGroup = _XML.XML_getValueString(x3, "zz", _XML.XML_Attribut.InnerText, "")
                                            If IsNumeric(xGroup) Then
                                                dy("ItemALNSerNo") = xGroup

                                                If Not IsNothing(_XML.XML_getNode(x3, "variantennummer")) Then
                                                    xGroup = _XML.XML_getValueString(x3, "variantennummer", _XML.XML_Attribut.InnerText, "")
                                                    If IsNumeric(xGroup) Then
                                                        dy("ItemGroupNo") = xGroup
                                                    End If
                                                End If


                                            End If
                                        End If
                                    End If
                                End If

                                ' The Revit quantity always starts at 0 here, so PriceRevit
                                ' computed below is always 0 at import time.
                                dy("UnitQuantityRevit") = 0
                                dy("PriceRevit") = 0
                                dy("PriceLV") = 0

                                ' Unit price and LV quantity are parsed as Double using the
                                ' decimal character from GetDecimalChar(True); missing elements
                                ' give 0.
                                dy("UnitPrice") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\preis\gesamt", 0)
                                dy("UnitQuantityLV") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\lvmenge", 0)

                                dy("UnitType") = _XML.XML_getValueString(x2, "pos-eigenschaften\einheit", _XML.XML_Attribut.InnerText, "")

                                ' Provisional positions and positions with a variant number keep
                                ' both price totals at 0, so they add nothing to totals.
                                If dy("ItemProvis") > 0 Then
                                    dy("PriceRevit") = 0
                                    dy("PriceLV") = 0

                                Else
                                    If CInt(dy("ItemGroupNo")) > -1 Then
                                        dy("PriceRevit") = 0
                                        dy("PriceLV") = 0

                                    Else
                                        ' Prices are multiplied as Decimal and rounded to two
                                        ' places away from zero, e.g. unit price 2.5 times
                                        ' quantity 1.25 is 3.125, which becomes 3.13
                                        ' (round-to-even would give 3.12).
                                        Dim xEP As Decimal = 0D
                                        xEP = CDec(dy("UnitPrice")) * CDec(dy("UnitQuantityRevit"))
                                        dy("PriceRevit") = Math.Round(xEP, 2, MidpointRounding.AwayFromZero)

                                        xEP = CDec(dy("UnitPrice")) * CDec(dy("UnitQuantityLV"))
                                        dy("PriceLV") = Math.Round(xEP, 2, MidpointRounding.AwayFromZero)

                                    End If

                                End If

                            Else
                                ' Without pzzv the row keeps its quantity and unit, but the unit
                                ' price read here is reset to 0 further down, and both price
                                ' totals stay 0.
                                dy("UnitQuantityRevit") = 0
                                dy("PriceRevit") = 0
                                dy("PriceLV") = 0

                                dy("UnitPrice") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\preis\gesamt", 0)
                                dy("UnitQuantityLV") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\lvmenge", 0)

                                dy("UnitType") = _XML.XML_getValueString(x2, "pos-eigenschaften\einheit", _XML.XML_Attribut.InnerText, "")
                                ' A position without a unit is marked EmptyItem instead of Item.
                                If dy("UnitType").trim = "" Then dy("Type") = "EmptyItem"

                                dy("ItemALNSerNo") = -1
                                dy("ItemGroupNo") = -1
                                dy("ItemProvis") = -1

                                dy("UnitPrice") = 0

                            End If

                            ' Duplicate collection for follow-on positions, the same as for
                            ' headings and basic texts.
                            If list_UniqueWBS.FindIndex(Function(x) x.ToLower = dy("FullWBS").ToString.ToLower) > -1 Then
                                If InStr(vbNewLine & UniqueWBS & vbNewLine, vbNewLine & dy("FullWBS").ToString & vbNewLine, CompareMethod.Text) = 0 Then
                                    If UniqueWBS = "" Then UniqueWBS = dy("FullWBS").ToString Else UniqueWBS = UniqueWBS & vbNewLine & dy("FullWBS").ToString
                                End If
                            End If
                            list_UniqueWBS.Add(dy("FullWBS").ToString)

                            If list_UniqueKEY.FindIndex(Function(x) x.ToLower = dy("KEY").ToString.ToLower) > -1 Then
                                If InStr(UniqueKEY, dy("KEY").ToString, CompareMethod.Text) = 0 Then
                                    If UniqueKEY = "" Then UniqueKEY = dy("KEY").ToString Else UniqueKEY = UniqueKEY & vbNewLine & dy("KEY").ToString
                                End If
                            End If
                            list_UniqueKEY.Add(dy("KEY").ToString)


                            AVAdb.Rows.Add(dy)

                        ElseIf x2.Name.ToString.ToLower = "ungeteilteposition".ToLower Then
                            ' An undivided position is handled like a follow-on position, with two
                            ' differences: how a missing ftnr is filled and how a missing pzzv is
                            ' treated.
                            KnotenAkt += 1
                            Info.Text = Info.Tag.ToString & " (" & CInt(KnotenAkt / KnotenAnz * 100).ToString & "%)" : Application.DoEvents()

                            dy = AVAdb.NewRow

                            ' Without ftnr the WBS gets AVAfillNull appended to the base number,
                            ' and mfv is not used; with ftnr it is built like a follow-on
                            ' position's WBS.
                            If _XML.XML_getAttributString(x2, "ftnr", "") = "" Then
                                dy("WBS") = xNr & AVAfillNull
                            Else
                                dy("WBS") = xNr & _XML.XML_getAttributString(x2, "ftnr", "") & _XML.XML_getAttributString(x2, "mfv", "")
                            End If

                            dy("FullWBS") = ONORM_ParentNode(x2, dy("WBS").ToString)

                            dy("WBSzeroFalse") = dy("WBS")
                            dy("FullWBSzeroFalse") = ONORM_ParentNode(x2, dy("WBSzeroFalse").ToString)

                            dy("WBSzeroTrue") = dy("WBS")


                            ' Short and long texts follow the same stichwort/stichwort-kurz
                            ' fallback and langtext lookup as follow-on positions.
                            dy("TextShortTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort", _XML.XML_Attribut.InnerText, "")
                            If dy("TextShortTXT") = "" Then
                                dy("TextShortTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort-kurz", _XML.XML_Attribut.InnerText, "")
                                dy("TextShortXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort-kurz", _XML.XML_Attribut.InnerXML, "")
                            Else
                                dy("TextShortXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\stichwort", _XML.XML_Attribut.InnerXML, "")
                            End If

                            dy("TextLongTXT") = _XML.XML_getValueString(x2, "pos-eigenschaften\langtext", _XML.XML_Attribut.InnerText, "")
                            dy("TextLongXML") = _XML.XML_getValueString(x2, "pos-eigenschaften\langtext", _XML.XML_Attribut.InnerXML, "") & ONORM_GetImage(rNode, _XML.XML_getNode(x2, "pos-eigenschaften\langtext"))

                            dy("ID") = KnotenAkt
                            dy("KEY") = "O" & Format(KnotenAkt, "000000000")

                            dy("Type") = "Item"

                            dy("Structure") = "ONORM" & AVAtrennerNormal & dy("FullWBS").ToString

                            dy("ItemGroupNo") = -1
                            dy("ItemALNSerNo") = -1
                            dy("ItemProvis") = -1

                            '###############GROUP check
                            Dim x3 As XmlNode
                            ' Group check, prices and rounding below match the follow-on position
                            ' branch.
                            x3 = _XML.XML_getNode(x2, "pos-eigenschaften\pzzv")

                            If Not IsNothing(x3) Then
                                x3 = x3.ChildNodes(0)

                                If Not IsNothing(x3) Then
                                    If x3.Name.ToLower = "eventualposition".ToLower Then
                                        dy("ItemProvis") = 1
                                    Else

                                        If Not IsNothing(_XML.XML_getNode(x3, "zz")) Then
                                            Dim xGroup As String
                                            xGroup = _XML.XML_getValueString(x3, "zz", _XML.XML_Attribut.InnerText, "")
                                            If IsNumeric(xGroup) Then
                                                dy("ItemALNSerNo") = xGroup

                                                If Not IsNothing(_XML.XML_getNode(x3, "variantennummer")) Then
                                                    xGroup = _XML.XML_getValueString(x3, "variantennummer", _XML.XML_Attribut.InnerText, "")
                                                    If IsNumeric(xGroup) Then
                                                        dy("ItemGroupNo") = xGroup
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                dy("UnitQuantityRevit") = 0
                                dy("PriceRevit") = 0
                                dy("PriceLV") = 0

                                dy("UnitPrice") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\preis\gesamt", 0)
                                dy("UnitQuantityLV") = _XML.XML_getValueDouble(Modul_Allgemein.GetDecimalChar(True), x2, "pos-eigenschaften\lvmenge", 0)

                                dy("UnitType") = _XML.XML_getValueString(x2, "pos-eigenschaften\einheit", _XML.XML_Attribut.InnerText, "")

                                ' Provisional or grouped positions get zero totals; all others get
                                ' the rounded price times quantity for the LV side.
                                If dy("ItemProvis") > 0 Then
                                    dy("PriceRevit") = 0
                                    dy("PriceLV") = 0

                                Else
                                    If CInt(dy("ItemGroupNo")) > -1 Then
                                        dy("PriceRevit") = 0
                                        dy("PriceLV") = 0

                                    Else
                                        Dim xEP As Decimal = 0D
                                        xEP = CDec(dy("UnitPrice")) * CDec(dy("UnitQuantityRevit"))
                                        dy("PriceRevit") = Math.Round(xEP, 2, MidpointRounding.AwayFromZero)

                                        xEP = CDec(dy("UnitPrice")) * CDec(dy("UnitQuantityLV"))
                                        dy("PriceLV") = Math.Round(xEP, 2, MidpointRounding.AwayFromZero)

                                    End If

                                End If

                            Else
                                ' Without pzzv an undivided position is always EmptyItem, whatever
                                ' its unit. Quantity, unit and price totals are not written here.
                                dy("Type") = "EmptyItem"
                                dy("ItemALNSerNo") = -1
                                dy("ItemGroupNo") = -1
                                dy("ItemProvis") = -1

                                dy("UnitPrice") = 0

                            End If

                            ' Duplicate collection for undivided positions, the same as above.
                            If list_UniqueWBS.FindIndex(Function(x) x.ToLower = dy("FullWBS").ToString.ToLower) > -1 Then
                                If InStr(vbNewLine & UniqueWBS & vbNewLine, vbNewLine & dy("FullWBS").ToString & vbNewLine, CompareMethod.Text) = 0 Then
                                    If UniqueWBS = "" Then UniqueWBS = dy("FullWBS").ToString Else UniqueWBS = UniqueWBS & vbNewLine & dy("FullWBS").ToString
                                End If
                            End If
                            list_UniqueWBS.Add(dy("FullWBS").ToString)

                            If list_UniqueKEY.FindIndex(Function(x) x.ToLower = dy("KEY").ToString.ToLower) > -1 Then
                                If InStr(UniqueKEY, dy("KEY").ToString, CompareMethod.Text) = 0 Then
                                    If UniqueKEY = "" Then UniqueKEY = dy("KEY").ToString Else UniqueKEY = UniqueKEY & vbNewLine & dy("KEY").ToString
                                End If
                            End If
                            list_UniqueKEY.Add(dy("KEY").ToString)

                            AVAdb.Rows.Add(dy)

                        End If


                    Next

                End If

                ' Recursion runs for every child with children, including grundtextnr. Its child
                ' rows were already made by the inner loop, and their names match none of the
                ' branches above, so visiting them again makes no second row.
                If x1.HasChildNodes Then ONORMimp(rNode, x1)

            Next


            ' Reached only when the loop at this level finished; a False from a nested call is not
            ' examined here.
            Return True

        Catch ex As Exception
            ' Prints how many nodes were visited when the exception happened, so the failing node
            ' can be located; the row being built at that moment is not added.
            Debug.Print(ImportFehlerNr.ToString)

            Return False
        End Try
    End Function

End Class
