' Helpers of the main window that its jobs call: the choices of a column (PulldownArray), the
' values of a row or its parent put into a formula (ParentAttribute), finding a row by its ID,
' the tool tips of the column lists, the columns of the quantity grids, and the door-to-room
' assignment of the special column.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The choices of a column: item 0 is "DropDownList" when only the listed values are allowed
    ''' (the attribute's enumeration, or the material's), else "DropDown"; the values follow.
    ''' With nWithValues a free column also lists the values its rows hold, sorted.
    ''' </summary>
    Public Function PulldownArray(nColumnIndex As Integer, nWithValues As Boolean) As ArrayList
        Dim Liste As New ArrayList
        Dim Spalte As DataGridViewColumn = DatagridViewAuswertung.Columns(nColumnIndex)
        Dim Aufzaehlung As String = ""
        If DataGridViewFuss.Columns.Contains(Spalte.Name) Then Aufzaehlung = If(TryCast(DataGridViewFuss.Columns(Spalte.Name).Tag, String), "")
        If Aufzaehlung = "" Then
            Dim m As Integer = Array.IndexOf(MaterialArrayName, Spalte.HeaderText)
            If m > -1 Then Aufzaehlung = MaterialArrayEnum(m)
        End If
        If Aufzaehlung <> "" Then
            Liste.Add("DropDownList")
            For Each Wert As String In Split(Aufzaehlung, Chr(0))
                If Wert <> "" AndAlso Not Liste.Contains(Wert) Then Liste.Add(Wert)
            Next
            Return Liste
        End If
        Liste.Add("DropDown")
        If nWithValues AndAlso dt IsNot Nothing AndAlso dt.Columns.Contains(Spalte.DataPropertyName) Then
            Dim Werte As New List(Of String)
            For Each Zeile As DataRow In dt.Rows
                Dim Wert As String = Zeile(Spalte.DataPropertyName).ToString
                If Wert.Trim <> "" AndAlso Not Werte.Contains(Wert) Then Werte.Add(Wert)
            Next
            Werte.Sort(StringComparer.CurrentCultureIgnoreCase)
            Liste.AddRange(Werte)
        End If
        Return Liste
    End Function

    ''' <summary>
    ''' Puts values of column nColumnIndex into a formula: nSign &amp; header &amp; nSign is the value of
    ''' the row, nSign &amp; "P_" &amp; header &amp; nSign the value of its parent (the row whose ID is the
    ''' row's a2). The row is the grid row nRowIndex, or nRow when nRowIndex is -1. Numbers are
    ''' written with "." as decimal mark, rounded to nDigits when nDigits is 0 or more; a missing
    ''' parent gives an empty value.
    ''' </summary>
    Public Function ParentAttribute(nSign As String, nText As String, nColumnIndex As Integer, nRowIndex As Integer, Optional nRow As DataRow = Nothing, Optional nDigits As Integer = -1) As String
        Dim Spalte As DataGridViewColumn = DatagridViewAuswertung.Columns(nColumnIndex)
        Dim Zeile As DataRow = nRow
        If nRowIndex > -1 Then Zeile = CType(DatagridViewAuswertung.Rows(nRowIndex).DataBoundItem, DataRowView).Row
        If Zeile Is Nothing Then Return nText
        Dim Eltern As DataRow = Nothing
        If Zeile("a2").ToString <> "" Then
            Dim Gefunden() As DataRow = dt.Select("a1 = '" & Zeile("a2").ToString.Replace("'", "''") & "'")
            If Gefunden.Length > 0 Then Eltern = Gefunden(0)
        End If
        Dim Text As String = Replace(nText, nSign & "P_" & Spalte.HeaderText & nSign, WertText(Eltern, Spalte.DataPropertyName, nDigits), 1, -1, CompareMethod.Text)
        Return Replace(Text, nSign & Spalte.HeaderText & nSign, WertText(Zeile, Spalte.DataPropertyName, nDigits), 1, -1, CompareMethod.Text)
    End Function

    Private Function WertText(nZeile As DataRow, nSpalte As String, nDigits As Integer) As String
        If nZeile Is Nothing OrElse IsDBNull(nZeile(nSpalte)) Then Return ""
        Dim Wert As Object = nZeile(nSpalte)
        If TypeOf Wert Is Decimal OrElse TypeOf Wert Is Double OrElse TypeOf Wert Is Integer Then
            Dim Zahl As Decimal = CDec(Wert)
            If nDigits > -1 Then Zahl = Math.Round(Zahl, nDigits, MidpointRounding.AwayFromZero)
            Return Zahl.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return Wert.ToString
    End Function

    ''' <summary>
    ''' The index of the grid row whose ID (a1) is nID, or -1 when it is not shown.
    ''' </summary>
    Public Function Gridrow(nID As Object) As Integer
        Dim ID As String = If(nID, "").ToString.Replace(Chr(0), "")
        For Each Zeile As DataGridViewRow In DatagridViewAuswertung.Rows
            If Zeile.Cells("a1").Value.ToString = ID Then Return Zeile.Index
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The tool tip of a node of the column lists: the column's header, and for an Allplan
    ''' attribute its number and kind; nMaterial marks a column of the chosen material, nLocked one
    ''' that cannot be edited.
    ''' </summary>
    Private Function GetNodeToolTip(nIndex As Integer, nHeader As String, nMaterial As Boolean, nLocked As Boolean) As String
        Dim Text As String = nHeader
        Dim i As Integer = If(nIndex > -1, nIndex, Array.IndexOf(Allpl_AttributeName, nHeader))
        If i > -1 AndAlso i < Allpl_AttributeNr.Length Then
            Dim Art As String
            Select Case Allpl_AttributeType(i)
                Case "I" : Art = If(Allpl_Checkbox(i), "Checkbox", "Ganzzahl")
                Case "R" : Art = "Zahl"
                Case "D" : Art = "Datum"
                Case "E" : Art = "Auswahl"
                Case Else : Art = "Text"
            End Select
            Text &= vbCrLf & "Allplan " & Allpl_AttributeNr(i) & " (" & Art & ")"
        End If
        If nMaterial Then Text &= vbCrLf & SprachInfo("Materials")
        If nLocked Then Text &= vbCrLf & "(gesperrt)"
        Return Text
    End Function

    ''' <summary>
    ''' Gives every node below nNode its full path as tool tip.
    ''' </summary>
    Private Sub TreeToolTipText(nNode As TreeNode)
        For Each Kind As TreeNode In nNode.Nodes
            Kind.ToolTipText = Kind.FullPath
            If Kind.Nodes.Count > 0 Then TreeToolTipText(Kind)
        Next
    End Sub

    ''' <summary>
    ''' A column of the quantity grids for column nIndex of nTable: named and bound as the table
    ''' column, headed by its caption, numbers right-aligned with the program's decimal digits.
    ''' </summary>
    Private Function SpaltenCreate(nTable As DataTable, nIndex As Integer) As DataGridViewColumn
        Dim Quelle As DataColumn = nTable.Columns(nIndex)
        Dim Spalte As New DataGridViewTextBoxColumn
        Spalte.Name = Quelle.ColumnName
        Spalte.DataPropertyName = Quelle.ColumnName
        Spalte.HeaderText = Quelle.Caption
        Spalte.SortMode = DataGridViewColumnSortMode.Automatic
        Spalte.Tag = Quelle.DataType.Name
        Select Case Quelle.DataType.Name
            Case "Decimal", "Double"
                Spalte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Spalte.DefaultCellStyle.Format = "n" & DecimalDigits
            Case "Int32", "Int64"
                Spalte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Spalte.DefaultCellStyle.Format = "n0"
            Case Else
                Spalte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End Select
        Spalte.HeaderCell.Style.Alignment = Spalte.DefaultCellStyle.Alignment
        Return Spalte
    End Function

    ''' <summary>
    ''' The door-to-room assignment of Definition.ini's [Special1]: the rows SQLWhere selects
    ''' (#Header# stands for a column) get as room (a5) the nearest room whose centre lies within
    ''' PointDistance of their insertion point, on a drawing file at most FileRange numbers away
    ''' (the first four digits of the ID). With nFilterOnly the rows are only filtered, to show
    ''' which doors have no room.
    ''' </summary>
    Private Sub Special1(nFilterOnly As Boolean, nTitle As String)
        Dim Bedingung As String = Ini_DEFINITION.WertLesen("Special1", "SQLWhere", "", 1024)
        For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
            Bedingung = Replace(Bedingung, "#" & Spalte.HeaderText & "#", "[" & Spalte.DataPropertyName & "]", 1, -1, CompareMethod.Text)
        Next
        If Bedingung.Trim = "" OrElse ColRau = "" Then Exit Sub
        If nFilterOnly Then
            sWhere = "(" & Bedingung & ") AND [" & ColRau & "] = ''"
            Filtern("", True, False)
            Exit Sub
        End If

        Dim Abstand As Double = DoubleConvert(Ini_DEFINITION.WertLesen("Special1", "PointDistance", "500", 1024), 3)
        Dim Bereich As Integer = CInt(DoubleConvert(Ini_DEFINITION.WertLesen("Special1", "FileRange", "10", 1024), 0))
        Dim sx, sy, px, py As String
        sx = SpalteZuTitel(AllplKey_CenterX) : sy = SpalteZuTitel(AllplKey_CenterY)
        px = SpalteZuTitel(AllplKey_CordX) : py = SpalteZuTitel(AllplKey_CordY)
        If sx = "" OrElse sy = "" OrElse px = "" OrElse py = "" Then Exit Sub

        FormSperren(nTitle & " ...", Nothing, False, False)
        Dim Raeume() As DataRow = dt.Select("a1 like '*" & SprachInfo("Comp_ID_Room") & "*'")
        For Each Tuer As DataRow In dt.Select(Bedingung)
            Dim Bester As DataRow = Nothing
            Dim BesterAbstand As Double = Abstand
            Dim Datei As Integer = If(IsNumeric(Strings.Left(Tuer("a1").ToString, 4)), CInt(Strings.Left(Tuer("a1").ToString, 4)), -1)
            For Each Raum As DataRow In Raeume
                Dim RaumDatei As Integer = If(IsNumeric(Strings.Left(Raum("a1").ToString, 4)), CInt(Strings.Left(Raum("a1").ToString, 4)), -1)
                If Datei > -1 AndAlso Math.Abs(RaumDatei - Datei) > Bereich Then Continue For
                Dim d As Double = Math.Sqrt((CDbl(Raum(sx)) - CDbl(Tuer(px))) ^ 2 + (CDbl(Raum(sy)) - CDbl(Tuer(py))) ^ 2)
                If d <= BesterAbstand Then
                    Bester = Raum
                    BesterAbstand = d
                End If
            Next
            If Bester IsNot Nothing AndAlso Tuer(ColRau).ToString <> Bester("a1").ToString Then
                Tuer(ColRau) = Bester("a1")
                Tuer("a0") = EditStringCheck(Tuer("a0").ToString, ColRau)
            End If
        Next
        Special_ColIsAllplanID = True
        FormFrei()
        Filtern(aktRowID, False, False)
    End Sub

    Private Function SpalteZuTitel(nTitel As String) As String
        For Each Spalte As DataColumn In dt.Columns
            If Spalte.Caption.ToLower = nTitel.ToLower Then Return Spalte.ColumnName
        Next
        Return ""
    End Function

End Class
