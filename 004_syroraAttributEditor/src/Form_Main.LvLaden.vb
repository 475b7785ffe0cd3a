' Loads the table for the current area (AVAbereich) from an XML file in AVAaktordner into the
' DataTable AVAdb, rebuilds the tree grid AVAgrid from it row by row, and then copies the result
' into OZgrid. The file's version is the numeric suffix of its first column whose name starts with
' "ID": version 1 files are rejected, and version 2 or lower changes how markup items get their
' SubType. Settings read through AVAiniLV fill AVAattribute, which sizes the shared arrays
' AVAcalcID, AVAlongText and AVAme and labels the price column headers. Each row's Type sets its
' colour, tree button, visibility and status icon. Flags gathered in the loop decide which price
' and quantity columns stay visible, and the area then picks which export definition is prepared.
#Region "Imports"

Imports System.IO
Imports EvteRio.Windows.iGridLib

#End Region ' Imports

Partial Public Class Form_Main
    Inherits Form


    '--------------------------------------------------------------------------------

#Region "Start Load_LV_Data"



#Region "Start LV_Load"

    ''' <summary>
    ''' Rebuilds everything from disk on each call. Prior contents of AVAdb, both grids and the
    ''' three lookup arrays are discarded, so it can be called again to reload the same file.
    ''' </summary>
    Public Sub LVload()
        ' Until the handler is switched at the ReadXml step, any runtime error is skipped and
        ' execution continues. If the XML file does not exist, this mode stays in force for the
        ' whole method.
        On Error Resume Next

        ' Start time, used only by the Debug.Print at the end to report the load duration in
        ' milliseconds.
        Dim WatchPerformLV = DateTime.Now

        Debug.Print("LVload")

        'Rückmelder für Positionen mit Auszeichnung
        Dim blnLVprice As Boolean = False
        ' Set during the item loop when any row has an LV quantity greater than zero. The
        ' UnitQuantityLV column is shown only when this is set or App_Debug is on.
        Dim blnLVquantityLV As Boolean = False
        ' Set when any item has a PriceLV greater than zero. This flag alone decides the final
        ' visibility of the PriceLV column.
        Dim blnLVpriceLV As Boolean = False

        ' Each array shrinks to one element (index 0). They are resized from setting 21 once a
        ' file is read, and item rows are stored from index 1 upward.
        ReDim AVAcalcID(0) : ReDim AVAlongText(0) : ReDim AVAme(0) ' Array zurücksetzen
        ' Starts at the global version. It is replaced only when the ID column carries a numeric
        ' suffix, so a plain "ID" column or no ID column keeps AVAversion.
        Dim intVersionZwi As Integer = AVAversion
        ' Records whether AVAgrid.BeginUpdate has been called. The error handler then calls
        ' EndUpdate only when an update is actually open.
        Dim blnGridUpdate As Boolean = False

        ' The base status text is kept in Tag so the progress loop can append a percentage to it
        ' without building it again.
        Info.Tag = SprachInfo(295, "", AVAbereich)           ' ab:11.11.2023
        Info.Text = Info.Tag.ToString & " ..."

        '--------------------------------------
        ' DataTable leeren
        '--------------------------------------

        Dim x As Integer

        '======================================
        ' Daten einlesen und an die DataTable anhängen
        '======================================

        With AVAdb
            ' Empties rows and schema so that a missing file leaves an empty table, not the
            ' previous area's data.
            .BeginInit()
            .BeginLoadData()
            .Rows.Clear()
            .Columns.Clear()
            .Clear()
            .EndLoadData()
            .EndInit()
            ' ReadXml fills this table by name, so TableName must equal the area name before the
            ' file is read.
            .TableName = AVAbereich
        End With

        '--------------------------------------------------------------------------------

        If File.Exists(AVAaktordner & "\" & AVAbereich & ".xml") Then

            '-----------------------------------------------------------------------
            ' TabelleRead
            '-----------------------------------------------------------------------

            With AVAdb

                ' Begin calls opened here are closed on every path out: after the column scan, in
                ' the version-1 branch, or in the error handler when the table is still not
                ' initialized.
                .BeginInit()
                .BeginLoadData()

                .Rows.Clear()
                .Columns.Clear()
                .Clear()

                ' From here to the end of the method, any runtime error jumps to Fehler. This
                ' covers the grid filling below as well (for example CInt on a non-numeric cell),
                ' not only the file read.
                On Error GoTo Fehler
                ' The file path is AVAaktordner joined with a backslash and AVAbereich plus
                ' ".xml". The same path is shown in the failure message.
                .ReadXml(AVAaktordner & "\" & AVAbereich & ".xml")
                ' Jumps over the error handler on a successful read.
                GoTo Lesen

' This handler shows the load-failure text with the path, restores the name label from the
' "FileInfo" settings and leaves. The grid is left in whatever partial state it reached.
Fehler:

                ' EndUpdate runs only if grid filling had begun. Without it, a failure there would
                ' leave AVAgrid stuck in update mode.
                If blnGridUpdate Then AVAgrid.EndUpdate()
                ' Both calls sit inside the single-line If, so they run only when the table is
                ' still between BeginInit and EndInit.
                If Not AVAdb.IsInitialized Then AVAdb.EndLoadData() : AVAdb.EndInit()
                MsgBox(SprachInfo(357, "") & vbNewLine & AVAaktordner & "\" & AVAbereich & ".xml", vbInformation Or vbMsgBoxSetForeground, App_Title)
                AVAname.Text = AVAiniLV.WertLesen("FileInfo", "Name")
                Exit Sub

Lesen:

                ' Finds the version marker column. Only the first column starting with "ID" is
                ' examined, because of the Exit For after it.
                For Column As Integer = 0 To .Columns.Count - 1
                    If Microsoft.VisualBasic.Left(.Columns(Column).ColumnName, 2) = "ID" Then
                        ' Takes everything after the first two characters. For a column named
                        ' "ID3", strID is "3", so intVersionZwi becomes 3 and the column is
                        ' renamed to "ID" for the lookups further down.
                        Dim strID As String = Microsoft.VisualBasic.Right(.Columns(Column).ColumnName, .Columns(Column).ColumnName.Length - 2)
                        If IsNumeric(strID) Then
                            intVersionZwi = CInt(strID)
                        End If
                        ' A version of 1 or lower ends the load before the grid is touched. The
                        ' table is closed, the form is reset through FormFrei, and a message shows
                        ' the stored full path.
                        If intVersionZwi > 1 Then
                            .Columns(Column).ColumnName = "ID"
                        Else
                            .EndLoadData()
                            .EndInit()
                            FormFrei()

                            ToolTipInfo.SetToolTip(AVAname, "")

                            Dim strDateiPfad As String = AVAiniLV.WertLesen("FileInfo", "FullPath")
                            MsgBox(SprachInfo(296, "", AVAbereich) & vbNewLine & strDateiPfad, vbInformation Or vbMsgBoxSetForeground, App_Title)
                            AVAname.Text = AVAiniLV.WertLesen("FileInfo", "Name")
                            Exit Sub
                        End If
                        ' Stops the scan after the first ID column, whether or not it was renamed.
                        Exit For
                    End If
                Next

                ' Pairs with BeginInit/BeginLoadData above on the successful path.
                .EndLoadData()
                .EndInit()

            End With

            '--------------------------------------------------------------------------------

            '-----------------------------------------------------------------------
            ' Werte aus Setting lesen
            '-----------------------------------------------------------------------

            For x = 0 To UBound(AVAattribute)
                ' Each AVAattribute slot x is read from section "FileSetting" under the key x as
                ' text, so keys "0", "1", … fill indices 0, 1, …
                AVAattribute(x) = AVAiniLV.WertLesen("FileSetting", x.ToString)
            Next

            ' Setting 21 gives the upper bound of the three lookup arrays. It must be at least the
            ' number of item rows, because item rows are written from index 1 upward. If it is not
            ' numeric, the arrays keep only index 0.
            If IsNumeric(AVAattribute(21)) Then
                ' ReDim without Preserve, so any earlier contents are dropped.
                ReDim AVAcalcID(CInt(AVAattribute(21)))
                ReDim AVAlongText(CInt(AVAattribute(21)))
                ReDim AVAme(CInt(AVAattribute(21)))
            End If

            ' Setting 8 is appended in brackets to the three price headers. For example, a value
            ' "X" gives the header text plus "[X]".
            AVAgrid.Cols("UnitPrice").Text = SprachInfo(277, "") & "[" & AVAattribute(8) & "]"      ' Einheitspreis
            AVAgrid.Cols("PriceRevit").Text = SprachInfo(297, "") & "[" & AVAattribute(8) & "]"      ' ab:11.11.2023
            AVAgrid.Cols("PriceLV").Text = SprachInfo(298, "") & "[" & AVAattribute(8) & "]"      ' ab:11.11.2023

        End If

        '--------------------------------------

        Dim intRowsID = 0

        '-----------------------------------------------------------------------
        ' iGrid füllen
        '-----------------------------------------------------------------------

        With AVAgrid
            ' Suspends grid redraw while all rows are added. blnGridUpdate is raised right after
            ' so the error handler knows to end it.
            .BeginUpdate()
            blnGridUpdate = True
            .Rows.Clear()
            .TreeLines.Visible = True
            .ReadOnly = True


            For x = 0 To AVAdb.Rows.Count - 1

                ' Progress is (x+1)/count*100, rounded by CInt. With 200 rows, x = 49 shows
                ' "(25%)". Refresh is needed because the loop blocks the message pump.
                Info.Text = Info.Tag.ToString & " (" & CInt((x + 1) / AVAdb.Rows.Count * 100) & "%)"
                Info.Refresh()

                ' Grid rows are added in the same order as table rows, so the tree hierarchy
                ' depends on the XML row order together with the Level set below.
                Dim row1 As iGRow = .Rows.Add()

                Dim itmColor As Color = Color.Black

                ' Level is the number of separators in Structure. If AVAtrennerNormal were ".",
                ' then "1.2.3" splits into 3 parts and gives level 2. An empty Structure splits
                ' into one empty part, which gives level 0.
                row1.Level = Split(AVAdb.Rows(x).Item("Structure").ToString, AVAtrennerNormal, -1, CompareMethod.Text).Length - 1

                row1.Cells("ID").Value = AVAdb.Rows(x).Item("ID").ToString
                row1.Cells("KEY").Value = AVAdb.Rows(x).Item("KEY").ToString
                row1.Cells("Type").Value = AVAdb.Rows(x).Item("Type").ToString
                row1.Cells("Structure").Value = AVAdb.Rows(x).Item("Structure").ToString

                row1.Cells("StructureZeroFalse").Value = AVAdb.Rows(x).Item("WBSzeroFalse").ToString
                row1.Cells("StructureZeroTrue").Value = AVAdb.Rows(x).Item("WBSzeroTrue").ToString

                '--- Root

                If AVAdb.Rows(x).Item("Type").ToString = "Root" Then

                    ' Root rows are crimson, have no tree button and no WBS numbers, and carry
                    ' only text and the two price totals.
                    itmColor = Color.Crimson
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Hidden

                    row1.Cells("WBSzeroFalse").Value = ""
                    row1.Cells("WBSzeroTrue").Value = ""

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("PriceRevit").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceRevit").ToString, 2)                 ' ab:11.11.2023
                    row1.Cells("PriceLV").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceLV").ToString, 2)                       ' ab:11.11.2023

                    '--- Title

                ElseIf AVAdb.Rows(x).Item("Type").ToString = "Title" Then

                    ' Title rows show the full WBS numbers and price totals. They also get a
                    ' status text and icon from ItemALNSerNo and ItemGroupNo.
                    itmColor = Color.MediumBlue
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Hidden

                    row1.Cells("WBSzeroFalse").Value = AVAdb.Rows(x).Item("FullWBSzeroFalse").ToString
                    row1.Cells("WBSzeroTrue").Value = AVAdb.Rows(x).Item("FullWBSzeroTrue").ToString

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("PriceRevit").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceRevit").ToString, 2)                 ' ab:11.11.2023
                    row1.Cells("PriceLV").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceLV").ToString, 2)                       ' ab:11.11.2023
                    row1.Cells("ItemALNSerNo").Value = AVAdb.Rows(x).Item("ItemALNSerNo").ToString
                    row1.Cells("ItemGroupNo").Value = AVAdb.Rows(x).Item("ItemGroupNo").ToString

                    '3.99 -1000 (noch keinem Code zugeordnet: ?.?
                    '4 1000 Werte .GROUP-LV.1-0. bis .GROUP-LV.1-999.
                    '5 2000 Werte .GROUP-LV.2-0. bis .GROUP-LV.2-999.
                    '6 - Werte .GROUP-LEER. --> image 3

                    If CInt(row1.Cells("ItemALNSerNo").Text) = -1 Then

                    ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = 0 Then
                        'no code
                        If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                            ' ItemALNSerNo 0 with a group outside 0..999 shows "0.?" with image 2.
                            ' A group inside the range shows "0.<group>" with image 0.
                            row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                            row1.Cells("ItemInfo").ImageIndex = 2
                        Else
                            row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                            row1.Cells("ItemInfo").ImageIndex = 0
                        End If
                    ElseIf CInt(row1.Cells("ItemALNSerNo").Text) > 0 Then
                        'have code
                        If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then

                            ' A positive ItemALNSerNo shows "<ALN>.<group>" with image 1 when the
                            ' group lies in 0..999, otherwise "<ALN>.?" with image 2. ItemALNSerNo
                            ' -1 leaves the cell empty, and values other than -1, 0, positive or
                            ' -1000 also set nothing.
                            row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                            row1.Cells("ItemInfo").ImageIndex = 2
                        Else
                            row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text

                            row1.Cells("ItemInfo").ImageIndex = 1
                        End If

                    ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = -1000 Then
                        If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                            ' ItemALNSerNo -1000 always uses image 2. The text is "?.?" when the
                            ' group is outside 0..999, otherwise "?.<group>".
                            row1.Cells("ItemInfo").Value = "?.?"
                            row1.Cells("ItemInfo").ImageIndex = 2
                        Else
                            row1.Cells("ItemInfo").Value = "?." & row1.Cells("ItemGroupNo").Text
                            row1.Cells("ItemInfo").ImageIndex = 2
                        End If
                    End If

                    '--- TextStart 

                ElseIf AVAdb.Rows(x).Item("Type").ToString = "TextStart" Then

                    ' Text rows are dark gray, and only TextStart gets a collapsible tree button.
                    ' All text rows follow AVAshowText for visibility.
                    itmColor = Color.DarkGray
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.VisibleAndCollapsed

                    row1.Cells("ItemInfo").ImageIndex = 21

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("TextInfo").Value = AVAdb.Rows(x).Item("TextLongTXT").ToString

                    ' Hidden rows are still created, so the row count and indices stay in step
                    ' with AVAdb.
                    row1.Visible = AVAshowText

                    '--- TextEND

                ElseIf AVAdb.Rows(x).Item("Type").ToString = "TextEND" Then

                    itmColor = Color.DarkGray
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Hidden

                    row1.Cells("ItemInfo").ImageIndex = 22

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("TextInfo").Value = AVAdb.Rows(x).Item("TextLongTXT").ToString

                    row1.Visible = AVAshowText

                    '--- TextRemark

                ElseIf AVAdb.Rows(x).Item("Type").ToString = "TextRemark" Then

                    itmColor = Color.DarkGray
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Hidden

                    row1.Cells("ItemInfo").ImageIndex = 23

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("TextInfo").Value = AVAdb.Rows(x).Item("TextLongTXT").ToString

                    row1.Visible = AVAshowText

                    '--- TextPerformance

                ElseIf InStr(AVAdb.Rows(x).Item("Type").ToString, "TextPerf", CompareMethod.Text) > 0 Then

                    ' This branch matches any Type containing "TextPerf", case-insensitively. The
                    ' exact value "TextPerf" gets image 24 and the plain short text. Any other
                    ' match gets image 25, and its text is prefixed with two Chr(133) characters
                    ' and a space.
                    itmColor = Color.DarkGray
                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Hidden

                    If AVAdb.Rows(x).Item("Type").ToString = "TextPerf" Then
                        row1.Cells("ItemInfo").ImageIndex = 24
                    Else
                        row1.Cells("ItemInfo").ImageIndex = 25
                    End If

                    If AVAdb.Rows(x).Item("Type").ToString = "TextPerf" Then
                        row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    Else
                        ' Only the displayed outline text is prefixed. TextLongTXT is copied
                        ' unchanged into TextInfo below.
                        row1.Cells("OutlineText").Value = CStr(Chr(133)) & CStr(Chr(133)) & " " & AVAdb.Rows(x).Item("TextShortTXT").ToString
                    End If

                    '--- 31.10.2023 

                    row1.Cells("TextInfo").Value = AVAdb.Rows(x).Item("TextLongTXT").ToString

                    ' wichtig aber unsichtbar
                    row1.Cells("ItemGroupNo").Value = AVAdb.Rows(x).Item("ItemGroupNo").ToString

                    ' ItemGroupNo is stored on the row even when the row is hidden.
                    row1.Visible = AVAshowText

                Else

                    '--- Anpassung ab 19.08.2023

                    If AVAdb.Rows(x).Item("Type").ToString.ToLower = "Item".ToLower Then
                        ' Plain items keep the default icon state. BasicItem uses image 12 and
                        ' EmptyItem image 13. Any other item type, for example "MarkupItem", is
                        ' drawn in tan.
                        itmColor = Color.Black

                    ElseIf AVAdb.Rows(x).Item("Type").ToString.ToLower = "BasicItem".ToLower Then
                        itmColor = Color.Black
                        row1.Cells("ItemInfo").ImageIndex = 12
                    ElseIf AVAdb.Rows(x).Item("Type").ToString.ToLower = "EmptyItem".ToLower Then
                        itmColor = Color.Black
                        row1.Cells("ItemInfo").ImageIndex = 13
                    Else
                        itmColor = Color.Tan

                    End If

                    '--- für alle Items der Leistungsposition

                    row1.TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.VisibleAndCollapsed

                    ' All remaining types are treated as positions. They are collapsible and carry
                    ' provision, ALN and group numbers, WBS numbers and texts.
                    row1.Cells("ItemInfo").Value = ""
                    row1.Cells("ItemProvis").Value = AVAdb.Rows(x).Item("ItemProvis").ToString
                    row1.Cells("ItemALNSerNo").Value = AVAdb.Rows(x).Item("ItemALNSerNo").ToString
                    row1.Cells("ItemGroupNo").Value = AVAdb.Rows(x).Item("ItemGroupNo").ToString

                    row1.Cells("WBSzeroFalse").Value = AVAdb.Rows(x).Item("FullWBSzeroFalse").ToString
                    row1.Cells("WBSzeroTrue").Value = AVAdb.Rows(x).Item("FullWBSzeroTrue").ToString

                    row1.Cells("OutlineText").Value = AVAdb.Rows(x).Item("TextShortTXT").ToString
                    row1.Cells("TextInfo").Value = AVAdb.Rows(x).Item("TextLongTXT").ToString

                    '20231016
                    If AVAdb.Rows(x).Item("Type").ToString.ToLower = "BasicItem".ToLower OrElse AVAdb.Rows(x).Item("Type").ToString.ToLower = "EmptyItem".ToLower Then

                    Else
                        ' BasicItem and EmptyItem skip this block, so their quantity, unit and
                        ' price cells stay unset. Quantities are converted to 3 decimals and
                        ' prices to 2 through DoubleConvert.
                        row1.Cells("UnitQuantityRevit").Value = DoubleConvert(AVAdb.Rows(x).Item("UnitQuantityRevit").ToString, 3)

                        row1.Cells("UnitQuantityLV").Value = DoubleConvert(AVAdb.Rows(x).Item("UnitQuantityLV").ToString, 3)
                        ' A single row with a positive LV quantity is enough to make the
                        ' UnitQuantityLV column visible after the loop.
                        If row1.Cells("UnitQuantityLV").Value > 0 Then blnLVquantityLV = True

                        row1.Cells("UnitType").Value = AVAdb.Rows(x).Item("UnitType").ToString

                        row1.Cells("UnitPrice").Value = DoubleConvert(AVAdb.Rows(x).Item("UnitPrice").ToString, 2)
                        ' blnLVprice controls the UnitPrice and PriceRevit columns. Its effect on
                        ' PriceLV is overridden later by blnLVpriceLV.
                        If row1.Cells("UnitPrice").Value > 0 Then blnLVprice = True

                        row1.Cells("PriceRevit").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceRevit").ToString, 2) ' ab:11.11.2023
                        row1.Cells("PriceLV").Value = DoubleConvert(AVAdb.Rows(x).Item("PriceLV").ToString, 2)
                        If row1.Cells("PriceLV").Value > 0 Then blnLVpriceLV = True

                    End If

                    ' For markup items, a file version of 2 or lower gets the fixed SubType
                    ' "AllInCat" instead of reading the SubType column. Newer files take the
                    ' stored value.
                    If AVAdb.Rows(x).Item("Type").ToLower = "MarkupItem".ToLower Then
                        If intVersionZwi <= 2 Then
                            row1.Cells("SubType").Value = "AllInCat"
                        Else
                            row1.Cells("SubType").Value = AVAdb.Rows(x).Item("SubType").ToString
                        End If
                    Else
                        row1.Cells("SubType").Value = ""
                    End If

                    ' Counted only for rows in this position branch. Root, Title and text rows
                    ' take no slot, so index n is the n-th position in file order.
                    intRowsID = intRowsID + 1

                    ' The three arrays hold, per position, the WBS number without zero padding,
                    ' the outline text and the unit. The same index links them.
                    AVAcalcID(intRowsID) = row1.Cells("WBSzeroFalse").Value.ToString
                    AVAlongText(intRowsID) = row1.Cells("OutlineText").Value.ToString
                    AVAme(intRowsID) = row1.Cells("UnitType").Value.ToString

                    ' ItemProvis picks the icon family: -1 uses images 0–2 (as for titles), 0 uses
                    ' 3–6 and 1 uses 7–10. Other values leave ItemInfo empty.
                    If CInt(row1.Cells("ItemProvis").Text) = -1 Then

                        If CInt(row1.Cells("ItemALNSerNo").Text) = -1 Then

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = 0 Then
                            'no code
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                ' Same labelling as for titles: "<ALN>.<group>" or "<ALN>.?", with
                                ' image 0 for ALN 0, image 1 for a positive ALN, and image 2 for
                                ' an out-of-range group or ALN -1000.
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 2
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 0
                            End If
                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) > 0 Then
                            'have code
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 2
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 1
                            End If

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = -1000 Then
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = "?.?"
                                row1.Cells("ItemInfo").ImageIndex = 2
                            Else
                                row1.Cells("ItemInfo").Value = "?." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 2
                            End If

                        End If

                    ElseIf CInt(row1.Cells("ItemProvis").Text) = 0 Then

                        ' With ItemProvis 0, ALN -1 shows only image 3 with no text. A valid group
                        ' gives image 4 (ALN 0) or 5 (positive ALN). Any out-of-range group or ALN
                        ' -1000 gives image 6.
                        If CInt(row1.Cells("ItemALNSerNo").Text) = -1 Then
                            '-1

                            row1.Cells("ItemInfo").ImageIndex = 3

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = 0 Then
                            'no code
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 6
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 4
                            End If

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) > 0 Then
                            'have code
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then

                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 6
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 5
                            End If

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = -1000 Then
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = "?.?"
                                row1.Cells("ItemInfo").ImageIndex = 6
                            Else
                                row1.Cells("ItemInfo").Value = "?." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 6
                            End If

                        End If ' .Cells("ItemProvis").Text = 0

                    ElseIf CInt(row1.Cells("ItemProvis").Text) = 1 Then

                        ' With ItemProvis 1 the same pattern uses images 7 to 10. For example, ALN
                        ' 12 with group 1000 shows "12.?" with image 10, and ALN 12 with group 5
                        ' shows "12.5" with image 9.
                        If CInt(row1.Cells("ItemALNSerNo").Text) = -1 Then
                            '-1

                            row1.Cells("ItemInfo").ImageIndex = 7

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = 0 Then
                            'no code
                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 10
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 8
                            End If

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) > 0 Then
                            'have code

                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & ".?"
                                row1.Cells("ItemInfo").ImageIndex = 10
                            Else
                                row1.Cells("ItemInfo").Value = row1.Cells("ItemALNSerNo").Text & "." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 9
                            End If

                        ElseIf CInt(row1.Cells("ItemALNSerNo").Text) = -1000 Then

                            If CInt(row1.Cells("ItemGroupNo").Text) < 0 OrElse CInt(row1.Cells("ItemGroupNo").Text) > 999 Then
                                row1.Cells("ItemInfo").Value = "?.?"
                                row1.Cells("ItemInfo").ImageIndex = 10
                            Else
                                row1.Cells("ItemInfo").Value = "?." & row1.Cells("ItemGroupNo").Text
                                row1.Cells("ItemInfo").ImageIndex = 10
                            End If

                        End If ' .Cells("ItemProvis").Text = 1

                    End If ' .Cells("ItemProvis").Text = ...

                End If

                ' The status icon's tooltip (ItemTooltip) says what the icon marks.
                If row1.Cells("ItemInfo").ImageIndex >= 0 Then row1.Cells("ItemTooltip").Value = SprachInfo("AVAicon" & row1.Cells("ItemInfo").ImageIndex)

                ' The row's colour from the Type branch is applied to every cell, so all columns
                ' share one colour per row.
                For Spalte As Integer = 0 To .Cols.Count - 1
                    row1.Cells(Spalte).ForeColor = itmColor
                Next ' => Spalte

            Next ' => Zeile

            '-----------------------------------------------------------------------
            ' ColZeroTrueFalse aktivieren oder deaktivieren
            '-----------------------------------------------------------------------

            ZeroTrueFalse(False)

            '-----------------------------------------------------------------------
            ' Spaltenbreite anpassen
            '-----------------------------------------------------------------------

            For x = 0 To .Cols.Count - 2
                ' All columns except the last are auto-sized and capped at 600 pixels, so long
                ' texts cannot widen a column past that.
                .Cols(x).AutoWidth()
                If .Cols(x).Width > 600 Then .Cols(x).Width = 600
            Next

            ' Price columns are shown only when some item had a positive unit price. When hidden,
            ' App_Debug still shows them.
            If blnLVprice = False Then
                .Cols("UnitPrice").Visible = App_Debug
                .Cols("PriceRevit").Visible = App_Debug         ' ab:11.11.2023
                .Cols("PriceLV").Visible = App_Debug
            Else
                .Cols("UnitPrice").Visible = True
                .Cols("PriceRevit").Visible = True              ' ab:11.11.2023
                .Cols("PriceLV").Visible = True
            End If

            '-----------------------------------------------------------------------
            ' ColLVpriceLV prüfen
            '-----------------------------------------------------------------------

            If blnLVpriceLV = False Then
                ' This overrides the PriceLV setting above, so PriceLV depends only on whether
                ' some item had a positive LV price.
                .Cols("PriceLV").Visible = App_Debug    ' ab:11.11.2023
            Else
                .Cols("PriceLV").Visible = True     ' ab:11.11.2023
            End If

            '-----------------------------------------------------------------------
            ' ColLVquantityLV prüfen
            '-----------------------------------------------------------------------

            If blnLVquantityLV = False Then
                .Cols("UnitQuantityLV").Visible = App_Debug
            Else
                .Cols("UnitQuantityLV").Visible = True
            End If

            '-----------------------------------------------------------------------
            ' Icons herausfinden
            '-----------------------------------------------------------------------

            IndikatorenTrueFalse()

            '-----------------------------------------------------------------------
            For a As Integer = AVAgrid.Rows.Count - 1 To 0 Step -1
                ' Title rows at level 0 (or lower) open and deeper titles close, so the tree first
                ' shows the top-level titles. Other rows keep their default expansion.
                If .Cells(a, "Type").Text = "Title" Then
                    If .Rows(a).Level <= 0 Then
                        .Rows(a).Expanded = True
                    Else
                        .Rows(a).Expanded = False
                    End If
                End If
            Next a

            ' Row 0 is selected, and then CurRow is cleared so no current cell is active after
            ' loading.
            If .Rows.Count > 0 Then .Rows(0).Selected = True

            .CurRow = Nothing

            .EndUpdate()

            .Refresh()
            '-----------------------------------------------------------------------

        End With

        ' The position picker (OZgrid, xOZ1 to xOZ9) lists the same rows, cells and tree.
        With OZgrid
            ' The copy runs only after AVAgrid's visibility and expansion are final, so OZgrid
            ' shows the same tree state. Cells are matched by column index, which assumes OZgrid
            ' has at least as many columns as AVAgrid.
            .BeginUpdate()
            .Rows.Clear()
            For x = 0 To AVAgrid.Rows.Count - 1
                Dim row2 As iGRow = .Rows.Add()
                row2.Level = AVAgrid.Rows(x).Level
                row2.Visible = AVAgrid.Rows(x).Visible
                row2.Expanded = AVAgrid.Rows(x).Expanded
                For Spalte As Integer = 0 To AVAgrid.Cols.Count - 1
                    row2.Cells(Spalte).Value = AVAgrid.Cells(x, Spalte).Value
                    row2.Cells(Spalte).ImageIndex = AVAgrid.Cells(x, Spalte).ImageIndex
                    row2.Cells(Spalte).ForeColor = AVAgrid.Cells(x, Spalte).ForeColor
                Next
            Next
            .EndUpdate()
        End With
        '======================================

        '--------------------------------------

        If AVAbereich = "GAEB" Then
            ' The export definition depends on the area. "GAEB" passes setting 29, "ONORM" passes
            ' settings 1 and 29, and "Excel" or any other area prepares nothing.
            GAEB_ExportDef(AVAattribute(29))    '.AddToLV=NO
        ElseIf AVAbereich = "Excel" Then

        ElseIf AVAbereich = "ONORM" Then
            ONORM_ExportDef(AVAattribute(1), AVAattribute(29))
        End If

        '--------------------------------------

        GButton()

        ' Prints the elapsed load time in whole milliseconds, measured from WatchPerformLV.
        Debug.Print("LVload: " & CInt(DateTime.Now.Subtract(WatchPerformLV).TotalMilliseconds).ToString)

    End Sub


#End Region

#End Region

End Class
