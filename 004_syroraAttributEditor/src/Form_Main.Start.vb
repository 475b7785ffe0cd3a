Imports System.IO

' The start of the main window and the helpers its layout code calls: locking the window while a
' job runs (FormSperren/FormFrei), laying the window out (FormRefresh, also on a new size), the
' tab strip, the header buttons of the column trees, the help menu, the object selector and the
' tree of Allplan attributes, the current row, and keeping the filter, footer and SUB grids in
' step with the attribute table (SpaltenAktualisieren, FussRechnen, Filtern).
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private HelpMenu As ContextMenuStrip
    Private SplitterSize As Integer = 4
    Private PrgTitle As String = ""
    Private gButtonMax As Integer
    Private cmGAEB As ContextMenuStrip
    Private cmEXCEL As ContextMenuStrip
    Private cmONORM As ContextMenuStrip
    Private cmI As ContextMenuStrip

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The start: the settings Allplan hands over, the program folders, the licence, Allplan's
    ''' attribute definitions, the export file, the grids and the window's layout, then the
    ''' configuration last used. The start window shows each step and is hidden at the end.
    ''' </summary>
    Private Sub Form_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        einlesen = True
        SchriftSize = 1
        ColActArray = New List(Of ColAct)

        StartEinstellungen(StartArgumente)

        FormSplash = New Form_Splash
        FormSplash.Zeigen(SprachInfo(31) & " ...")

        ProgramFolders2()
        LicenseCheck()
        AllplanAttributeLaden()
        AllplanLayerLaden()
        AutoFillName = SprachInfo(411)
        MultieditName = SprachInfo(560)

        AllplanExportDatei(FormSplash.Info)
        FormSplash.Info.Text = SprachInfo(32) & " ..."
        FormSplash.Info.Refresh()
        DatagridInit()
        objSel()
        objAllpl()
        FormInit()
        FavMenueAnlegen()

        KonfigStart()
        einlesen = False

        ' The unfiltered node of the type, object or IFC list is chosen first, as after a reload;
        ' choosing it loads the configuration's columns and filters.
        If Not ColTyp = "" Then
            OBJselector.SelectedNode = OBJselector.Nodes("Typ000000")
        ElseIf Not ColObj = "" Then
            OBJselector.SelectedNode = OBJselector.Nodes("Obj000000")
        ElseIf Not ColIFC = "" Then
            OBJselector.SelectedNode = OBJselector.Nodes("IFC000000")
        End If
        If OBJselector.SelectedNode IsNot Nothing Then
            OBJselectorToDo(OBJselector.SelectedNode)
        Else
            PlanungshasenObjekte()
        End If

        aktRowID = ""
        GridRowChange(-1)
        FormFrei()
        Me.Visible = True
        FormSplash.Hide()
    End Sub

    ''' <summary>
    ''' Restores the configuration last chosen (Settings/Config_Path of the user INI): "Privat"
    ''' stands for the user's own folder under Private, any other value is a folder under
    ''' Folder_Data; without one, the Default configuration is used.
    ''' </summary>
    Private Sub KonfigStart()
        Dim Pfad As String = Ini_USER.WertLesen("Settings", "Config_Path", "", 1024).Trim
        If Pfad = "Privat" Then
            Pfad = SprachInfo("Private") & "\" & User_Name
        ElseIf Pfad = "" OrElse Not Directory.Exists(Folder_Data & "\" & Pfad) Then
            Pfad = SprachInfo("Default")
        End If
        Konfig.Tag = Pfad
        Konfig.Text = Path.GetFileName(Pfad)
        If Pfad.EndsWith("\" & User_Name) Then Konfig.Text = SprachInfo("Private")
        ToolTipInfo.SetToolTip(Konfig, Pfad)
    End Sub

#Region "Sperren und Freigeben"

    ''' <summary>
    ''' Locks the window while a job runs: the window is covered by its own picture (Blender) with
    ''' the InfoBox showing nText, under nButton when one is given, else centred. nProgress shows
    ''' the progress bar (InfoProgress, which the job widens), nCancel the cancel button, which
    ''' sets InfoBoxCancel.
    ''' </summary>
    Public Sub FormSperren(nText As String, Optional nButton As Control = Nothing, Optional nProgress As Boolean = False, Optional nCancel As Boolean = False)
        InfoBoxCancel = False
        BlenderZeigen(1)
        Info.Text = nText
        InfoProgress.Width = 0
        InfoProgressHG.Visible = nProgress
        InfoCancel.Visible = nCancel
        If nButton IsNot Nothing Then
            Dim Punkt As Point = Blender.PointToClient(nButton.PointToScreen(New Point(0, nButton.Height)))
            InfoBox.Left = Math.Max(0, Math.Min(Punkt.X, Blender.Width - InfoBox.Width))
            InfoBox.Top = Math.Max(0, Math.Min(Punkt.Y + 2, Blender.Height - InfoBox.Height))
        Else
            InfoBox.Left = CInt((Blender.Width - InfoBox.Width) / 2)
            InfoBox.Top = CInt((Blender.Height - InfoBox.Height) / 2)
        End If
        InfoBox.Visible = True
        InfoBox.BringToFront()
        Me.Cursor = Cursors.WaitCursor
        Blender.Refresh()
    End Sub

    ''' <summary>
    ''' Ends the lock of FormSperren: the cover and the InfoBox go, the grids can be used again.
    ''' </summary>
    Public Sub FormFrei()
        InfoBox.Visible = False
        Blender.Visible = False
        Blender.Image = Nothing
        Me.Cursor = Cursors.Default
        GesamtAnz.Text = DatagridViewAuswertung.Rows.Count & " / " & If(dt Is Nothing, 0, dt.Rows.Count)
    End Sub

    ''' <summary>
    ''' Lays out the window's main parts, before and after a change of its panels: with nFertig
    ''' False the window only takes the opacity nDeckkraft (1 = as it is) while the caller changes
    ''' the panels; with True it is dimmed to nDeckkraft, the module strip (pan_Modul) is placed
    ''' along the left edge and the module pages (pan_Tab1 to pan_Tab3) fill the rest, the window
    ''' is drawn anew and shown fully again.
    ''' </summary>
    Private Sub FormRefresh(nFertig As Boolean, nDeckkraft As Double)
        Try
            Me.Opacity = Math.Max(0.1, Math.Min(1, nDeckkraft))
        Catch ex As Exception
        End Try
        If Not nFertig Then Exit Sub
        ' A window larger than the screen it is on is fitted into it, as Windows does with any
        ' window (Mono does not, and its larger font makes the designed window wider).
        Dim Schirm As Rectangle = Screen.FromControl(Me).WorkingArea
        If Me.WindowState = FormWindowState.Normal AndAlso (Me.Width > Schirm.Width OrElse Me.Height > Schirm.Height) Then
            Dim Breite As Integer = Math.Min(Me.Width, Schirm.Width)
            Dim Hoehe As Integer = Math.Min(Me.Height, Schirm.Height)
            Me.SetBounds(Math.Max(Schirm.Left, Math.Min(Me.Left, Schirm.Right - Breite)), Math.Max(Schirm.Top, Math.Min(Me.Top, Schirm.Bottom - Hoehe)), Breite, Hoehe)
        End If
        Dim Flaeche As Rectangle = Me.ClientRectangle
        pan_ModulTop.Left = 0
        pan_ModulTop.Top = 0
        pan_Modul.Left = 0
        pan_Modul.Top = 1
        pan_Modul.Height = Math.Max(0, Flaeche.Height - 1)
        For Each Seite As Panel In {pan_Tab1, pan_Tab2, pan_Tab3}
            Seite.Left = pan_Modul.Left + pan_Modul.Width
            Seite.Top = 0
            Seite.Width = Math.Max(0, Flaeche.Width - Seite.Left)
            Seite.Height = Flaeche.Height
        Next
        If Blender.Visible Then
            Blender.Width = Flaeche.Width
            Blender.Height = Flaeche.Height
        End If
        Me.PerformLayout()
        Me.Refresh()
        FensterSpeichern()
        Try
            Me.Opacity = 1
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the window's place and panel sizes in the user INI ([Program]) for FormInit to
    ''' restore: Width, Height, Left, Top, Panel1 (the left panel's width, negative while it is
    ''' closed), Panel2 (left upper panel), Panel3 (right lower panel), Panel4 (lower AVA panel).
    ''' Only a shown, normal window is kept: FormInit hides the window while it lays it out, so
    ''' that no half-made state is written.
    ''' </summary>
    Private Sub FensterSpeichern()
        If Not Me.Visible OrElse Me.WindowState <> FormWindowState.Normal OrElse Ini_USER Is Nothing Then Exit Sub
        Ini_USER.WertSchreiben("Program", "Width", Me.Width.ToString)
        Ini_USER.WertSchreiben("Program", "Height", Me.Height.ToString)
        Ini_USER.WertSchreiben("Program", "Left", Me.Left.ToString)
        Ini_USER.WertSchreiben("Program", "Top", Me.Top.ToString)
        Ini_USER.WertSchreiben("Program", "Panel1", If(If(But_PanelOnOff.Tag, "").ToString = "zu", "-", "") & PanelLinks.Width)
        Ini_USER.WertSchreiben("Program", "Panel2", PanelLinksOben.Height.ToString)
        Ini_USER.WertSchreiben("Program", "Panel3", PanelRechtsUnten.Height.ToString)
        Ini_USER.WertSchreiben("Program", "Panel4", G_Bottom.Height.ToString)
    End Sub

    ''' <summary>
    ''' A new window size lays the window out again.
    ''' </summary>
    Private Sub Form_Main_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If einlesen OrElse pan_Modul Is Nothing Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        FormRefresh(True, 1)
    End Sub

    ''' <summary>
    ''' Closing keeps the changed mappings and the window's place and panel sizes.
    ''' </summary>
    Private Sub Form_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If AVAprj <> "" AndAlso SaveFile Then FilterSave() : SaveFile = False
        FensterSpeichern()
    End Sub

    Private Sub BlenderZeigen(nDeckkraft As Double)
        Blender.Left = 0
        Blender.Top = 0
        Blender.Width = Me.ClientRectangle.Width
        Blender.Height = Me.ClientRectangle.Height
        Try
            If Me.Visible AndAlso Blender.Width > 0 AndAlso Blender.Height > 0 Then
                Dim Bild As New Bitmap(Blender.Width, Blender.Height)
                Blender.Visible = False
                Me.DrawToBitmap(Bild, New Rectangle(0, 0, Bild.Width, Bild.Height))
                If nDeckkraft < 1 Then
                    Using g As Graphics = Graphics.FromImage(Bild)
                        Using Weiss As New SolidBrush(Color.FromArgb(CInt(255 * (1 - Math.Max(0, nDeckkraft))), Color.White))
                            g.FillRectangle(Weiss, 0, 0, Bild.Width, Bild.Height)
                        End Using
                    End Using
                End If
                Blender.Image = Bild
            End If
        Catch ex As Exception
            Blender.Image = Nothing
        End Try
        Blender.Visible = True
        Blender.BringToFront()
    End Sub

#End Region

#Region "Layout"

    ''' <summary>
    ''' Places a tab of the module strip (pan_Modul) below the tab before it, or at the top when
    ''' there is none; neighbours share one pixel. A tab without text is a separator as high as a
    ''' splitter. All tabs are as wide as the first.
    ''' </summary>
    Private Sub TabControl_Top2Bottom(nTab As Button, nVorher As Button, nText As String)
        nTab.Text = nText
        nTab.Tag = nText
        nTab.Left = -1
        If nVorher Is Nothing Then
            nTab.AutoSize = True
            nTab.PerformLayout()
            Dim Breite As Integer = nTab.Width
            nTab.AutoSize = False
            nTab.Width = Breite
            nTab.Top = -1
        Else
            nTab.AutoSize = False
            nTab.Width = tab_TAB1.Width
            nTab.Top = nVorher.Top + If(nVorher.Visible, nVorher.Height - 1, 0)
        End If
        If nText = "" Then nTab.Height = SplitterSize
    End Sub

    ''' <summary>
    ''' Marks the header button of the left panel that is chosen and shows its list: active
    ''' columns, passive columns, all Allplan attributes, materials, outlines or the outline tree
    ''' (with the list of outlines to choose from).
    ''' </summary>
    Private Sub HeaderDef(nButton As Button)
        Dim Knoepfe() As Button = {SpaltenAktH, SpaltenPasH, SpaltenAllH, SpaltenMatH, GliederungenH, TreeH}
        Dim Listen() As Control = {SpaltenAktP, SpaltenPasP, SpaltenAll, SpaltenMat, Gliederungen, GliederTree}
        For i As Integer = 0 To Knoepfe.Length - 1
            If Knoepfe(i) Is nButton Then
                Knoepfe(i).BackColor = Color.White
                Knoepfe(i).FlatAppearance.BorderColor = Color.Silver
                Listen(i).Visible = True
                Listen(i).BringToFront()
            Else
                Knoepfe(i).BackColor = HeaderCol.BackColor
                Knoepfe(i).FlatAppearance.BorderColor = HeaderCol.BackColor
                Listen(i).Visible = False
            End If
        Next
        HeaderCol.Tag = nButton.Name
        ' The outline tree is chosen by its outline, in the list above it.
        GliederSelect.Visible = nButton Is TreeH
    End Sub

    ''' <summary>
    ''' Opens the help document whose path the menu entry carries in the program the system has
    ''' for it; where there is none, says so and names the document.
    ''' </summary>
    Private Sub HelpMenu_Click(sender As Object, e As EventArgs)
        Dim Datei As String = CType(sender, ToolStripItem).Tag.ToString
        If Not File.Exists(Datei) Then Exit Sub
        Try
            Process.Start(Datei)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & Datei, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
        End Try
    End Sub

#End Region

#Region "Objektauswahl und Attribute"

    ''' <summary>
    ''' Fills the object selector with the values of the type, object and IFC columns. Each list
    ''' starts with its unfiltered node (index 0); the node names are the kind (Typ, Obj, IFC)
    ''' followed by the six-digit index that OBJselectorToDo reads.
    ''' </summary>
    Private Sub objSel()
        OBJselector.BeginUpdate()
        OBJselector.Nodes.Clear()
        SelNode_OBJselector = Nothing
        objSelListe("Typ", ColTyp, AllplKey_Objekttyp)
        objSelListe("Obj", ColObj, AllplKey_Objektname)
        objSelListe("IFC", ColIFC, AllplKey_ObjekttypIFC)
        OBJselector.EndUpdate()
    End Sub

    Private Sub objSelListe(nArt As String, nSpalte As String, nTitel As String)
        If nSpalte = "" OrElse dt Is Nothing OrElse Not dt.Columns.Contains(nSpalte) Then Exit Sub
        Dim Wurzel As TreeNode = OBJselector.Nodes.Add(nArt & "000000", nTitel & " (" & SprachInfo("All") & ")")
        Dim Werte As New List(Of String)
        For Each Zeile As DataRow In dt.Rows
            Dim Wert As String = Zeile(nSpalte).ToString.Trim
            If Wert <> "" AndAlso Not Werte.Contains(Wert) Then Werte.Add(Wert)
        Next
        Werte.Sort(StringComparer.CurrentCultureIgnoreCase)
        For i As Integer = 0 To Werte.Count - 1
            Wurzel.Nodes.Add(nArt & Format(i + 1, "000000"), Werte(i))
        Next
        Wurzel.Expand()
    End Sub

    ''' <summary>
    ''' Fills the list of all Allplan attributes (SpaltenAll) with the visible attributes that are
    ''' not yet a column of the table; a node is named "A" and the attribute number, so that
    ''' SpaltenPasAkt can add it as a column.
    ''' </summary>
    Private Sub objAllpl()
        Dim Vorhanden As New List(Of String)
        For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
            Vorhanden.Add(Spalte.HeaderText)
        Next
        SpaltenAll.BeginUpdate()
        SpaltenAll.Nodes.Clear()
        Dim Liste As New List(Of Integer)
        For i As Integer = 0 To Allpl_AttributeName.Length - 1
            If Allpl_AttributeName(i).Trim = "" Then Continue For
            If Vorhanden.Contains(Allpl_AttributeName(i)) Then Continue For
            If i < Allpl_AttributVisible.Length AndAlso Allpl_AttributVisible(i).ToLower = "false" Then Continue For
            Liste.Add(i)
        Next
        Liste.Sort(Function(a, b) String.Compare(Allpl_AttributeName(a), Allpl_AttributeName(b), StringComparison.CurrentCultureIgnoreCase))
        For Each i As Integer In Liste
            Dim Knoten As TreeNode = SpaltenAll.Nodes.Add("A" & Allpl_AttributeNr(i), Allpl_AttributeName(i))
            Knoten.ToolTipText = Allpl_AttributeNr(i) & ": " & Allpl_AttributeName(i)
        Next
        SpaltenAll.EndUpdate()
    End Sub

    ''' <summary>
    ''' Makes a row the current one and shows its sub elements (the rows whose parent a2 is its
    ''' ID) in the SUB grid. -1 returns to the row last current (aktRowID), if it is still shown,
    ''' and else leaves no row selected.
    ''' </summary>
    Private Sub GridRowChange(nRow As Integer)
        If nRow = -1 Then
            DatagridViewAuswertung.ClearSelection()
            If aktRowID <> "" Then
                For Each Zeile As DataGridViewRow In DatagridViewAuswertung.Rows
                    If Zeile.Cells("a1").Value.ToString = aktRowID Then
                        nRow = Zeile.Index
                        Exit For
                    End If
                Next
            End If
        End If
        If nRow < 0 OrElse nRow >= DatagridViewAuswertung.Rows.Count Then
            aktRowID = ""
            If dvSUB IsNot Nothing Then dvSUB.RowFilter = "a2 = '" & Chr(1) & "'"
            Exit Sub
        End If
        Dim Zelle As DataGridViewCell = DatagridViewAuswertung.Rows(nRow).Cells("a1")
        If Zelle.Visible Then
            DatagridViewAuswertung.CurrentCell = Zelle
        Else
            ' With a1 hidden a shown cell of the row becomes current, chosen as by a row header's press
            ' (Form_Main.Tabelle.vb), so the table keeps its sideways position.
            Dim Erste As Integer = DatagridViewAuswertung.HitTest(DatagridViewAuswertung.RowHeadersWidth + 1, 1).ColumnIndex
            Dim Spalte As Integer = DatagridViewAuswertung.CurrentCellAddress.X
            Dim Abstand As Integer = If(Spalte < 0 OrElse Erste < 0, -1, DatagridViewAuswertung.Columns(Spalte).DisplayIndex - DatagridViewAuswertung.Columns(Erste).DisplayIndex)
            If Abstand < 0 OrElse Abstand >= DatagridViewAuswertung.DisplayedColumnCount(False) Then Spalte = Erste
            If Spalte >= 0 Then DatagridViewAuswertung.CurrentCell = DatagridViewAuswertung(Spalte, nRow)
        End If
        DatagridViewAuswertung.Rows(nRow).Selected = True
        aktRowID = Zelle.Value.ToString
        If dvSUB IsNot Nothing Then dvSUB.RowFilter = "a2 = '" & aktRowID.Replace("'", "''") & "'"
        SeitlichAusrichten(DatagridViewAuswertung, DatagridViewSUB)
    End Sub

#End Region

#Region "Spalten, Filter, Fuss"

    ''' <summary>
    ''' Brings the table in line with the active column list and the other grids in line with the
    ''' table: the checked nodes of SpaltenAkt are the visible columns, in the order of the list;
    ''' the filter, footer and SUB grids take each column's visibility, width and position. With
    ''' nRefresh the footer is recomputed and the grids redrawn; with nSpeichern the widths, order
    ''' and visibility are written to the configuration's column file (when it may be changed).
    ''' </summary>
    Public Sub SpaltenAktualisieren(nRefresh As Boolean, Optional nSpeichern As Boolean = True)
        With DatagridViewAuswertung
            If SpaltenAkt IsNot Nothing AndAlso SpaltenAkt.Nodes.Count > 0 Then
                For Each Knoten As TreeNode In SpaltenAkt.Nodes
                    If Knoten.Tag Is Nothing OrElse Not .Columns.Contains(Knoten.Tag.ToString) Then Continue For
                    Dim Spalte As DataGridViewColumn = .Columns(Knoten.Tag.ToString)
                    Spalte.Visible = Knoten.Checked
                    SpalteAnsEnde(Spalte)
                Next
            End If

            ' In the order shown, each column put behind the ones before it; the frozen ones stay in front.
            For Each Spalte As DataGridViewColumn In .Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).ToList
                For Each Raster As DataGridView In {DataGridViewFilter, DataGridViewFuss, DatagridViewSUB}
                    If Not Raster.Columns.Contains(Spalte.Name) Then Continue For
                    Dim Gleich As DataGridViewColumn = Raster.Columns(Spalte.Name)
                    Gleich.Visible = Spalte.Visible
                    Gleich.Width = Spalte.Width
                    If Not Spalte.Frozen Then SpalteAnsEnde(Gleich)
                    Gleich.Frozen = Spalte.Frozen
                Next
            Next

            If nSpeichern AndAlso Ini_edit AndAlso Ini_COLUMN.Pfad <> "" Then
                For Each Spalte As DataGridViewColumn In .Columns
                    If Strings.Left(Spalte.Name, 1) = "g" OrElse Spalte.Name = "a0" OrElse Spalte.Name = "a3" OrElse Spalte.Name = "a4" Then Continue For
                    Ini_COLUMN.WertSchreiben("Width", Spalte.HeaderText, Spalte.Width.ToString)
                    Ini_COLUMN.WertSchreiben("Order", Spalte.HeaderText, Spalte.DisplayIndex.ToString)
                    Ini_COLUMN.WertSchreiben("Visible", Spalte.HeaderText, If(Spalte.Visible, "1", "0"))
                Next
            End If
        End With

        If nRefresh Then
            FussRechnen(-1)
            DatagridViewAuswertung.Refresh()
            DataGridViewFilter.Refresh()
            DataGridViewFuss.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Puts the column behind all others of its grid. .NET's grid shifts the others; Mono's only
    ''' sorts by DisplayIndex, where the column may stay before the last one of the same index, so
    ''' there it takes one past the end.
    ''' </summary>
    Private Shared Sub SpalteAnsEnde(nSpalte As DataGridViewColumn)
        nSpalte.DisplayIndex = nSpalte.DataGridView.Columns.Count - 1
        If nSpalte.DisplayIndex < nSpalte.DataGridView.Columns.Count - 1 Then nSpalte.DisplayIndex = nSpalte.DataGridView.Columns.Count
    End Sub

    ''' <summary>
    ''' Computes the footer of the numeric columns over the rows shown, by the mode in FussSym.Tag:
    ''' SUM, AVG, MIN or MAX. nColumnIndex -1 computes every column, else only that one. Checkbox
    ''' columns and text columns stay empty.
    ''' </summary>
    Private Sub FussRechnen(nColumnIndex As Integer)
        If DataGridViewFuss.Rows.Count = 0 OrElse dvGRID Is Nothing Then Exit Sub
        Dim Art As String = If(FussSym.Tag Is Nothing, "SUM", FussSym.Tag.ToString.ToUpper)
        For Each Spalte As DataGridViewColumn In DatagridViewAuswertung.Columns
            If nColumnIndex > -1 AndAlso Spalte.Index <> nColumnIndex Then Continue For
            If Not DataGridViewFuss.Columns.Contains(Spalte.Name) Then Continue For
            Dim Zelle As DataGridViewCell = DataGridViewFuss.Rows(0).Cells(Spalte.Name)
            Zelle.Value = ""
            If TypeOf Spalte Is DataGridViewCheckBoxColumn Then Continue For
            Dim Typ As String = If(Spalte.Tag Is Nothing, "", Split(Spalte.Tag.ToString, "|")(0))
            If Typ <> "Int32" AndAlso Typ <> "Decimal" Then Continue For
            If Strings.Left(Spalte.Name, 1) = "a" OrElse Strings.Left(Spalte.Name, 1) = "g" Then Continue For

            Dim Anzahl As Integer = 0
            Dim Ergebnis As Decimal = 0
            For Each Zeile As DataRowView In dvGRID
                If IsDBNull(Zeile(Spalte.DataPropertyName)) Then Continue For
                Dim Wert As Decimal = CDec(Zeile(Spalte.DataPropertyName))
                If Anzahl = 0 Then
                    Ergebnis = Wert
                ElseIf Art = "MIN" Then
                    Ergebnis = Math.Min(Ergebnis, Wert)
                ElseIf Art = "MAX" Then
                    Ergebnis = Math.Max(Ergebnis, Wert)
                Else
                    Ergebnis += Wert
                End If
                Anzahl += 1
            Next
            If Anzahl = 0 Then Continue For
            If Art = "AVG" Then Ergebnis = Ergebnis / Anzahl
            Zelle.Value = Format(Ergebnis, If(Spalte.DefaultCellStyle.Format = "", "n" & DecimalDigits, Spalte.DefaultCellStyle.Format))
        Next
    End Sub

    ''' <summary>
    ''' Filters the table by the object selector's choice (objWhere), the global filter (sWhere)
    ''' and the entries of the filter row (see FilterBedingung), then returns to the row with ID
    ''' nRowID if it is still shown. With nNeu the filter row is read even while loading; with
    ''' nFussOnly only the footer is recomputed. The filter symbol shows whether the filter row or
    ''' the global filter filters.
    ''' </summary>
    Public Sub Filtern(nRowID As String, nNeu As Boolean, nFussOnly As Boolean)
        If dvGRID Is Nothing Then Exit Sub
        If einlesen AndAlso Not nNeu Then Exit Sub
        If Not nFussOnly Then
            Dim Bedingung As String = If(sWhere = "", "", "(" & sWhere & ") AND ")
            If DataGridViewFilter.Rows.Count > 0 Then
                For Each Spalte As DataGridViewColumn In DataGridViewFilter.Columns
                    Dim Eintrag As String = If(DataGridViewFilter.Rows(0).Cells(Spalte.Name).Value, "").ToString.Trim
                    If Eintrag = "" Then Continue For
                    Bedingung &= FilterBedingung(Spalte.Name, If(Spalte.Tag, "String").ToString, Eintrag) & " AND "
                Next
            End If
            Dim Gefiltert As Boolean = Bedingung <> ""
            Bedingung = If(objWhere, "") & Bedingung
            If Bedingung.EndsWith(" AND ") Then Bedingung = Strings.Left(Bedingung, Bedingung.Length - 5)
            Try
                dvGRID.RowFilter = Bedingung
                FilterSym.Tag = If(Gefiltert, "true", "false")
                FilterSym.BackgroundImage = If(Gefiltert, My.Resources.Res_Images.FilterAct, My.Resources.Res_Images.FilterDis)
            Catch ex As Exception
                ' An entry the filter cannot read leaves the table as it was.
                Info.Text = ex.Message
            End Try
        End If
        FussRechnen(-1)
        aktRowID = nRowID
        GridRowChange(-1)
        GesamtAnz.Text = DatagridViewAuswertung.Rows.Count & " / " & dt.Rows.Count
    End Sub

    ''' <summary>
    ''' The condition of one filter row entry for column nSpalte of type nTyp, as the program's
    ''' menus and dialogs write them: "IN (a|b|...)" (Form_Filter: text values in quotes, an empty
    ''' value for empty cells) is any of the values; "=''" is an empty cell, "&lt;&gt;''" a filled
    ''' one; "=", "&lt;&gt;", "&lt;", "&gt;", "&lt;=", "&gt;=" followed by a value compare (numbers as
    ''' numbers, text ignoring case, "=" and "&lt;&gt;" with * as wildcard); an entry starting
    ''' with LIKE, NOT LIKE, IS or NOT IN is SQL for the column; a number alone in a number column
    ''' is that number; any other text is contained in the cell (* as wildcard).
    ''' </summary>
    Public Shared Function FilterBedingung(nSpalte As String, nTyp As String, nEintrag As String) As String
        Dim Spalte As String = "[" & nSpalte & "]"
        Dim Text As String = "Convert(" & Spalte & ", 'System.String')"
        Dim Leer As String = "(" & Spalte & " IS NULL OR " & Text & " = '')"
        Dim Zahl As Boolean = InStr("|Int16|Int32|Int64|Integer|Long|Decimal|Double|Single|", "|" & nTyp & "|", CompareMethod.Text) > 0
        Dim Eintrag As String = nEintrag.Trim

        Dim Klammer As Integer = Eintrag.IndexOf("("c)
        If Klammer > 1 AndAlso Eintrag.EndsWith(")") AndAlso Eintrag.Substring(0, Klammer).Trim.ToUpper = "IN" Then
            Dim Werte As New List(Of String)
            Dim MitLeer As Boolean = False
            For Each Teil As String In Eintrag.Substring(Klammer + 1, Eintrag.Length - Klammer - 2).Split("|"c)
                Dim Wert As String = Teil.Trim
                If Wert.Length >= 2 AndAlso Wert.StartsWith("'") AndAlso Wert.EndsWith("'") Then Wert = Wert.Substring(1, Wert.Length - 2)
                If Wert = "" Then
                    MitLeer = True
                ElseIf Zahl Then
                    Werte.Add(FilterZahl(Wert))
                Else
                    Werte.Add("'" & Wert.Replace("'", "''") & "'")
                End If
            Next
            Dim Teile As New List(Of String)
            If Werte.Count > 0 Then Teile.Add(If(Zahl, Spalte, Text) & " IN (" & String.Join(", ", Werte) & ")")
            If MitLeer Then Teile.Add(Leer)
            Return "(" & String.Join(" OR ", Teile) & ")"
        End If

        For Each Wort As String In {"LIKE ", "NOT LIKE ", "IS ", "NOT IN "}
            If Eintrag.ToUpper.StartsWith(Wort) Then Return "(" & Spalte & " " & Eintrag & ")"
        Next

        Dim Op As String = OperatorAbtrennen(Eintrag)
        If Eintrag = "''" Then Eintrag = ""
        If Eintrag = "" AndAlso (Op = "=" OrElse Op = "<>") Then Return If(Op = "=", Leer, "(NOT " & Leer & ")")

        Dim Nummer As Decimal
        If Zahl AndAlso FilterZahlLesen(Eintrag, Nummer) Then
            Return "(" & Spalte & " " & If(Op = "", "=", Op) & " " & Nummer.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
        End If
        Dim Muster As Boolean = Op = "" OrElse Eintrag.Contains("*")
        If Muster AndAlso (Op = "" OrElse Op = "=" OrElse Op = "<>") Then
            ' A DataView takes wildcards only at a pattern's ends: an inner * splits it into two.
            Dim Maske As String = Eintrag.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "%' AND " & Text & " LIKE '%")
            If Op = "" Then Maske = "%" & Maske & "%"
            Return "(" & If(Op = "<>", "NOT ", "") & "(" & Text & " LIKE '" & Maske & "'))"
        End If
        Return "(" & Text & " " & Op & " '" & Eintrag.Replace("'", "''") & "')"
    End Function

    ' A number of a filter entry, written with the user's or the invariant decimal separator and
    ' no thousands separators, as the filter dialog lists them ("#0.000").
    Private Shared Function FilterZahlLesen(nText As String, ByRef nZahl As Decimal) As Boolean
        Dim Art As Globalization.NumberStyles = Globalization.NumberStyles.Float
        Return Decimal.TryParse(nText, Art, Globalization.CultureInfo.CurrentCulture, nZahl) OrElse
            Decimal.TryParse(nText, Art, Globalization.CultureInfo.InvariantCulture, nZahl)
    End Function

    Private Shared Function FilterZahl(nText As String) As String
        Dim Zahl As Decimal
        If FilterZahlLesen(nText, Zahl) Then Return Zahl.ToString(Globalization.CultureInfo.InvariantCulture)
        Return "'" & nText.Replace("'", "''") & "'"
    End Function

#End Region

#Region "Spaltenlisten"

    ' The active column list: a check shows or hides the column, a drag orders the columns, a
    ' click on a node shows its column in the table.
    Private Sub SpaltenAkt_AfterCheck(sender As Object, e As TreeViewEventArgs)
        If einlesen Then Exit Sub
        SpaltenAktualisieren(True, True)
    End Sub

    Private Sub SpaltenAkt_DragDrop(sender As Object, e As DragEventArgs)
        TreeDrag.TreeDragDrop(SpaltenAkt, e)
        ' The list's new order is the one SpaltenAnzeige sorts by when the list is built again.
        For Each Knoten As TreeNode In SpaltenAkt.Nodes
            ColActArray.Find(Function(s) s.ColName = Knoten.Tag.ToString).ColOrder = Format(Knoten.Index, "000000") & "|" & Knoten.Text
        Next
        SpaltenAktualisieren(True, True)
    End Sub

    Private Sub SpaltenAkt_DragEnter(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub SpaltenAkt_DragOver(sender As Object, e As DragEventArgs)
        TreeDrag.TreeDragOver(SpaltenAkt, e)
    End Sub

    Private Sub SpaltenAkt_ItemDrag(sender As Object, e As ItemDragEventArgs)
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub SpaltenAkt_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        SpaltenAkt.SelectedNode = e.Node
    End Sub

    Private Sub SpaltenAkt_AfterSelect(sender As Object, e As TreeViewEventArgs)
        SpalteZeigen(e.Node)
    End Sub

    Private Sub SpaltenAkt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        SpaltenAkt.SelectedNode = Nothing
    End Sub

    ' The passive column list: a double click (or a click with the right button) makes the
    ' column active again.
    Private Sub SpaltenPas_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        SpaltenPas.SelectedNode = e.Node
    End Sub

    Private Sub SpaltenPas_AfterSelect(sender As Object, e As TreeViewEventArgs)
        SpalteZeigen(e.Node)
    End Sub

    Private Sub SpaltenPas_MouseDown(sender As Object, e As MouseEventArgs)
        Dim Knoten As TreeNode = SpaltenPas.GetNodeAt(e.Location)
        If Knoten Is Nothing Then Exit Sub
        If e.Clicks = 2 OrElse e.Button = MouseButtons.Right Then SpaltenPasAkt(Knoten, "1")
    End Sub

    Private Sub SpaltenPas_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        SpaltenPas.SelectedNode = Nothing
    End Sub

    Private Sub SpalteZeigen(nKnoten As TreeNode)
        If nKnoten Is Nothing OrElse nKnoten.Tag Is Nothing Then Exit Sub
        Dim Name As String = nKnoten.Tag.ToString
        If Not DatagridViewAuswertung.Columns.Contains(Name) Then Exit Sub
        Dim Spalte As DataGridViewColumn = DatagridViewAuswertung.Columns(Name)
        If Spalte.Visible AndAlso Not Spalte.Frozen Then DatagridViewAuswertung.FirstDisplayedScrollingColumnIndex = Spalte.Index
    End Sub

#End Region

End Class
