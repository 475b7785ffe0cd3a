' Turns attribute entries from a tree into grid columns, or moves existing columns between the
' active and passive lists, and refills a dropdown of outline names. SpaltenPasAkt works in two
' modes. For "1" and "0" it only retypes an existing ColActArray entry and refreshes. For "-1" and
' "-2" it builds a new column from the attribute arrays, claiming the next slot name from per-type
' Min/Max counters, and adds matching columns to the main, filter, footer and SUB grids. For "-1"
' it then also registers a ColAct with order, visibility and width read from the column ini. The
' code shares form state: einlesen, the slot counters, ColActArray, LockedCol and ColIFC.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports System.Net.WebRequestMethods
Imports EvteRio.Windows.iGridLib

#End Region ' Imports

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "" on success or an error text. On success the ByRef nDBColName holds the affected
    ''' column name. If no ColActArray entry matches the node's Tag, FindIndex gives -1, the indexer
    ''' throws, and the Catch returns the exception message.
    ''' </summary>
    Public Function SpaltenPasAkt(ByVal eNode As TreeNode, ByVal nValue As String, Optional ByRef nDBColName As String = "", Optional ByVal nRefresh As Boolean = True) As String
        Dim eNodeName = eNode
        Dim errTxt As String = ""
        ' Cleared first so that every failing or no-op path hands back "" as the column name.
        nDBColName = ""
        Try
            Select Case nValue
                Case "1"
                    ' The Show state is written to the ini only when Ini_edit is set; the
                    ' in-memory change below happens either way.
                    If Ini_edit Then Ini_COLUMN.WertSchreiben("Show", eNodeName.Text, "1")
                    'Spalte aktiv
                    Dim Col = ColActArray.FindIndex(Function(ByVal s As ColAct) s.ColName = eNodeName.Tag.ToString)
                    ' ColType 1 marks the column active; SpaltenAnzeige then redraws the active
                    ' list from ColActArray.
                    ColActArray(Col).ColType = 1
                    SpaltenAnzeige("SpaltenAkt")
                    nDBColName = eNodeName.Tag.ToString
                    ' The column name is read from the node's Tag before the node leaves the tree.
                    eNodeName.Remove()
                    ' SpaltenNeu
                    SpaltenAktualisieren(nRefresh, False)
                Case "0"
                    If Ini_edit Then Ini_COLUMN.WertSchreiben("Show", eNodeName.Text, "0")
                    'Spalte passiv
                    Dim Col = ColActArray.FindIndex(Function(ByVal s As ColAct) s.ColName = eNodeName.Tag.ToString)
                    ColActArray(Col).ColType = 2
                    SpaltenAnzeige("SpaltenPas")
                    nDBColName = eNodeName.Tag.ToString
                    eNodeName.Remove()
                    ' SpaltenNeu
                    SpaltenAktualisieren(nRefresh, False)
                Case "-1", "-2"
                    ' SpaltenAuswertung oder SUB
                    einlesen = True
                    Dim Col As String = ""

                    ' The node name minus its first character must parse as the attribute number,
                    ' e.g. "A123" gives 123. Otherwise CInt throws, the Catch takes it, and the
                    ' function returns the error text with no column built.
                    Dim AtrrNr As Integer = Array.IndexOf(Allpl_AttributeNr, CInt(Strings.Right(eNodeName.Name, eNodeName.Name.Length - 1)))
                    ' An attribute number missing from Allpl_AttributeNr skips everything and
                    ' returns "" with no column added.
                    If AtrrNr > -1 Then
                        DatagridViewAuswertung.SuspendLayout()
                        Dim xCol As DataGridViewColumn = Nothing

                        ' ColType = und ab für autoSum   3 = Checkliste
                        Dim colType = 1
                        ' The checkbox lookup goes by trimmed display name, while the other Allpl_
                        ' arrays are indexed by AtrrNr.
                        Dim arrayIndex = Array.IndexOf(Allpl_AttributeName, eNodeName.Text.Trim)
                        If arrayIndex > -1 AndAlso Allpl_Checkbox(arrayIndex) Then colType = 3
                        ' Spalten type 2,4,5,6,7 siehe UcrAuswertungEdit dataGridViewDataError
                        xCol = GetColType(colType)  ' muss hier initialisiert werden sonst funktioniert der Standartwert filterung nicht
                        xCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
                        xCol.FillWeight = 2.0

                        ' Each type branch takes the next free slot "b" & counter and advances
                        ' that counter, e.g. MinCInt = 5 yields column "b5" and leaves MinCInt at
                        ' 6. When the counter already exceeds its maximum, errTxt is set, but the
                        ' branch still fills xCol and advances the counter.
                        If colType = 3 Then
                            ' ------------------ Checklist als Bool  
                            If MinCheck > MaxCheck Then errTxt = SprachInfo(586, "", "", "", "", "", "", "")
                            Col = "b" & MinCheck
                            xCol.DataPropertyName = Col
                            xCol.Name = Col
                            xCol.HeaderText = eNodeName.Text.Trim
                            xCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            xCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            xCol.DefaultCellStyle.Format = "n0"
                            ' The Tag carries "type|enumeration". Later steps split it: the type
                            ' part goes to the filter and main grids, and the enumeration part
                            ' goes to the footer.
                            xCol.Tag = "Int32|" & Allpl_AttributEnumeration(AtrrNr)
                            MinCheck += 1
                        ElseIf Allpl_AttributeType(AtrrNr) = "I" Then
                            ' ------------------ Integrer long wie cint
                            If MinCInt > MaxCInt Then errTxt = SprachInfo(102, "", "", "", "", "", "", "")
                            Col = "b" & MinCInt
                            xCol.DataPropertyName = Col
                            xCol.Name = Col
                            xCol.HeaderText = eNodeName.Text.Trim
                            xCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            xCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            xCol.DefaultCellStyle.Format = "n0"
                            xCol.Tag = "Int32|" & Allpl_AttributEnumeration(AtrrNr)
                            MinCInt += 1
                        ElseIf Allpl_AttributeType(AtrrNr) = "R" Then
                            ' ------------------ Decimal
                            If MinCDec > MaxCDec Then errTxt = SprachInfo(101, "", "", "", "", "", "", "")
                            Col = "b" & MinCDec
                            xCol.DataPropertyName = Col
                            xCol.Name = Col
                            xCol.HeaderText = eNodeName.Text.Trim
                            xCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            xCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            ' The digit count follows DecimalDigits, e.g. 2 gives format "n2".
                            xCol.DefaultCellStyle.Format = "n" & DecimalDigits
                            xCol.Tag = "Decimal|" & Allpl_AttributEnumeration(AtrrNr)
                            MinCDec += 1
                        ElseIf Allpl_AttributeType(AtrrNr) = "D" Then
                            ' ------------------ Date
                            If MinCDate > MaxCDate Then errTxt = SprachInfo(103, "", "", "", "", "", "", "")
                            Col = "b" & MinCDate
                            xCol.DataPropertyName = Col
                            xCol.Name = Col
                            xCol.HeaderText = eNodeName.Text.Trim
                            xCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            xCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            xCol.DefaultCellStyle.Format = "d"
                            xCol.Tag = "DateTime|" & Allpl_AttributEnumeration(AtrrNr)
                            MinCDate += 1
                        Else
                            ' ------------------ String
                            If MinCStr > MaxCStr Then errTxt = SprachInfo(100, "", "", "", "", "", "", "")
                            Col = "b" & MinCStr
                            xCol.DataPropertyName = Col
                            xCol.Name = Col
                            xCol.HeaderText = eNodeName.Text.Trim
                            xCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            xCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            xCol.DefaultCellStyle.Format = ""
                            xCol.Tag = "String|" & Allpl_AttributEnumeration(AtrrNr)
                            MinCStr += 1
                            ' The types E, C and the empty type are skipped by this check; any
                            ' other type only produces a debug line and is still built as a string
                            ' column.
                            If InStr("||E|C||", "|" & Allpl_AttributeType(AtrrNr) & "|") = 0 Then Debug.Print("Allpl_AttributeType " & Allpl_AttributeType(AtrrNr) & " <> E,C")
                            ' Only the first string column whose header matches
                            ' AllplKey_ObjekttypIFC, case-insensitively, becomes ColIFC, and
                            ' objSel runs then.
                            If eNodeName.Text.Trim.ToLower = AllplKey_ObjekttypIFC.ToLower AndAlso ColIFC = "" Then
                                ColIFC = xCol.Name
                                objSel()
                            End If
                        End If
                        ' The DataTable must already hold a column named like the slot, e.g. "b5";
                        ' otherwise the caption line throws and the Catch returns its message.
                        If errTxt = "" Then
                            DatagridViewAuswertung.Columns.Add(xCol)
                            nDBColName = xCol.Name
                            dt.Columns(Col).Caption = eNodeName.Text
                            ColMax += 1
                            ' The attribute is now a column, so it leaves the list of all attributes.
                            eNodeName.Remove()
                        Else
                            ' On an exhausted slot range nothing is added to any grid, but the
                            ' counter advanced above stays advanced.
                            DatagridViewAuswertung.ResumeLayout()
                            einlesen = False
                            Return errTxt
                        End If
                        ' LockedCol collects the names of non-modifiable columns, each followed by
                        ' "|". The comparison ignores case.
                        If Allpl_AttributModify(AtrrNr).ToLower = "False".ToLower Then LockedCol &= xCol.Name & "|" ' alle unveränderbaren Spalten
                        ' The filter grid gets a plain text column with the same name, header
                        ' text, alignment and type-only Tag as the main column.
                        Dim xColFilter As New DataGridViewTextBoxColumn ' Standartfilterung
                        xColFilter.FillWeight = 2.0
                        xColFilter.Name = xCol.Name
                        xColFilter.DataPropertyName = xCol.Name
                        xColFilter.HeaderText = xCol.Name
                        DataGridViewFilter.Columns.Add(xColFilter)
                        DataGridViewFilter.Columns(xCol.Name).HeaderText = DatagridViewAuswertung.Columns(xCol.Name).HeaderText
                        Dim SplitCol1 As String() = Split(DatagridViewAuswertung.Columns(xCol.Name).Tag.ToString, "|", -1, CompareMethod.Text)
                        DataGridViewFilter.Columns(xCol.Name).Tag = SplitCol1(0).ToString
                        DataGridViewFilter.Columns(xCol.Name).HeaderCell.Style.Alignment = DatagridViewAuswertung.Columns(xCol.Name).HeaderCell.Style.Alignment
                        DataGridViewFilter.Columns(xCol.Name).DefaultCellStyle.Alignment = DatagridViewAuswertung.Columns(xCol.Name).DefaultCellStyle.Alignment
                        DataGridViewFilter.Columns(xCol.Name).DefaultCellStyle.Format = ""
                        ' A right padding equal to the row height is reserved in every filter cell
                        ' of this column.
                        Dim x As New Padding(0, 0, DataGridViewFilter.RowTemplate.Height, 0)
                        DataGridViewFilter.Columns(xCol.Name).DefaultCellStyle.Padding = x

                        ' The footer column receives the enumeration part of the Tag.
                        Dim xColSum As New DataGridViewTextBoxColumn ' Summen
                        xColSum.FillWeight = 2.0
                        xColSum.Name = xCol.Name
                        xColSum.DataPropertyName = xCol.Name
                        xColSum.HeaderText = xCol.Name
                        DataGridViewFuss.Columns.Add(xColSum)
                        DataGridViewFuss.Columns(xCol.Name).HeaderText = DatagridViewAuswertung.Columns(xCol.Name).HeaderText
                        ' This split has to come before the next line cuts the main Tag down to
                        ' its type part. After that the Tag holds no "|", and index 1 would not
                        ' exist.
                        Dim SplitCol2 As String() = Split(DatagridViewAuswertung.Columns(xCol.Name).Tag.ToString, "|", -1, CompareMethod.Text)
                        DataGridViewFuss.Columns(xCol.Name).Tag = SplitCol2(1).ToString
                        DatagridViewAuswertung.Columns(xCol.Name).Tag = SplitCol2(0).ToString
                        DataGridViewFuss.Columns(xCol.Name).HeaderCell.Style.Alignment = DatagridViewAuswertung.Columns(xCol.Name).HeaderCell.Style.Alignment
                        DataGridViewFuss.Columns(xCol.Name).DefaultCellStyle.Alignment = DatagridViewAuswertung.Columns(xCol.Name).DefaultCellStyle.Alignment
                        DataGridViewFuss.Columns(xCol.Name).DefaultCellStyle.Format = ""

                        ' GetColType is called again so that the SUB column gets the same cell
                        ' type, e.g. checkbox cells for checklists. It copies the already
                        ' shortened type-only Tag.
                        Dim xColSub As DataGridViewColumn = Nothing
                        xColSub = GetColType(colType)
                        xColSub.FillWeight = 2.0
                        xColSub.Name = xCol.Name
                        xColSub.DataPropertyName = xCol.Name
                        xColSub.HeaderText = xCol.Name
                        DatagridViewSUB.Columns.Add(xColSub)
                        DatagridViewSUB.Columns(xCol.Name).HeaderText = DatagridViewAuswertung.Columns(xCol.Name).HeaderText
                        DatagridViewSUB.Columns(xCol.Name).Tag = DatagridViewAuswertung.Columns(xCol.Name).Tag
                        DatagridViewSUB.Columns(xCol.Name).HeaderCell.Style.Alignment = DatagridViewAuswertung.Columns(xCol.Name).HeaderCell.Style.Alignment
                        DatagridViewSUB.Columns(xCol.Name).DefaultCellStyle.Alignment = DatagridViewAuswertung.Columns(xCol.Name).DefaultCellStyle.Alignment
                        DatagridViewSUB.Columns(xCol.Name).DefaultCellStyle.Format = DatagridViewAuswertung.Columns(xCol.Name).DefaultCellStyle.Format

                        DatagridViewAuswertung.ResumeLayout()

                        ' "-2" ends here: the grids are built, but no ColAct entry, ini Show value
                        ' or refresh follows.
                        If nValue = "-2" Then Return errTxt
                        einlesen = False
                        ' Spalte aktiv
                        If Ini_edit Then Ini_COLUMN.WertSchreiben("Show", eNodeName.Text.Trim, "1")
                        Dim nColAct As New ColAct
                        Dim max As String = ""
                        nColAct.ColName = Col
                        nColAct.ColHeader = eNodeName.Text.Trim
                        nColAct.ColType = 1
                        ' ColOrder is a six-digit order, then "|" and the header without pipes,
                        ' e.g. order "12" and header "Länge" give "000012|Länge". A missing order
                        ' gives "999999|…". The zero padding makes string order match numeric
                        ' order.
                        max = Ini_COLUMN.WertLesen("Order", nColAct.ColHeader, "", 1024)
                        If IsNumeric(max) Then
                            nColAct.ColOrder = Format(CInt(max), "000000") & "|" & Replace(nColAct.ColHeader, "|", "", 1, -1, CompareMethod.Text)
                        Else
                            nColAct.ColOrder = Format(999999, "000000") & "|" & Replace(nColAct.ColHeader, "|", "", 1, -1, CompareMethod.Text)
                        End If
                        ' A column is hidden only when the ini says exactly "0"; a missing entry
                        ' defaults to "1".
                        If Ini_COLUMN.WertLesen("Visible", nColAct.ColHeader, "1", 1024) = "0" Then
                            nColAct.ColVisible = False
                        Else
                            nColAct.ColVisible = True
                        End If
                        max = Ini_COLUMN.WertLesen("Width", nColAct.ColHeader, "", 1024)

                        ' Stored widths below 600 are taken as they are, e.g. "250" stays 250,
                        ' while "750" or a missing value falls back to 100.
                        If IsNumeric(max) AndAlso CInt(max) < 600 Then
                            nColAct.ColWidth = CInt(max)
                        Else
                            nColAct.ColWidth = 100
                        End If
                        ColActArray.Add(nColAct)
                        SpaltenAnzeige("SpaltenAkt")
                        SpaltenAktualisieren(nRefresh, False)
                    End If
            End Select

        Catch ex As Exception
            ' For "-1" and "-2" the Catch restores the layout and clears einlesen, since the
            ' failure may have come after SuspendLayout. In every mode the exception message
            ' becomes the return value.
            Debug.Print(ex.Message)
            If nValue = "-1" OrElse nValue = "-2" Then
                DatagridViewAuswertung.ResumeLayout()
                einlesen = False
            End If
            errTxt = ex.Message
        End Try
        Return errTxt
    End Function

#Region "Filter"
    ''' <summary>
    ''' Rebuilds the outline dropdown with a leading blank item, then each non-blank trimmed node
    ''' text from Gliederungen, and then empties GliederTree. On Error Resume Next lets a failing
    ''' step be skipped silently instead of aborting the fill.
    ''' </summary>
    Public Sub GliederSelectFill()
        On Error Resume Next
        'aufklappmenü
        With GliederSelect
            ' BeginUpdate and EndUpdate keep the list from repainting for each added item.
            .BeginUpdate()
            .Items.Clear()
            .Items.Add("")
            For n As Integer = 0 To Gliederungen.Nodes.Count - 1
                If Gliederungen.Nodes(n).Text.Trim <> "" Then
                    .Items.Add(Gliederungen.Nodes(n).Text.Trim)
                End If
            Next
            .EndUpdate()
        End With

        GliederTree.Nodes.Clear()
    End Sub

#End Region

End Class
