Imports System.IO
Imports EvteRio.Windows.iGridLib

' The AVA part of the main window around the bill of quantities: the AVA state
' the AVA files expect, the area and its projects folder, picking and opening an AVA project and
' bill of quantities (Form_AVAprj, lock files, the Allplan project's mapping), and the events of
' the tabs "BillOfQuantity" and "Assignment", the AVA tree and the quantities grids.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lock files of the open project and bill of quantities, held open while they are open.
    ''' </summary>
    Private AVAsperren As New List(Of FileStream)

#Region "Grundwerte"

    ''' <summary>
    ''' The values the AVA files read and nothing else sets: the settings slots, the INI files of
    ''' the bill of quantities, its (empty) table AVAdb, the numbering separators, the file version of AVAbereich.xml, the
    ''' number of mappings, formula rows (Allg_Formel1 to 9) and undo slots (Undo1 to 9).
    ''' </summary>
    Private Sub AVAgrundwerte()
        If AVAattribute Is Nothing Then ReDim AVAattribute(45)
        If AVAdb Is Nothing Then InitAVAdb()
        If MAPPini Is Nothing Then MAPPini = New INIunicode("")
        If AVAtrennerNormal Is Nothing OrElse AVAtrennerNormal = "" Then AVAtrennerNormal = "."
        If AVAtrennerIndex Is Nothing OrElse AVAtrennerIndex = "" Then AVAtrennerIndex = "-"
        If AVAfillNull Is Nothing Then AVAfillNull = "0"
        If AVAversion < 2 Then AVAversion = 3
        If expFields Is Nothing Then ReDim expFields(9)
        If ColDictionary Is Nothing Then ColDictionary = New Dictionary(Of String, String)
        If NodesThatMatch Is Nothing Then NodesThatMatch = New List(Of TreeNode)
        If CommentCol Is Nothing OrElse CommentCol = "" Then CommentCol = SprachInfo("QuantityComment")
        If htmlReplace Is Nothing Then htmlReplace = ""
        If AVAcalcID Is Nothing Then ReDim AVAcalcID(0) : ReDim AVAlongText(0) : ReDim AVAme(0)
        MaxMappings = 9999
        MaxMappingZeilen = 9
        Undos = 9
    End Sub

#End Region

#Region "Projekte"

    ''' <summary>
    ''' Opens the AVA area nBereich (GAEB, ONORM or Excel): its projects folder in the data folder,
    ''' the tabs "BillOfQuantity" and "Assignment", and the project and bill of quantities the
    ''' Allplan project was last mapped to; without one, the choice of Form_AVAprj.
    ''' </summary>
    Public Sub AVAbereichOeffnen(nBereich As String)
        AVAgrundwerte()
        If AVApfad <> Folder_Data & "\" & nBereich Then
            If AVAprj <> "" AndAlso SaveFile Then FilterSave() : SaveFile = False
            AVAsperrenFrei()
            AVAprj = "" : AVAlv = "" : AVAaktordner = ""
        End If
        AVAbereich = nBereich
        AVApfad = Folder_Data & "\" & nBereich
        If Not Directory.Exists(AVApfad) Then Directory.CreateDirectory(AVApfad)
        AVAiniPrjMapping.Pfad = AVApfad & "\Mapping.ini"
        tab_TABtrenner2.Visible = True
        tab_TAB2.Visible = True
        tab_TAB3.Visible = True
        Dim Prj As String = AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".PRJ", "", 1024).Trim
        Dim Lv As String = AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".BOQ", "", 1024).Trim
        If Prj <> "" AndAlso Lv <> "" AndAlso Directory.Exists(AVApfad & "\" & Prj & "\" & Lv) Then
            AVAprojektOeffnen(Prj, Lv)
        Else
            AVAprojektWahl()
        End If
    End Sub

    ''' <summary>
    ''' Form_AVAprj in its normal mode: pick or name a project and bill of quantities of the area
    ''' (rename, delete, locks), and the column of the quantity comments; OK opens them.
    ''' </summary>
    Private Sub AVAprojektWahl()
        If AVApfad = "" Then Exit Sub
        Fokus.Focus()
        Using Wahl As New Form_AVAprj
            TempString = ""
            Dim Prj As String = If(AVAprj <> "", AVAprj, AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".PRJ", "", 1024))
            Dim Lv As String = If(AVAlv <> "", AVAlv, AVAiniPrjMapping.WertLesen("Mapping", Allpl_PrjName & ".BOQ", "", 1024))
            ' The open bill of quantities is let go first, so that its own locks don't block it.
            AVAsperrenFrei()
            If Wahl.Initialize(AVApfad, AVAbereich, Prj, Lv, "normal") Then Wahl.ShowDialog(Me)
            If TempString = "ok" AndAlso Wahl.x_Prj.Text.Trim <> "" AndAlso Wahl.x_Lv.Text.Trim <> "" Then
                CommentCol = Wahl.x_Comment.Text.Trim
                AVAprojektOeffnen(Wahl.x_Prj.Text.Trim, Wahl.x_Lv.Text.Trim)
            ElseIf AVAprj <> "" AndAlso AVAlv <> "" Then
                ' An open bill of quantities renamed or deleted in the dialog is let go, so that
                ' nothing locks or writes its old folder.
                If Directory.Exists(AVAaktordner) Then AVAsperrenSetzen() Else AVAprj = "" : AVAlv = "" : AVAaktordner = "" : MAPPini.Pfad = ""
            End If
            TempString = ""
        End Using
    End Sub

    ''' <summary>
    ''' Opens the bill of quantities nLv of the project nPrj (made when new): locks both, maps the
    ''' Allplan project to them, and lays out, loads and calculates it (AVAtoDo 0, 2, 3, 4).
    ''' </summary>
    Private Sub AVAprojektOeffnen(nPrj As String, nLv As String)
        AVAgrundwerte()
        If AVAprj <> "" AndAlso SaveFile Then FilterSave() : SaveFile = False
        AVAsperrenFrei()
        AVAprj = nPrj
        AVAlv = nLv
        AVAaktordner = AVApfad & "\" & nPrj & "\" & nLv
        If Not Directory.Exists(AVAaktordner) Then Directory.CreateDirectory(AVAaktordner)
        AVAiniLV.Pfad = AVAaktordner & "\" & AVAbereich & ".ini"
        MAPPini.Pfad = AVAaktordner & "\MAPPING.ini"
        EXPOini.Pfad = AVAaktordner & "\EXPORT.ini"
        AVAiniPrjMapping.WertSchreiben("Mapping", Allpl_PrjName & ".PRJ", nPrj)
        AVAiniPrjMapping.WertSchreiben("Mapping", Allpl_PrjName & ".BOQ", nLv)
        AVAsperrenSetzen()
        AVAname.Text = AVAiniLV.WertLesen("FileInfo", "Name", "", 1024)
        AVAtoDo(0) = True : AVAtoDo(2) = True : AVAtoDo(3) = True : AVAtoDo(4) = True
        AVAtoDoAktion()
        ModulZeigen(tab_TAB2, pan_Tab2)
        GButton()
    End Sub

    ''' <summary>
    ''' Locks the open project (a .lck file in its folder) and bill of quantities (a .lck beside
    ''' its folder) for other users: each holds who has it and is kept open, so Form_AVAprj of
    ''' another editor cannot delete it and shows it as locked.
    ''' </summary>
    Private Sub AVAsperrenSetzen()
        Dim Wer As String = Allpl_NameUser & " (" & Allpl_NameMachine & ")" & vbNewLine & Now.ToString
        For Each Datei As String In {AVApfad & "\" & AVAprj & "\" & Allpl_NameUser & ".lck", AVAaktordner & ".lck"}
            Try
                Dim Sperre As New FileStream(Datei, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
                Dim Text() As Byte = System.Text.Encoding.UTF8.GetBytes(Wer)
                Sperre.Write(Text, 0, Text.Length)
                Sperre.Flush()
                AVAsperren.Add(Sperre)
            Catch ex As Exception
                Debug.Print("AVAsperrenSetzen: " & ex.Message)
            End Try
        Next
    End Sub

    Private Sub AVAsperrenFrei()
        For Each Sperre As FileStream In AVAsperren
            Dim Datei As String = Sperre.Name
            Sperre.Dispose()
            Try
                File.Delete(Datei)
            Catch ex As Exception
            End Try
        Next
        AVAsperren.Clear()
    End Sub

    Private Sub AVAname_MouseDown(sender As Object, e As MouseEventArgs) Handles AVAname.MouseDown
        AVAprojektWahl()
    End Sub

#End Region

#Region "Tabs"

    ''' <summary>
    ''' The bill of quantities of the chosen AVA area: opened first (the one the Allplan project is
    ''' mapped to, else picked in Form_AVAprj) when none of the area is open.
    ''' </summary>
    Private Sub tab_TAB2_MouseDown(sender As Object, e As MouseEventArgs) Handles tab_TAB2.MouseDown
        If AVAbereich = "" Then Exit Sub
        If AVApfad <> Folder_Data & "\" & AVAbereich OrElse AVAprj = "" OrElse AVAlv = "" Then
            AVAbereichOeffnen(AVAbereich)
            Exit Sub
        End If
        ModulZeigen(tab_TAB2, pan_Tab2)
        GButton()
    End Sub

    Private Sub tab_TAB3_Click(sender As Object, e As EventArgs) Handles tab_TAB3.Click
        If AVAprj = "" OrElse AVAlv = "" OrElse AVApfad <> Folder_Data & "\" & AVAbereich Then Exit Sub
        Ausblenden()
        ModulZeigen(tab_TAB3, pan_Tab3)
    End Sub

    ' The tab of the shown page is drawn without its right edge, so it opens into the page.
    Private Sub tab_TAB23_Paint(sender As Object, e As PaintEventArgs) Handles tab_TAB2.Paint, tab_TAB3.Paint
        Dim Knopf As Button = CType(sender, Button)
        If Not If(Knopf Is tab_TAB2, pan_Tab2, pan_Tab3).Visible Then Exit Sub
        Using Stift As New Pen(Color.White)
            e.Graphics.DrawLine(Stift, Knopf.Width - 1, 1, Knopf.Width - 1, Knopf.Height - 2)
        End Using
    End Sub

    ''' <summary>
    ''' A_TAB1 shows the reference table of the Allplan element's sub elements, A_TAB2 its
    ''' quantities in the bill of quantities (MengeRevit).
    ''' </summary>
    Private Sub A_TAB_ToDo(nTab As String)
        Dim Mengen As Boolean = nTab = "A_TAB2"
        A_TAB1.BackColor = If(Mengen, SystemColors.Control, SystemColors.Highlight)
        A_TAB1.ForeColor = If(Mengen, SystemColors.ControlText, SystemColors.HighlightText)
        A_TAB2.BackColor = If(Mengen, SystemColors.Highlight, SystemColors.Control)
        A_TAB2.ForeColor = If(Mengen, SystemColors.HighlightText, SystemColors.ControlText)
        MengeRevit.Visible = Mengen
        DatagridViewSUB.Visible = Not Mengen
        If Mengen Then
            MengeRevit.BringToFront()
            Dim Quelle As BindingSource = TryCast(MengeRevit.DataSource, BindingSource)
            If Quelle IsNot Nothing Then
                Quelle.Filter = "([b4] = '" & aktRowID.Replace("'", "''") & "')"
                MengeRevit.Tag = Quelle.Filter
            End If
        Else
            DatagridViewSUB.BringToFront()
        End If
    End Sub

    Private Sub A_TAB12_Click(sender As Object, e As EventArgs) Handles A_TAB1.Click, A_TAB2.Click
        A_TAB_ToDo(CType(sender, Button).Name)
    End Sub

    Private Sub A_TAB1112_Click(sender As Object, e As EventArgs) Handles A_TAB11.Click, A_TAB12.Click
        A_TAB_ToDo2(CType(sender, Button).Name)
    End Sub

    Private Sub A_Pan_Paint(sender As Object, e As PaintEventArgs) Handles A_Pan.Paint
        e.Graphics.DrawLine(Pens.Silver, 0, A_Pan.Height - 1, A_Pan.Width, A_Pan.Height - 1)
    End Sub

    Private Sub G_Split_MouseEnter(sender As Object, e As EventArgs) Handles G_Split.MouseEnter
        G_Split.BackColor = SystemColors.Highlight
    End Sub

    Private Sub G_Split_MouseLeave(sender As Object, e As EventArgs) Handles G_Split.MouseLeave
        G_Split.BackColor = Color.Silver
    End Sub

#End Region

#Region "AVA-Baum und Mengen"

    Private Sub AVAgrid_CurRowChanged(sender As Object, e As EventArgs) Handles AVAgrid.CurRowChanged
        AvaRowChange()
    End Sub

    Private Sub AVAgrid_RequestCellToolTipText(sender As Object, e As iGRequestCellToolTipTextEventArgs) Handles AVAgrid.RequestCellToolTipText
        Dim Spalte As String = AVAgrid.Cols(e.ColIndex).Key
        If Spalte.ToLower = "structurezerofalse" OrElse Spalte.ToLower = "structurezerotrue" Then
            e.Text = AVAGrid_TooltipText(AVAgrid, e.RowIndex, Spalte)
        ElseIf Spalte.ToLower = "iteminfo" Then
            e.Text = AVAgrid.Cells(e.RowIndex, "ItemTooltip").Text
        End If
    End Sub

    ''' <summary>
    ''' The state column (bI) of the quantities: a red mark for a row whose filter names a column
    ''' that is not there (b1), a yellow one for a formula with an unknown term (b2).
    ''' </summary>
    Private Sub Menge_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles MengeAVA.CellPainting, MengeRevit.CellPainting
        Dim Tabelle As DataGridView = CType(sender, DataGridView)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Tabelle.Columns(e.ColumnIndex).Name <> "bI" Then Exit Sub
        Dim Zeile As DataGridViewRow = Tabelle.Rows(e.RowIndex)
        Dim Farbe As Color = Color.Empty
        If Tabelle.Columns.Contains("b1") AndAlso CBool(If(Zeile.Cells("b1").Value, False)) Then
            Farbe = Color.FromArgb(255, 150, 150)
        ElseIf Tabelle.Columns.Contains("b2") AndAlso CBool(If(Zeile.Cells("b2").Value, False)) Then
            Farbe = Color.FromArgb(255, 255, 150)
        End If
        If Farbe = Color.Empty Then Exit Sub
        e.PaintBackground(e.CellBounds, True)
        Using Pinsel As New SolidBrush(Farbe)
            e.Graphics.FillEllipse(Pinsel, e.CellBounds.X + 3, e.CellBounds.Y + 3, Math.Min(e.CellBounds.Width, e.CellBounds.Height) - 7, Math.Min(e.CellBounds.Width, e.CellBounds.Height) - 7)
        End Using
        e.Handled = True
    End Sub

    Private Sub Menge_MouseDown(sender As Object, e As MouseEventArgs) Handles MengeAVA.MouseDown, MengeRevit.MouseDown
        Ausblenden()
    End Sub

    ''' <summary>
    ''' Keeps the widths of the quantities' columns in MAPPING.ini (AvaQTOColumns for MengeAVA,
    ''' AllplanQTOColumns for MengeRevit, as InitBasic reads them).
    ''' </summary>
    Private Sub Menge_MouseUp(sender As Object, e As MouseEventArgs) Handles MengeAVA.MouseUp, MengeRevit.MouseUp
        If MAPPini Is Nothing OrElse MAPPini.Pfad = "" Then Exit Sub
        Dim Tabelle As DataGridView = CType(sender, DataGridView)
        Dim Sektion As String = If(Tabelle Is MengeAVA, "AvaQTOColumns", "AllplanQTOColumns")
        For Each Spalte As DataGridViewColumn In Tabelle.Columns
            If MAPPini.WertLesen(Sektion, "Col_Width_" & Spalte.HeaderText, "", 1024) <> Spalte.Width.ToString Then MAPPini.WertSchreiben(Sektion, "Col_Width_" & Spalte.HeaderText, Spalte.Width.ToString)
        Next
    End Sub

#End Region

#Region "Zuordnung"

    Private Sub Allg_Filter_GotFocus(sender As Object, e As EventArgs) Handles Allg_Filter.GotFocus, xAllg_Filter.GotFocus, xGlob_Filter.GotFocus
        Ausblenden()
    End Sub

    ''' <summary>
    ''' The filter of a mapping changed: the tooltip shows its parts one a line, and the
    ''' mapping is to be calculated again.
    ''' </summary>
    Private Sub Allg_Filter_TextChanged(sender As Object, e As EventArgs) Handles Allg_Filter.TextChanged
        ToolTipInfo.SetToolTip(Allg_Filter, Replace(Allg_Filter.Text, " || ", vbNewLine, 1, -1, CompareMethod.Text))
        If einlesen Then Exit Sub
        CalcFilter = True
    End Sub

    ''' <summary>
    ''' A double click on the filter, or its button, takes the attribute table's current filter
    ''' (the filter line DataGridViewFilter, each filled cell as "[Header] value", joined by
    ''' " || ") as the filter of the mapping.
    ''' </summary>
    Private Sub Allg_Filter_DoubleClick(sender As Object, e As EventArgs) Handles Allg_Filter.DoubleClick, xAllg_Filter.Click
        Ausblenden()
        Dim Teile As New List(Of String)
        If DataGridViewFilter.Rows.Count > 0 Then
            For Each Spalte As DataGridViewColumn In DataGridViewFilter.Columns
                Dim Wert As String = ("" & DataGridViewFilter.Rows(0).Cells(Spalte.Index).Value).Trim
                If Wert <> "" Then Teile.Add("[" & Spalte.HeaderText & "] " & Wert)
            Next
        End If
        Allg_Filter.Text = String.Join(" || ", Teile)
        Allg_Filter.Focus()
    End Sub

#End Region

End Class
