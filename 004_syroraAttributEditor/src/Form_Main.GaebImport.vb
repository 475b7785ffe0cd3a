' Walks a GAEB bill-of-quantities XML tree and turns each recognised element into one row of the
' AVAdb DataTable. Each row gets short and long texts, ordinal-number variants, item flags,
' quantities and prices. GAEBimp visits the children of the node it is given and builds rows for
' Remark, PerfDescr, BoQCtgy, Item and MarkupItem elements. It then recurses into every child that
' has children, so rows appear in document pre-order. GAEBnachlauf looks only at a single node's
' direct children and appends a "TextEND" row for each AddText element; both methods share the
' KnotenAkt counter, which numbers the rows and drives the percentage shown in the Info label
' against KnotenAnz. Long texts are obtained by deleting OutlineText nodes from the loaded
' document, so the XML is altered as it is read.
Imports syroraXLSX
Imports System.Data
Imports System.Security.Cryptography
Imports System.Xml
Imports EvteRio.Windows.iGridLib

Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Separator placed between the segments of every Structure string, for example between "GAEB",
    ''' the parent path and the row type.
    ''' </summary>
    Private AVAtrennerNormal As String
    ''' <summary>
    ''' Separator that joins an item's RNoPart to its RNoIndex attribute in all three WBS variants;
    ''' it is used only when RNoIndex is non-empty.
    ''' </summary>
    Private AVAtrennerIndex As String

    ''' <summary>
    ''' Target table for both import passes. It must already contain every column written below
    ''' (ordinal-number, text, price and item columns), because assigning an unknown column name
    ''' throws and ends the pass with False.
    ''' </summary>
    Private AVAdb As DataTable

    ''' <summary>
    ''' Counts every child node GAEBimp enters, across all recursion levels, and is never reset
    ''' here. When an exception is caught its current value is printed, showing how far the walk
    ''' got.
    ''' </summary>
    Private ImportFehlerNr As Long

#Region "GAEB"

    ''' <summary>
    ''' Returns True when the loop over nNode's children completes and False when an exception
    ''' escapes it; rows added before the failure stay in AVAdb. The result of each nested call is
    ''' ignored, so a failure deep in the tree stops only the remaining children of that nested
    ''' node, while the caller keeps going and can still return True.
    ''' </summary>
    Private Function GAEBimp(ByVal nNode As XmlNode) As Boolean

        ' Knotenname :        ImportFehlerNr
        ' Knoten ID = Attribut: ID

        Try
            ' One row variable is reused: each branch assigns a fresh NewRow before filling it,
            ' and the row only becomes part of AVAdb at Rows.Add.
            Dim AVArow As DataRow

            Dim GesZ As String = ""
            Dim GesK As String = ""
            Dim GesVKM As String = ""
            Dim GesPreisManu As String = ""
            Dim Waehrung As String = ""
            Dim GesNT As String = ""
            ' Last percentage written to Info by the Remark branch; being local, it starts again
            ' at 0 in every recursive call.
            Dim Prozentzahl As Integer = 0
            ' RNoIndex of the current Item or MarkupItem; an empty string means the item has no
            ' index suffix.
            Dim strIndexRnoPart As String = ""

            ' Element names are compared in lower case, so "item", "ITEM" and "Item" reach the
            ' same branch. Other nodes, such as Description or CompleteText wrappers, produce no
            ' row but are still descended into below when they have children.
            For Each xSubNode As Xml.XmlNode In nNode.ChildNodes

                ' Incremented for every child visited, whether or not it yields a row.
                ImportFehlerNr = ImportFehlerNr + 1
                ' Remark rows carry texts only; they get no ordinal number, quantities or prices.
                If xSubNode.Name.ToString.ToLower = "Remark".ToLower Then '             Kommentartext

                    '    ###Kopf der Tabelle#############################################################

                    '   zwingend  <Description>
                    '        <CompleteText>
                    '            <OutlineText>
                    '                <OutlTxt>
                    '                    <TextOutlTxt>Kurzbezeichnung</TextOutlTxt>
                    '                </OutlTxt>
                    '            </OutlineText>
                    '            <DetailTxt>
                    '                <Text>
                    '                    <p style="Bezuege"><span style="Bezeichnung">zu Kapitel: Angebotstext</span><br/></p>
                    '                    <p style="Bezuege"><span style="Bezeichnung">siehe Excel Tabelle: AC7 </span><br/></p>
                    '                    <p style="Bezuege"><span style="Bezeichnung">Fundort: X:/ABLAGE/img/Fotos aus Bildersammlung</span></p>
                    '                    <p style="Bezuege"><span style="Bezeichnung">Stromlaufplan aus Bildersammlung</span><br/></p>
                    '                    <p style="Text"><br/></p>
                    '                </Text>
                    '            </DetailTxt>
                    '        </CompleteText>
                    '    </Description>

                    '###############################################################################
                    KnotenAkt = KnotenAkt + 1
                    ' The label is rewritten only when the rounded percentage changes. For
                    ' example, KnotenAkt 37 of KnotenAnz 200 gives 18.5, which CInt rounds to
                    ' even, giving 18. Repainting uses Refresh rather than DoEvents, so no other
                    ' queued window messages run here.
                    If Not (Prozentzahl = CInt((KnotenAkt / KnotenAnz) * 100)) Then
                        Prozentzahl = CInt((KnotenAkt / KnotenAnz) * 100)
                        Info.Text = Info.Tag.ToString() & " (" & Prozentzahl & "%)"
                        Info.Refresh()

                    End If
                    '###############################################################################

                    AVArow = AVAdb.NewRow


                    ' Text rows get empty strings in all six ordinal-number columns instead of
                    ' being left as DBNull.
                    AVArow("WBS") = ""
                    AVArow("FullWBS") = ""
                    AVArow("WBSzeroFalse") = ""
                    AVArow("FullWBSzeroFalse") = ""
                    AVArow("WBSzeroTrue") = ""
                    AVArow("FullWBSzeroTrue") = ""

                    ' The short text is read before OutlineText is deleted below; reversing these
                    ' steps would leave both short-text columns empty for this layout.
                    AVArow("TextShortTXT") = XML_getValueString(xSubNode, "Description\CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")                 'KBez. 
                    AVArow("TextShortXML") = XML_getValueString(xSubNode, "Description\CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")                 'KBez. 

                    '   Standard=Neu    <Description>
                    Dim xxSubNode As XmlNode = XML_getNode(xSubNode, "Description\CompleteText")
                    ' Removing OutlineText from CompleteText leaves CompleteText's InnerText and
                    ' InnerXml holding only the detail text, so the short text is not repeated
                    ' inside the long text. The removal changes the loaded document itself, so the
                    ' recursion further down and any later reader no longer see that OutlineText.
                    If Not IsNothing(xxSubNode) Then
                        '   Standard=Neu    <OutlineText>
                        Dim xxxSubNode As XmlNode = XML_getNode(xxSubNode, "OutlineText")
                        If Not IsNothing(xxxSubNode) Then
                            '   Standard=Neu        <OutlTxt> xor
                            xxSubNode.RemoveChild(xxxSubNode)
                        End If
                        '   Standard=Neu    <DetailTxt><Text>
                        AVArow("TextLongTXT") = xxSubNode.InnerText
                        AVArow("TextLongXML") = xxSubNode.InnerXml
                    Else
                        AVArow("TextLongTXT") = ""
                        AVArow("TextLongXML") = ""
                    End If

                    ' Fallback for the layout without a CompleteText wrapper: when the first
                    ' lookups gave empty strings, short and long texts are read from OutlineText
                    ' and DetailTxt directly under Description.
                    If IsNothing(AVArow("TextShortTXT")) OrElse AVArow("TextShortTXT") = "" Then
                        '   Standard=Neu        <OutlineText>
                        AVArow("TextShortTXT") = XML_getValueString(xSubNode, "Description\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")                 'Kurzbez. 
                    End If
                    If IsNothing(AVArow("TextShortXML")) OrElse AVArow("TextShortXML") = "" Then
                        '   Standard=Neu        <OutlineText>
                        AVArow("TextShortXML") = XML_getValueString(xSubNode, "Description\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")               'Kurzbez. 
                    End If
                    If IsNothing(AVArow("TextLongTXT")) OrElse AVArow("TextLongTXT") = "" Then
                        '   Standard=Neu    <DetailTxt><Text>
                        AVArow("TextLongTXT") = XML_getValueString(xSubNode, "Description\DetailTxt\Text", XML_Attribut.InnerText, "")                                     'Langbez. 
                    End If
                    If IsNothing(AVArow("TextLongXML")) OrElse AVArow("TextLongXML") = "" Then
                        '   Standard=Neu    <DetailTxt><Text>
                        AVArow("TextLongXML") = XML_getValueString(xSubNode, "Description\DetailTxt\Text", XML_Attribut.InnerXML, "")                                   'Langbez. 
                    End If
                    ' Ensures none of the four text columns is left as Nothing before the row is
                    ' stored.
                    If IsNothing(AVArow("TextShortTXT")) Then
                        AVArow("TextShortTXT") = ""
                    End If
                    If IsNothing(AVArow("TextShortXML")) Then
                        AVArow("TextShortXML") = ""
                    End If
                    If IsNothing(AVArow("TextLongTXT")) Then
                        AVArow("TextLongTXT") = ""
                    End If
                    If IsNothing(AVArow("TextLongXML")) Then
                        AVArow("TextLongXML") = ""
                    End If

                    ' The row ID is the running KnotenAkt value after its increment, so IDs grow
                    ' in the order rows are created across all recursion levels and both passes.
                    AVArow("ID") = KnotenAkt
                    ' The element's ID attribute becomes KEY. If the attribute is absent,
                    ' Attributes("ID") yields Nothing, the InnerText access throws, and this call
                    ' returns False.
                    AVArow("KEY") = xSubNode.Attributes("ID").InnerText

                    AVArow("Type") = "TextRemark"
                    ' Text rows are positioned by their ancestors. Structure is "GAEB", then the
                    ' path GAEB_ParentNode builds from the parent chain in Original form, then the
                    ' row type, all joined by AVAtrennerNormal.
                    AVArow("Structure") = "GAEB" & AVAtrennerNormal & GAEB_ParentNode(xSubNode, NodeAnz.Original, "") & AVAtrennerNormal & "TextRemark"

                    AVAdb.Rows.Add(AVArow)
                ElseIf xSubNode.Name.ToString.ToLower = "PerfDescr".ToLower Then

                    '    <Description>
                    '        <LblNo/>
                    '        <LblOutlTxt/>
                    '        <LblTx>Titel Titel Titel AGB AGB AGBTitel Titel Titel</LblTx>
                    '        <Qty/>
                    '        <QU/>
                    '        <UP/>
                    '        <CompleteText>
                    '            <OutlineText>
                    '                <OutlTxt>
                    '                    <TextOutlTxt>Positionskurztext AGB - Haftungsausschluss siehe ...</TextOutlTxt>
                    '                </OutlTxt>
                    '            </OutlineText>
                    '            <DetailTxt>
                    '                <Text>Positionslangtext AGB - Haftungsausschluss siehe ...</Text>
                    '            </DetailTxt>
                    '        </CompleteText>
                    '    </Description>

                    '###############################################################################
                    KnotenAkt = KnotenAkt + 1
                    ' Unlike the Remark branch, the label is rewritten on every row. DoEvents lets
                    ' the form process pending messages, including user input, while the import
                    ' runs.
                    Info.Text = Info.Tag.ToString() & " (" & CInt((KnotenAkt / KnotenAnz) * 100) & "%)"
                    Application.DoEvents()
                    '###############################################################################

                    AVArow = AVAdb.NewRow

                    AVArow("WBS") = ""
                    AVArow("FullWBS") = ""
                    AVArow("WBSzeroFalse") = ""
                    AVArow("FullWBSzeroFalse") = ""
                    AVArow("WBSzeroTrue") = ""
                    AVArow("FullWBSzeroTrue") = ""


                    ' The PerfDescr header row takes its label from PerfLbl. It stores PerfNo as
                    ' text in ItemGroupNo, the same column that Title and Item rows fill with a
                    ' number.
                    AVArow("TextShortTXT") = XML_getValueString(xSubNode, "PerfLbl", XML_Attribut.InnerText, "")       'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)
                    AVArow("TextShortXML") = XML_getValueString(xSubNode, "PerfLbl", XML_Attribut.InnerXML, "")       'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)
                    AVArow("ItemGroupNo") = XML_getValueString(xSubNode, "PerfNo", XML_Attribut.InnerText, "")

                    AVArow("ID") = KnotenAkt
                    AVArow("KEY") = xSubNode.Attributes("ID").InnerText

                    ' This header row is added before the rows for its Description children, which
                    ' the loop below creates.
                    AVArow("Type") = "TextPerf"
                    AVArow("Structure") = "GAEB" & AVAtrennerNormal & GAEB_ParentNode(xSubNode, NodeAnz.Original, "") & AVAtrennerNormal & "TextPerf"

                    AVAdb.Rows.Add(AVArow)
                    'Durchbrechung<========================================================

                    ' Standard.neu
                    Dim xTextPerf As Integer = 0
                    ' Each Description child of this PerfDescr becomes its own row; xTextPerf
                    ' counts them from 1 within this element only.
                    For Each xxSubNode As Xml.XmlNode In xSubNode.ChildNodes

                        If xxSubNode.Name.ToString.ToLower = "Description".ToLower Then

                            '###############################################################################
                            KnotenAkt = KnotenAkt + 1
                            Info.Text = Info.Tag.ToString() & " (" & CInt((KnotenAkt / KnotenAnz) * 100) & "%)"
                            Application.DoEvents()
                            '###############################################################################

                            xTextPerf = xTextPerf + 1

                            ' Each Description uses its own KnotenAkt step, so it gets its own ID
                            ' and its own progress increment.
                            AVArow = AVAdb.NewRow

                            AVArow("WBS") = ""
                            AVArow("FullWBS") = ""
                            AVArow("WBSzeroFalse") = ""
                            AVArow("FullWBSzeroFalse") = ""
                            AVArow("WBSzeroTrue") = ""
                            AVArow("FullWBSzeroTrue") = ""

                            ' Paths here are relative to the Description node, one level shorter
                            ' than in the Remark branch. Again, the short text is read before
                            ' OutlineText is removed.
                            AVArow("TextShortTXT") = XML_getValueString(xxSubNode, "CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")                 'KBez. 
                            AVArow("TextShortXML") = XML_getValueString(xxSubNode, "CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")                 'KBez. 

                            '   Standard=Neu    <Description>
                            Dim xxxSubNode As XmlNode = XML_getNode(xxSubNode, "CompleteText")
                            ' Same removal as for Remark: deleting OutlineText from CompleteText
                            ' leaves only the detail text in the long-text columns and alters the
                            ' document.
                            If Not IsNothing(xxxSubNode) Then
                                '   Standard=Neu    <OutlineText>
                                Dim xxxxSubNode As XmlNode = XML_getNode(xxxSubNode, "OutlineText")
                                If Not IsNothing(xxxxSubNode) Then
                                    '   Standard=Neu        <OutlTxt> xor
                                    xxxSubNode.RemoveChild(xxxxSubNode)
                                End If
                                '   Standard=Neu    <DetailTxt><Text>
                                AVArow("TextLongTXT") = xxxSubNode.InnerText
                                AVArow("TextLongXML") = xxxSubNode.InnerXml
                            Else
                                AVArow("TextLongTXT") = ""
                                AVArow("TextLongXML") = ""
                            End If

                            ' Only the short text has a fallback here; when CompleteText is
                            ' missing, the long-text columns stay empty.
                            If IsNothing(AVArow("TextShortTXT")) OrElse AVArow("TextShortTXT") = "" Then
                                '   Standard=Neu        <OutlineText>
                                AVArow("TextShortTXT") = XML_getValueString(xxSubNode, "OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")                 'Kurzbez. 
                            End If
                            If IsNothing(AVArow("TextShortXML")) OrElse AVArow("TextShortXML") = "" Then
                                '   Standard=Neu        <OutlineText>
                                AVArow("TextShortXML") = XML_getValueString(xxSubNode, "OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")               'Kurzbez. 
                            End If

                            If IsNothing(AVArow("TextShortTXT")) Then
                                AVArow("TextShortTXT") = ""
                            End If
                            If IsNothing(AVArow("TextShortXML")) Then
                                AVArow("TextShortXML") = ""
                            End If
                            If IsNothing(AVArow("TextLongTXT")) Then
                                AVArow("TextLongTXT") = ""
                            End If
                            If IsNothing(AVArow("TextLongXML")) Then
                                AVArow("TextLongXML") = ""
                            End If

                            ' KEY is left empty because no ID attribute is read from the
                            ' Description element; these rows are tied to their PerfDescr through
                            ' Structure instead.
                            AVArow("ID") = KnotenAkt
                            AVArow("KEY") = ""

                            ' Example: the second Description of a PerfDescr gets Type
                            ' "TextPerf.2" and a Structure ending in "TextPerf2"; the dot appears
                            ' only in Type.
                            AVArow("Type") = "TextPerf." & xTextPerf
                            AVArow("Structure") = "GAEB" & AVAtrennerNormal & GAEB_ParentNode(xSubNode, NodeAnz.Original, "") & AVAtrennerNormal & "TextPerf" & xTextPerf

                            AVAdb.Rows.Add(AVArow)

                        End If

                    Next

                ElseIf xSubNode.Name.ToString.ToLower = "BoQCtgy".ToLower Then

                    '###############################################################################
                    KnotenAkt = KnotenAkt + 1
                    Info.Text = Info.Tag.ToString() & " (" & CInt((KnotenAkt / KnotenAnz) * 100) & "%)"
                    Application.DoEvents()
                    '###############################################################################

                    AVArow = AVAdb.NewRow

                    ' WBS holds the category's own RNoPart as written, and FullWBS prefixes it
                    ' with the ancestors' parts. The zeroFalse and zeroTrue pairs repeat this with
                    ' GAEB_TrimLeft and GAEB_FillLeft, each passing the matching NodeAnz mode so
                    ' that ancestor parts are formatted the same way as the own part.
                    AVArow("WBS") = xSubNode.Attributes("RNoPart").InnerText
                    AVArow("FullWBS") = GAEB_ParentNode(xSubNode, NodeAnz.Original, AVArow("WBS").ToString)
                    AVArow("WBSzeroFalse") = GAEB_TrimLeft(xSubNode.Attributes("RNoPart").InnerText)
                    AVArow("FullWBSzeroFalse") = GAEB_ParentNode(xSubNode, NodeAnz.TrimLeft, AVArow("WBSzeroFalse").ToString)
                    AVArow("WBSzeroTrue") = GAEB_FillLeft(xSubNode)
                    AVArow("FullWBSzeroTrue") = GAEB_ParentNode(xSubNode, NodeAnz.FillLeft, AVArow("WBSzeroTrue").ToString)

                    ' The category label comes from LblTx, as plain text and as markup.
                    AVArow("TextShortTXT") = XML_getValueString(xSubNode, "LblTx", XML_Attribut.InnerText, "")             'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)
                    AVArow("TextShortXML") = XML_getValueString(xSubNode, "LblTx", XML_Attribut.InnerXML, "")             'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)

                    ' Categories carry no price of their own, so both price columns start at 0.
                    AVArow("PriceRevit") = 0
                    AVArow("PriceLV") = 0
                    AVArow("ID") = KnotenAkt
                    AVArow("KEY") = xSubNode.Attributes("ID").InnerText

                    AVArow("Type") = "Title"
                    ' Category and item rows use their full ordinal number as their position in
                    ' Structure, unlike text rows, which use the parent path plus their type.
                    AVArow("Structure") = "GAEB" & AVAtrennerNormal & AVArow("FullWBS").ToString

                    ' Serial number encoding: -1 when ALNBSerNo is missing or not numeric, -1000
                    ' when outside 0 to 99, otherwise the number itself. For example, "" gives -1,
                    ' "07" gives 7 and "150" gives -1000.
                    AVArow("ItemALNSerNo") = -1
                    Dim sStringSerNo As String = XML_getValueString(xSubNode, "ALNBSerNo", XML_Attribut.InnerText, "").Trim
                    If IsNumeric(sStringSerNo) Then
                        If CInt(sStringSerNo) < 0 OrElse CInt(sStringSerNo) > 99 Then
                            AVArow("ItemALNSerNo") = -1000
                        ElseIf CInt(sStringSerNo) = 0 Then
                            AVArow("ItemALNSerNo") = 0
                        Else
                            AVArow("ItemALNSerNo") = CInt(sStringSerNo)
                        End If
                    End If

                    ' ALNBGroupNo uses the same encoding with the range 0 to 999; for example,
                    ' "1000" gives -1000 and "12" gives 12.
                    AVArow("ItemGroupNo") = -1
                    Dim sStringGroupNo As String = XML_getValueString(xSubNode, "ALNBGroupNo", XML_Attribut.InnerText, "").Trim
                    If IsNumeric(sStringGroupNo) Then
                        If CInt(sStringGroupNo) < 0 OrElse CInt(sStringGroupNo) > 999 Then
                            AVArow("ItemGroupNo") = -1000
                        ElseIf CInt(sStringGroupNo) = 0 Then
                            AVArow("ItemGroupNo") = 0
                        Else
                            AVArow("ItemGroupNo") = CInt(sStringGroupNo)
                        End If
                    End If
                    AVAdb.Rows.Add(AVArow)
                ElseIf xSubNode.Name.ToString.ToLower = "Item".ToLower OrElse xSubNode.Name.ToString.ToLower = "MarkupItem".ToLower Then

                    '###############################################################################
                    KnotenAkt = KnotenAkt + 1
                    Info.Text = Info.Tag.ToString() & " (" & CInt((KnotenAkt / KnotenAnz) * 100) & "%)"
                    Application.DoEvents()
                    '###############################################################################
                    AVArow = AVAdb.NewRow

                    ' When RNoIndex is present, it is appended with AVAtrennerIndex to the own
                    ' part of each variant before GAEB_ParentNode adds the ancestors. For example,
                    ' RNoPart "0010" with RNoIndex "A" gives WBS "0010", then AVAtrennerIndex,
                    ' then "A".
                    strIndexRnoPart = XML_getAttributString(xSubNode, "RNoIndex", "")
                    If strIndexRnoPart = "" Then
                        AVArow("WBS") = xSubNode.Attributes("RNoPart").InnerText
                        AVArow("FullWBS") = GAEB_ParentNode(xSubNode, NodeAnz.Original, AVArow("WBS").ToString)
                        AVArow("WBSzeroFalse") = GAEB_TrimLeft(xSubNode.Attributes("RNoPart").InnerText)
                        AVArow("FullWBSzeroFalse") = GAEB_ParentNode(xSubNode, NodeAnz.TrimLeft, AVArow("WBSzeroFalse").ToString)
                        AVArow("WBSzeroTrue") = GAEB_FillLeft(xSubNode)
                        AVArow("FullWBSzeroTrue") = GAEB_ParentNode(xSubNode, NodeAnz.FillLeft, AVArow("WBSzeroTrue").ToString)
                    Else
                        AVArow("WBS") = xSubNode.Attributes("RNoPart").InnerText & AVAtrennerIndex & strIndexRnoPart
                        AVArow("FullWBS") = GAEB_ParentNode(xSubNode, NodeAnz.Original, AVArow("WBS").ToString)
                        AVArow("WBSzeroFalse") = GAEB_TrimLeft(xSubNode.Attributes("RNoPart").InnerText) & AVAtrennerIndex & strIndexRnoPart
                        AVArow("FullWBSzeroFalse") = GAEB_ParentNode(xSubNode, NodeAnz.TrimLeft, AVArow("WBSzeroFalse").ToString)
                        AVArow("WBSzeroTrue") = GAEB_FillLeft(xSubNode) & AVAtrennerIndex & strIndexRnoPart
                        AVArow("FullWBSzeroTrue") = GAEB_ParentNode(xSubNode, NodeAnz.FillLeft, GAEB_FillLeft(xSubNode) & AVAtrennerIndex & strIndexRnoPart)
                    End If

                    AVArow("TextShortTXT") = XML_getValueString(xSubNode, "Description\CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")     'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)
                    AVArow("TextShortXML") = XML_getValueString(xSubNode, "Description\CompleteText\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")     'Bezeichnung (Code & Text, z.B. Kapitel oder Position etc.)

                    ' Only MarkupItem rows get SubType, read from MarkupType; for Item rows the
                    ' column is not touched here.
                    If xSubNode.Name.ToString.ToLower = "MarkupItem".ToLower Then
                        AVArow("SubType") = XML_getValueString(xSubNode, "MarkupType", XML_Attribut.InnerText, "")
                    End If

                    ' Same long-text extraction as for Remark: after the short text has been read,
                    ' OutlineText is removed from CompleteText in the document, and the remaining
                    ' CompleteText content becomes the long text.
                    Dim xxSubNode As Xml.XmlNode = XML_getNode(xSubNode, "Description\CompleteText")
                    If Not IsNothing(xxSubNode) Then
                        Dim xxxSubNode As XmlNode = XML_getNode(xxSubNode, "OutlineText")
                        If Not IsNothing(xxxSubNode) Then
                            xxSubNode.RemoveChild(xxxSubNode)
                        End If
                        AVArow("TextLongTXT") = xxSubNode.InnerText     'Langtext
                        AVArow("TextLongXML") = xxSubNode.InnerXml     'Langtext
                    Else
                        AVArow("TextLongTXT") = ""
                        AVArow("TextLongXML") = ""
                    End If

                    ' Falls back to OutlineText and DetailTxt directly under Description when the
                    ' CompleteText lookups produced empty strings.
                    If IsNothing(AVArow("TextShortTXT")) OrElse AVArow("TextShortTXT") = "" Then
                        AVArow("TextShortTXT") = XML_getValueString(xSubNode, "Description\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerText, "")          'Kurzbez. 
                    End If
                    If IsNothing(AVArow("TextShortXML")) OrElse AVArow("TextShortXML") = "" Then
                        AVArow("TextShortXML") = XML_getValueString(xSubNode, "Description\OutlineText\OutlTxt\TextOutlTxt", XML_Attribut.InnerXML, "")          'Kurzbez. 
                    End If
                    If IsNothing(AVArow("TextLongTXT")) OrElse AVArow("TextLongTXT") = "" Then
                        AVArow("TextLongTXT") = XML_getValueString(xSubNode, "Description\DetailTxt\Text", XML_Attribut.InnerText, "")                          'Langbez. 
                    End If
                    If IsNothing(AVArow("TextLongXML")) OrElse AVArow("TextLongXML") = "" Then
                        AVArow("TextLongXML") = XML_getValueString(xSubNode, "Description\DetailTxt\Text", XML_Attribut.InnerXML, "")                        'Langbez.
                    End If
                    If IsNothing(AVArow("TextShortTXT")) Then
                        AVArow("TextShortTXT") = ""
                    End If
                    If IsNothing(AVArow("TextShortXML")) Then
                        AVArow("TextShortXML") = ""
                    End If
                    If IsNothing(AVArow("TextLongTXT")) Then
                        AVArow("TextLongTXT") = ""
                    End If
                    If IsNothing(AVArow("TextLongXML")) Then
                        AVArow("TextLongXML") = ""
                    End If

                    ' Maps Provis to ItemProvis: "WithoutTotal" gives 1, "WithTotal" gives 0, and
                    ' anything else, including a missing element, gives -1. The comparison ignores
                    ' case and surrounding spaces.
                    Select Case XML_getValueString(xSubNode, "Provis", XML_Attribut.InnerText, "").Trim.ToLower
                        Case "WithoutTotal".ToLower                                                             'ohne Angebots und Auftragssumme "1"
                            AVArow("ItemProvis") = 1
                        Case "WithTotal".ToLower                                                                'mit Angebots und Auftragssumme "0"
                            AVArow("ItemProvis") = 0
                        Case Else
                            AVArow("ItemProvis") = -1
                    End Select

                    ' Same encoding as for categories but read from ALNSerNo: -1 when missing or
                    ' non-numeric, -1000 outside 0 to 99, otherwise the number.
                    AVArow("ItemALNSerNo") = -1
                    Dim sStringSerNo As String = XML_getValueString(xSubNode, "ALNSerNo", XML_Attribut.InnerText, "").Trim
                    If IsNumeric(sStringSerNo) Then
                        If CInt(sStringSerNo) < 0 OrElse CInt(sStringSerNo) > 99 Then
                            AVArow("ItemALNSerNo") = -1000
                        ElseIf CInt(sStringSerNo) = 0 Then
                            AVArow("ItemALNSerNo") = 0
                        Else
                            AVArow("ItemALNSerNo") = CInt(sStringSerNo)
                        End If
                    End If

                    ' ALNGroupNo is encoded like the serial number, with the range 0 to 999.
                    AVArow("ItemGroupNo") = -1
                    Dim sStringGroupNo As String = XML_getValueString(xSubNode, "ALNGroupNo", XML_Attribut.InnerText, "").Trim
                    If IsNumeric(sStringGroupNo) Then
                        If CInt(sStringGroupNo) < 0 OrElse CInt(sStringGroupNo) > 999 Then
                            AVArow("ItemGroupNo") = -1000
                        ElseIf CInt(sStringGroupNo) = 0 Then
                            AVArow("ItemGroupNo") = 0
                        Else
                            AVArow("ItemGroupNo") = CInt(sStringGroupNo)
                        End If
                    End If

                    ' TimeQu, the six UPComp values, UP and QTY are parsed using the decimal
                    ' character from GetDecimalChar(True), and each defaults to 0.0 when absent.
                    AVArow("LblTime") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "TimeQu", 0.0)
                    AVArow("LblUPComp1") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp1", 0.0)
                    AVArow("LblUPComp2") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp2", 0.0)
                    AVArow("LblUPComp3") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp3", 0.0)
                    AVArow("LblUPComp4") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp4", 0.0)
                    AVArow("LblUPComp5") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp5", 0.0)
                    AVArow("LblUPComp6") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UPComp6", 0.0)
                    AVArow("UnitPrice") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "UP", 0.0)

                    ' The Revit quantity starts at 0 on import, which also makes PriceRevit 0
                    ' below.
                    AVArow("UnitQuantityRevit") = 0
                    AVArow("UnitQuantityLV") = XML_getValueDouble(GetDecimalChar(True), xSubNode, "QTY", 0.0)

                    ' Item rows take their unit from QU; MarkupItem rows always get "%".
                    If xSubNode.Name.ToString.ToLower = "Item".ToLower Then
                        AVArow("UnitType") = XML_getValueString(xSubNode, "QU", XML_Attribut.InnerText, "")
                    Else
                        AVArow("UnitType") = "%"
                    End If

                    ' Prices are computed only when ItemProvis is 0 or -1 (not WithoutTotal) and
                    ' ItemALNSerNo is 0, -1 or -1000. WithoutTotal, or a serial number from 1 to
                    ' 99, leaves both prices at 0.
                    If AVArow("ItemProvis") <= 0 AndAlso AVArow("ItemALNSerNo") <= 0 Then
                        Dim xResult As Decimal = 0.0
                        xResult = CDec(AVArow("UnitPrice")) * CDec(AVArow("UnitQuantityRevit"))
                        ' Products are taken as Decimal and rounded to 2 places with halves away
                        ' from zero. For example, UnitPrice 12.345 times UnitQuantityLV 3 is
                        ' 37.035, which becomes 37.04.
                        AVArow("PriceRevit") = Math.Round(xResult, 2, MidpointRounding.AwayFromZero)
                        xResult = CDec(AVArow("UnitPrice")) * CDec(AVArow("UnitQuantityLV"))
                        AVArow("PriceLV") = Math.Round(xResult, 2, MidpointRounding.AwayFromZero)
                    Else
                        AVArow("PriceRevit") = 0
                        AVArow("PriceLV") = 0
                    End If
                    AVArow("ID") = KnotenAkt
                    AVArow("KEY") = xSubNode.Attributes("ID").InnerText

                    ' Type holds the element name exactly as written in the file, with the file's
                    ' own casing, although the branch itself was matched without regard to case.
                    AVArow("Type") = xSubNode.Name
                    AVArow("Structure") = "GAEB" & AVAtrennerNormal & AVArow("FullWBS").ToString

                    AVAdb.Rows.Add(AVArow)
                End If

                ' Recursion runs after this element's row is added, so a category's row comes
                ' before the rows of its nested categories and items. By the time the recursion
                ' reaches the Description nodes of Remark and Item elements, their OutlineText has
                ' already been removed; those nodes produce no rows themselves.
                If xSubNode.HasChildNodes Then
                    GAEBimp(xSubNode)
                End If

            Next

            ' Reached only if every child of nNode was handled without an exception escaping.
            GAEBimp = True

        Catch ex As Exception
            ' Only the visit counter is written to the debug output; the exception itself is
            ' discarded.
            System.Diagnostics.Debug.Print(ImportFehlerNr.ToString)
            GAEBimp = False
        End Try

    End Function
    ''' <summary>
    ''' Second pass over the direct children of nNode only, with no recursion: each AddText child
    ''' becomes a "TextEND" row appended after whatever AVAdb already holds. Returns True when the
    ''' loop completes and False on any exception, keeping the rows added before it.
    ''' </summary>
    Private Function GAEBnachlauf(ByVal nNode As XmlNode) As Boolean

        ' Knotenname :        ImportFehlerNr
        ' Knoten ID = Attribut: ID

        Try
            ' Alle ChildNodes des Knotens durchsuchen
            For Each xSubNode As Xml.XmlNode In nNode.ChildNodes

                If xSubNode.Name.ToString.ToLower = "AddText".ToLower Then              'Zusatztext
                    '    <AddText>
                    '        <OutlineAddText>bei genormten Positionen als Kurztext zu lesen
                    '            <OutlTxt>
                    '                <TextOutlTxt/>
                    '            </OutlTxt>
                    '        </OutlineAddText>
                    '        <DetailAddText>direkt als Beitrag zum Langtext zu lesen
                    '            <Text/>
                    '        </DetailAddText>
                    '    </AddText>

                    '###############################################################################
                    KnotenAkt = KnotenAkt + 1
                    ' The label text is changed without Refresh or DoEvents, so the new percentage
                    ' may not appear until the form handles its messages again.
                    Info.Text = Info.Tag.ToString() & " (" & CInt((KnotenAkt / KnotenAnz) * 100) & "%)"
                    '###############################################################################

                    Dim AVArow As DataRow = AVAdb.NewRow

                    ' These rows have no ordinal numbers, so all six WBS columns get empty
                    ' strings.
                    AVArow("WBS") = ""
                    AVArow("FullWBS") = ""
                    AVArow("WBSzeroFalse") = ""
                    AVArow("FullWBSzeroFalse") = ""
                    AVArow("WBSzeroTrue") = ""
                    AVArow("FullWBSzeroTrue") = ""

                    ' The short text is the whole OutlineAddText element and the long text the
                    ' whole DetailAddText element, with any nested markup kept in the XML columns.
                    AVArow("TextShortTXT") = XML_getValueString(xSubNode, "OutlineAddText", XML_Attribut.InnerText, "")                 'KBez. 
                    AVArow("TextShortXML") = XML_getValueString(xSubNode, "OutlineAddText", XML_Attribut.InnerXML, "")                 'KBez. 
                    AVArow("TextLongTXT") = XML_getValueString(xSubNode, "DetailAddText", XML_Attribut.InnerText, "")                                     'Langbez. 
                    AVArow("TextLongXML") = XML_getValueString(xSubNode, "DetailAddText", XML_Attribut.InnerXML, "")                                   'Langbez. 

                    ' Continues the shared KnotenAkt numbering, so if this pass runs after
                    ' GAEBimp, these IDs follow the ones it assigned. KEY is not set for these
                    ' rows.
                    AVArow("ID") = KnotenAkt

                    AVArow("Type") = "TextEND"
                    ' Unlike other text rows, Structure has no parent path, only "GAEB" and
                    ' "TextEND".
                    AVArow("Structure") = "GAEB" & AVAtrennerNormal & "TextEND"

                    AVAdb.Rows.Add(AVArow)
                End If

            Next

            Return True

        Catch ex As Exception
            Return False
        Finally
        End Try

    End Function

#End Region

End Class
