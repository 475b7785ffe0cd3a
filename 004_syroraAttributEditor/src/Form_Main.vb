' Lays out and fills the main window: it chains the top tabs by application mode, restores the
' window's size, position and panel sizes from Ini_USER, and builds the configuration tree and the
' phase list from folders under Folder_Data. It then rebuilds the two column tree views, places
' every header button and grid by its neighbour's coordinates, and shows optional buttons only
' when their files, licence or App_Type allow it. Calling FormInit(True) skips the first block, so
' tabs and saved geometry stay as they are and the rest is laid out again. It ends with
' SpaltenAktualisieren, FussRechnen and FormRefresh, and a single Try turns any failure into a
' debug print.
Option Explicit On
Option Strict Off
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Win32
Imports EvteRio.Windows.iGridLib
Imports System.Runtime.InteropServices

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form


#Region "Initialisierung"
    ''' <summary>
    ''' With Refresh False (the default), the first block also chains the tabs, sets the title and
    ''' icon and restores saved geometry. With True, only the layout from the Fokus line onward
    ''' runs, which includes rebuilding the tree views, the phase list and the help menu. Any
    ''' exception ends the method at the failing step, so everything after that step keeps its
    ''' previous state.
    ''' </summary>
    Private Sub FormInit(ByVal Optional Refresh As Boolean = False)

        ' i and ii first hold the summed width of all screens and the smallest screen height;
        ' after that, i is reused as a loop index.
        Dim i, ii As Integer
        Dim cC As String

        ' One Try covers the whole method, and the Catch only prints a fixed text. An error
        ' therefore silently skips all remaining layout, including the FormRefresh call at the
        ' end.
        Try
            If Refresh = False Then
                '---------------
                '------------- Top-Menü Tab ---1---
                '---------------
                ' TAB1 steht neu für Allplan!
                TabControl_Top2Bottom(tab_TAB1, Nothing, "Allplan")
                ' Each call after the first passes the previously placed tab as its second
                ' argument. This builds the order TAB1, separator, the interface tabs, the second
                ' separator, TAB2 and TAB3.
                TabControl_Top2Bottom(tab_TABtrenner1, tab_TAB1, "")
                ' For App_Type values other than these two, neither branch runs and no interface
                ' tab is chained here.
                If App_Type = App_TypeName.syrora Then
                    ' The ÖNORM tab appears in syrora mode only when a file named ONORM.visible
                    ' sits in the startup folder. Without it, Excel chains directly to GAEB.
                    If IO.File.Exists(Application.StartupPath & "\" & "ONORM.visible") Then
                        TabControl_Top2Bottom(tab_TABgaeb, tab_TABtrenner1, "GAEB")
                        TabControl_Top2Bottom(tab_TABonorm, tab_TABgaeb, "ÖNORM")
                        TabControl_Top2Bottom(tab_TABexcel, tab_TABonorm, "Excel")
                    Else
                        tab_TABonorm.Visible = False
                        TabControl_Top2Bottom(tab_TABgaeb, tab_TABtrenner1, "GAEB")
                        TabControl_Top2Bottom(tab_TABexcel, tab_TABgaeb, "Excel")
                    End If
                ElseIf App_Type = App_TypeName.AllplanAT Then
                    ' In AllplanAT mode tab_TABgaeb is hidden, and tab_TABonorm follows the first
                    ' separator directly.
                    tab_TABgaeb.Visible = False
                    'Jetzt auch Onorm bzw. Excel Einlesen
                    TabControl_Top2Bottom(tab_TABonorm, tab_TABtrenner1, "ÖNORM")
                    TabControl_Top2Bottom(tab_TABexcel, tab_TABonorm, "Excel")
                End If
                ' In both branches tab_TABexcel is the last interface tab, so the second separator
                ' is always chained after it.
                TabControl_Top2Bottom(tab_TABtrenner2, tab_TABexcel, "")
                TabControl_Top2Bottom(tab_TAB2, tab_TABtrenner2, SprachInfo("BillOfQuantity"))
                TabControl_Top2Bottom(tab_TAB3, tab_TAB2, SprachInfo("Assignment"))

                ' These three tabs are chained so their places are fixed, but they start hidden.
                tab_TABtrenner2.Visible = False
                tab_TAB2.Visible = False
                tab_TAB3.Visible = False

                ToolTipInfo.SetToolTip(tab_TABgaeb, SprachInfo("Interface") & ": GAEB")
                ToolTipInfo.SetToolTip(tab_TABonorm, SprachInfo("Interface") & ": ÖNORM")
                ToolTipInfo.SetToolTip(tab_TABexcel, SprachInfo("Interface") & ": Excel")

                ' pan_ModulTop is a 1-pixel strip at the very top, and pan_Modul starts right
                ' below it at Top 1. Both are one pixel narrower than tab_TAB1.
                pan_ModulTop.Left = 0
                pan_ModulTop.Top = 0
                pan_ModulTop.Height = 1
                pan_ModulTop.Width = tab_TAB1.Width - 1
                pan_ModulTop.Visible = True

                pan_Modul.Left = 0
                pan_Modul.Top = 1
                pan_Modul.Width = tab_TAB1.Width - 1
                pan_Modul.Visible = True

                ' A_TAB1 sits at -1,-1 so its border runs off the edge. A_TAB2 starts one pixel
                ' before A_TAB1 ends, so the two share a border line; for example, with
                ' A_TAB1.Width 80, A_TAB2.Left = -1 + 80 - 1 = 78.
                A_TAB1.Top = -1
                A_TAB1.Left = -1
                A_TAB1.FlatAppearance.BorderColor = Color.Silver

                A_TAB2.Top = -1
                A_TAB2.Left = A_TAB1.Left + A_TAB1.Width - 1
                A_TAB2.FlatAppearance.BorderColor = Color.Silver

                A_Pan.Left = 0
                A_Pan.Top = 0
                ' The height is assigned twice with the same value; the second assignment changes
                ' nothing.
                A_Pan.Height = A_TAB1.Height - 1
                A_Pan.Visible = True
                A_Pan.Height = A_TAB1.Height - 1

                '------      Header Programmtitel

                cC = Ini_USER.WertLesen("Program", "Header").Trim

                ' The four splitter strips all use the shared SplitterSize, which also sizes the
                ' separator buttons further down.
                PanelSplit.Height = SplitterSize
                PanelLinksSplit.Height = SplitterSize
                PanelRechtsSplit.Height = SplitterSize
                G_Split.Height = SplitterSize

                'fuer die Hilfemenüs
                SubMenu = New ContextMenuStrip
                ' The menu font is scaled by SchriftSize, for example 8.25 * 1.2 = 9.9 points; at
                ' exactly 1 the default font is kept.
                If SchriftSize <> 1 Then SubMenu.Font = New Font(SubMenu.Font.Name, CSng(SubMenu.Font.Size * SchriftSize))

                '------- Formatierung Form

                PrgTitle = App_Title & " " & App_Version

                ' Title precedence: a non-empty, trimmed Header value read earlier into cC wins.
                ' Otherwise version "2013" shows App_Title alone, and any other version shows
                ' App_Title, a space and App_Version.
                If cC <> "" Then
                    PrgTitle = cC
                ElseIf App_Version = "2013" Then
                    PrgTitle = App_Title
                End If

                Me.Text = PrgTitle

                'icon
                Me.Icon = My.Resources.Res_Images.syrora

                ' The form stays hidden while its size and position are applied below.
                Me.Visible = False

                'Size,... sind im Designer vorgegeben und
                'deaktivieren, damit formrefresh nicht einen ungültigen Status speichert
                cC = Ini_USER.WertLesen("Program", "Width")
                ' A missing or non-numeric Width or Height keeps the size from the designer; the
                ' same check guards Left and Top.
                If IsNumeric(cC) Then Me.Width = CInt(cC)
                cC = Ini_USER.WertLesen("Program", "Height")
                If IsNumeric(cC) Then Me.Height = CInt(cC)
                cC = Ini_USER.WertLesen("Program", "Left")

                If IsNumeric(cC) Then
                    Me.Left = CInt(cC)
                Else
                    ' Without a saved Left the form is centred on the primary screen, for example
                    ' (1920 - 1200) / 2 = 360. CInt rounds a .5 result to the nearest even number.
                    Me.Left = CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)
                End If
                cC = Ini_USER.WertLesen("Program", "Top")
                If IsNumeric(cC) Then
                    Me.Top = CInt(cC)
                Else
                    Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)
                End If

                ' ii starts at 99999 so that the first screen's height always replaces it.
                i = 0
                ii = 99999

                ' i becomes the sum of all screen widths and ii the smallest screen height. For
                ' example, screens 1920x1080 and 1280x1024 give i = 3200 and ii = 1024.
                For Each F In Screen.AllScreens
                    i += F.Bounds.Width
                    If F.Bounds.Height < ii Then ii = F.Bounds.Height
                Next

                ' The form is first kept at or above 0,0, then pulled back so its right and bottom
                ' edges stay inside i and ii. For example, Left 3000 with Width 800 against i =
                ' 3200 becomes Left 2400.
                If Me.Left < 0 Then Me.Left = 0
                If Me.Top < 0 Then Me.Top = 0
                If Me.Left + Me.Width > i Then Me.Left = i - Me.Width
                If Me.Top + Me.Height > ii Then Me.Top = ii - Me.Height

                cC = Ini_USER.WertLesen("Program", "Panel1")

                ' The sign of Panel1 stores the collapsed state and its magnitude stores the
                ' width. "-250" sets width 250 with the left panel hidden and Tag "zu"; "250"
                ' shows the panel with Tag "auf". A non-numeric value hides the panel and leaves
                ' its designer width.
                If IsNumeric(cC) Then
                    PanelLinks.Width = Math.Abs(CInt(cC))
                    ' The button image shows the opposite state to the Tag, so a "zu" Tag pairs
                    ' with the "auf" image and the reverse.
                    If Strings.Left(cC, 1) = "-" Then
                        But_PanelOnOff.Tag = "zu"
                        But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.auf
                        PanelLinks.Visible = False
                        PanelSplit.Visible = False
                    Else
                        But_PanelOnOff.Tag = "auf"
                        But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.zu
                        PanelLinks.Visible = True
                        PanelSplit.Visible = True
                    End If
                Else
                    But_PanelOnOff.Tag = "zu"
                    But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.auf
                    PanelLinks.Visible = False
                    PanelSplit.Visible = False
                End If

                cC = Ini_USER.WertLesen("Program", "Panel2")
                ' Panel2 restores only the height of PanelLinksOben; any minus sign is dropped by
                ' Math.Abs.
                If IsNumeric(cC) Then PanelLinksOben.Height = Math.Abs(CInt(cC))

                ' The default "100" applies only when the key is missing; a value that is present
                ' but not numeric sets the lower right panel to 0 height.
                cC = Ini_USER.WertLesen("Program", "Panel3", "100")
                If IsNumeric(cC) Then
                    PanelRechtsUnten.Height = Math.Abs(CInt(cC))
                Else
                    PanelRechtsUnten.Height = 0
                End If

                ' Unlike Panel3, a non-numeric Panel4 falls back to 100 instead of 0.
                cC = Ini_USER.WertLesen("Program", "Panel4", "100")
                If IsNumeric(cC) Then
                    G_Bottom.Height = Math.Abs(CInt(cC))
                Else
                    G_Bottom.Height = 100
                End If

            End If ' Falls False

            ' Fokus stays on the form but is moved far above the visible area.
            Fokus.Top = -1000

            '------------------ Links Obere 1-3 Headerzeile kompl. eingefuellt

            Fav.Left = PanelLinks.Width - Fav.Width
            ' Fav is kept at the right edge of the left panel, since its Left is derived from
            ' PanelLinks.Width.
            Fav.Top = 1

            'Im Moment immer von den Strukturen ausgehen
            '-----------------Anpasssen catalog = Ap_Strukturen
            Planungsphasen.Top = 1
            ' The phase selector spans the left panel. Its selection is cleared before its items
            ' are rebuilt further down.
            Planungsphasen.Left = 0
            Planungsphasen.Width = PanelLinks.Width
            Planungsphasen.SelectedIndex = -1

            Konfig.Top = 1
            Konfig.Left = 0
            Konfig.Width = PanelLinks.Width

            ' MatSelectH is reduced to a 1-pixel line.
            MatSelectH.Height = 1

            ' In AllplanAT mode the phase and material selectors are shown and the configuration
            ' tree is hidden; the folder checks in the Else branch are not made.
            If App_Type = App_TypeName.AllplanAT Then
                HeaderLinks.Height = Planungsphasen.Height + 2
                Planungsphasen.Visible = True
                MatSelectH.Visible = True
                MatSelect.Visible = True
                Konfig.Visible = False
            Else
                'Jetzt kann es Root oder User sein
                If Not (Not Directory.Exists(Folder_Data & "\" & SprachInfo("Supplier")) AndAlso
                    Not Directory.Exists(Folder_Data & "\" & SprachInfo("Office"))) OrElse
                    Directory.Exists(Folder_Data & "\" & SprachInfo("Private")) Then
                    'BETA neu Format  Verzeichnisstruktur
                    HeaderLinks.Height = Planungsphasen.Height + 2
                    ' This branch runs when at least one of the Supplier, Office or Private
                    ' folders exists under Folder_Data, because the negated And of two negations
                    ' reduces to an Or.
                    Planungsphasen.Visible = False
                    MatSelectH.Visible = False
                    MatSelect.Visible = False

                    Konfig.Visible = True
                    ' BeginUpdate is paired with the EndUpdate after the colouring loop, so the
                    ' tree redraws once after all nodes are in.
                    KonfigTree.BeginUpdate()
                    ' The Default node is always added first, and Private only when its folder
                    ' exists; neither gets subfolders added.
                    KonfigTree.AddTreeNodeFullPath(SprachInfo("Default"))
                    If Directory.Exists(Folder_Data & "\" & SprachInfo("Private")) Then
                        KonfigTree.AddTreeNodeFullPath(SprachInfo("Private"))
                    End If
                    '---------Supplier oder Office
                    If Directory.Exists(Folder_Data & "\" & SprachInfo("Supplier")) Then
                        KonfigTree.AddTreeNodeFullPath(SprachInfo("Supplier"))
                        Dim rn As TreeNode = Nothing
                        ' All subfolders at every depth are read and sorted, so a parent path,
                        ' being a prefix of its children's paths, is added before them.
                        Dim sa As String() = Directory.GetDirectories(Folder_Data & "\" & SprachInfo("Supplier"), "*", SearchOption.AllDirectories)
                        Array.Sort(sa)
                        ' UBound of an empty array is -1, so a Supplier folder without subfolders
                        ' adds no nodes.
                        For i = 0 To UBound(sa)
                            ' Only paths under Folder_Data, compared case-insensitively, are
                            ' added. The node path is the remainder after Folder_Data and the
                            ' backslash, for example C:\Data\X\Y with Folder_Data C:\Data gives
                            ' X\Y; the "/" Mono puts between subfolders counts as a backslash.
                            If Strings.Left(sa(i), Folder_Data.Length).ToLower = Folder_Data.ToLower Then
                                rn = KonfigTree.AddTreeNodeFullPath(Strings.Right(sa(i), sa(i).Length - Folder_Data.Length - 1).Replace("/", "\"))
                                ' A Nothing result from AddTreeNodeFullPath is skipped; any node
                                ' returned takes the tree's normal ForeColor.
                                If Not IsNothing(rn) Then rn.ForeColor = KonfigTree.ForeColor
                            End If
                        Next
                    End If
                    '--------------Office
                    If Directory.Exists(Folder_Data & "\" & SprachInfo("Office")) Then
                        ' Office folders get exactly the same treatment as Supplier folders above.
                        KonfigTree.AddTreeNodeFullPath(SprachInfo("Office"))
                        Dim rn As TreeNode = Nothing
                        Dim sa As String() = Directory.GetDirectories(Folder_Data & "\" & SprachInfo("Office"), "*", SearchOption.AllDirectories)
                        Array.Sort(sa)
                        For i = 0 To UBound(sa)
                            If Strings.Left(sa(i), Folder_Data.Length).ToLower = Folder_Data.ToLower Then
                                rn = KonfigTree.AddTreeNodeFullPath(Strings.Right(sa(i), sa(i).Length - Folder_Data.Length - 1).Replace("/", "\"))
                                If Not IsNothing(rn) Then rn.ForeColor = KonfigTree.ForeColor
                            End If
                        Next
                    End If
                    ' Each root that has children is expanded, greyed and passed to
                    ' FindRecursiveColor. Roots without children, such as Default, keep their
                    ' normal colour.
                    For Each r As TreeNode In KonfigTree.Nodes
                        If r.Nodes.Count > 0 Then
                            r.Expand()
                            r.ForeColor = Color.Gray
                            FindRecursiveColor(r)
                        End If
                    Next
                    KonfigTree.EndUpdate()
                Else
                    ' With none of the three folders present, the left header shrinks to a 1-pixel
                    ' line and every selector is hidden.
                    HeaderLinks.Height = 1
                    Planungsphasen.Visible = False
                    MatSelectH.Visible = False
                    MatSelect.Visible = False
                    Konfig.Visible = False

                End If
            End If

            ToolTipInfo.SetToolTip(Planungsphasen, SprachInfo("Phases"))
            ToolTipInfo.SetToolTip(MatSelect, SprachInfo("Materials"))


            'Jetzt die Phasen nochmal deklarieren
            With Me.Planungsphasen
                ' The list is rebuilt in this order: a blank entry at index 0, the supplier phase
                ' folder names, a separator, then the owner phase folder names. sorter serves as a
                ' scratch list whose Items order is copied into the selector.
                .BeginUpdate()
                .Items.Clear()
                .Items.Add("")
                ' OBjSelectorID ends as the index of the last supplier phase. For example, three
                ' supplier folders fill items 1 to 3, giving 3; with none it stays 0.
                OBjSelectorID = 0
                With sorter
                    .Items.Clear()
                    If Directory.Exists(Folder_Data & "\" & SprachInfo("Phases") & "\" & SprachInfo("PhasesSupplier")) Then
                        ' cC is reused as the loop variable. Its header text was consumed earlier,
                        ' so overwriting it here is harmless.
                        For Each cC In Directory.GetDirectories(Folder_Data & "\" & SprachInfo("Phases") & "\" & SprachInfo("PhasesSupplier"))
                            Dim dirinfo As New System.IO.DirectoryInfo(cC)
                            .Items.Add(dirinfo.Name)
                        Next
                    End If
                End With

                ' The blank entry sits at index 0, so supplier item i lands at index i + 1, which
                ' is the value kept in OBjSelectorID.
                For i = 0 To sorter.Items.Count - 1
                    .Items.Add(sorter.Items(i))
                    OBjSelectorID = i + 1
                Next

                'dahinter mit einem neuen Balken versehen, dass kommt dann im Filter vor
                With sorter
                    .Items.Clear()
                    If Directory.Exists(Folder_Data & "\" & SprachInfo("Phases") & "\" & SprachInfo("PhasesOwner")) Then
                        For Each cC In Directory.GetDirectories(Folder_Data & "\" & SprachInfo("Phases") & "\" & SprachInfo("PhasesOwner"))
                            Dim dirinfo As New System.IO.DirectoryInfo(cC)
                            .Items.Add(dirinfo.Name)
                        Next
                    End If
                End With

                For i = 0 To sorter.Items.Count - 1
                    ' The separator, 20 copies of Chr(151), is added only before the first owner
                    ' phase and only when supplier phases exist. Two supplier and one owner folder
                    ' give "", s1, s2, separator, o1. No supplier folders give "", o1, o2 with no
                    ' separator.
                    If i = 0 AndAlso .Items.Count > 1 Then .Items.Add(New String(Chr(151), 20))
                    .Items.Add(sorter.Items(i))
                Next

                .EndUpdate()
            End With
            '-------------------Spaltenauswahl

            'I-Header 1 (icon nach unten)
            HeaderCol.Height = SplitterSize + SpaltenAktH.Height
            ' The icon row starts below a SplitterSize strip, which is why HeaderCol is that strip
            ' plus one icon header tall.
            SpaltenAktH.Top = SplitterSize
            SpaltenAktH.Left = 0
            SpaltenAktP.BackColor = Color.White
            SpaltenAktP.Dock = DockStyle.Fill
            SpaltenAktP.Visible = True

            ' A fresh SpaltenAkt is created on every call and any previous one is disposed first.
            ' A refresh therefore does not stack a second tree in SpaltenAktP, and the handlers
            ' below are attached once per instance.
            If SpaltenAkt IsNot Nothing Then SpaltenAkt.Dispose()
            SpaltenAkt = New MyAtribEditorControls.MultiSelectTreeview
            SpaltenAkt.AllowDrop = True
            SpaltenAkt.BackColor = Color.White
            SpaltenAkt.BorderStyle = System.Windows.Forms.BorderStyle.None
            ' Only SpaltenAkt shows check boxes; SpaltenPas below is built without them.
            SpaltenAkt.CheckBoxes = True
            SpaltenAkt.ForeColor = Color.Black
            SpaltenAkt.ImageIndex = 0
            SpaltenAkt.ImageList = SpaltenImage
            SpaltenAkt.Indent = 16
            SpaltenAkt.Location = New Point(10, 130)
            SpaltenAkt.SelectedImageIndex = 0
            SpaltenAkt.ShowLines = False
            SpaltenAkt.ShowNodeToolTips = True
            SpaltenAkt.ShowRootLines = False
            SpaltenAkt.Size = New System.Drawing.Size(100, 100)
            SpaltenAkt.TabIndex = 5
            SpaltenAkt.TabStop = False
            SpaltenAkt.Tag = ""
            SpaltenAkt.Visible = True
            SpaltenAktP.Controls.Add(Me.SpaltenAkt)
            ' Docking to Fill happens after the control is added, so the Location and Size set
            ' above are overridden by the panel's area.
            SpaltenAkt.Dock = DockStyle.Fill
            '---------- arbeitet mit summit check -> und ein eigenes Setzen aller ChilNodes findet nicht mehr statt
            AddHandler SpaltenAkt.AfterCheck, AddressOf SpaltenAkt_AfterCheck
            AddHandler SpaltenAkt.DragDrop, AddressOf SpaltenAkt_DragDrop
            AddHandler SpaltenAkt.DragEnter, AddressOf SpaltenAkt_DragEnter
            ' DragOver has two handlers: SpaltenAkt_DragEnter and then SpaltenAkt_DragOver, both
            ' run on every DragOver event.
            AddHandler SpaltenAkt.DragOver, AddressOf SpaltenAkt_DragEnter
            AddHandler SpaltenAkt.DragOver, AddressOf SpaltenAkt_DragOver
            AddHandler SpaltenAkt.ItemDrag, AddressOf SpaltenAkt_ItemDrag
            AddHandler SpaltenAkt.NodeMouseClick, AddressOf SpaltenAkt_NodeMouseClick
            AddHandler SpaltenAkt.AfterSelect, AddressOf SpaltenAkt_AfterSelect
            AddHandler SpaltenAkt.Validating, AddressOf SpaltenAkt_Validating

            ' The tooltip is text 111, a tab and a line break, a row of 50 ChrW(175) characters,
            ' then text 115 after a carriage return.
            ToolTipInfo.SetToolTip(SpaltenAktH, SprachInfo(111) & " " & vbTab & vbCrLf & New String(ChrW(175), 50) & vbCr & SprachInfo(115))

            'I-Header 2 (icon nach unten)
            'im Background
            SpaltenPasH.Top = SpaltenAktH.Top
            ' Each header icon starts one pixel before the previous one ends, so neighbouring
            ' borders overlap.
            SpaltenPasH.Left = SpaltenAktH.Left + SpaltenAktH.Width - 1

            SpaltenPasP.BackColor = Color.White
            SpaltenPasP.Dock = DockStyle.Fill
            ' Only SpaltenAktP starts visible; the panels of the other header icons start hidden.
            SpaltenPasP.Visible = False

            If SpaltenPas IsNot Nothing Then SpaltenPas.Dispose()
            SpaltenPas = New MyAtribEditorControls.MultiSelectTreeview
            SpaltenPas.AllowDrop = True
            SpaltenPas.BackColor = Color.White
            SpaltenPas.BorderStyle = System.Windows.Forms.BorderStyle.None
            SpaltenPas.ForeColor = Color.Black
            SpaltenPas.ImageIndex = 0
            SpaltenPas.ImageList = SpaltenImage
            SpaltenPas.Indent = 16
            SpaltenPas.Location = New Point(30, 150)
            SpaltenPas.SelectedImageIndex = 0
            SpaltenPas.ShowLines = False
            SpaltenPas.ShowNodeToolTips = True
            SpaltenPas.ShowRootLines = False
            SpaltenPas.Size = New System.Drawing.Size(100, 100)
            SpaltenPas.TabIndex = 9
            SpaltenPas.TabStop = False
            SpaltenPas.Tag = ""
            SpaltenPas.Visible = True
            SpaltenPasP.Controls.Add(Me.SpaltenPas)
            SpaltenPas.Dock = DockStyle.Fill
            AddHandler SpaltenPas.NodeMouseClick, AddressOf SpaltenPas_NodeMouseClick
            AddHandler SpaltenPas.AfterSelect, AddressOf SpaltenPas_AfterSelect
            AddHandler SpaltenPas.MouseDown, AddressOf SpaltenPas_MouseDown
            AddHandler SpaltenPas.Validating, AddressOf SpaltenPas_Validating

            ToolTipInfo.SetToolTip(SpaltenPasH, SprachInfo(112) & " " & vbTab & vbCrLf & New String(ChrW(175), 50) & vbCr & SprachInfo(116))

            'I-Header 3 (icon nach unten)
            'im Background
            SpaltenMatH.Top = SpaltenAktH.Top
            SpaltenMatH.Left = SpaltenPasH.Left + SpaltenPasH.Width - 1

            ToolTipInfo.SetToolTip(SpaltenMatH, SprachInfo(113) & " " & vbTab & vbCrLf & New String(ChrW(175), 50))

            SpaltenMat.BackColor = Color.White
            SpaltenMat.Dock = DockStyle.Fill

            SpaltenMat.Visible = False


            'I-Header 3.1 (icon nach unten)
            'im Background
            SpaltenAllH.Top = SpaltenAktH.Top
            ' SpaltenAllH is first placed in the same slot as SpaltenMatH. In AllplanAT mode it
            ' then moves after SpaltenMatH; otherwise SpaltenMatH is hidden and SpaltenAllH keeps
            ' that slot.
            SpaltenAllH.Left = SpaltenPasH.Left + SpaltenPasH.Width - 1
            ToolTipInfo.SetToolTip(SpaltenAllH, SprachInfo(114) & " " & SprachInfo(117) & vbTab & vbCrLf & New String(ChrW(175), 50) & vbCr & SprachInfo(118))

            SpaltenAll.BackColor = Color.White
            SpaltenAll.Dock = DockStyle.Fill

            SpaltenAll.Visible = False

            If App_Type = App_TypeName.AllplanAT Then
                SpaltenAllH.Left = SpaltenMatH.Left + SpaltenMatH.Width - 1
            Else
                SpaltenMatH.Visible = False
            End If


            'I-Header 4 (icon nach unten)
            'im Background
            GliederungenH.Top = SpaltenAktH.Top
            ' GliederungenH is placed after SpaltenAllH, so its position follows the App_Type
            ' decision just made, and TreeH follows it in turn.
            GliederungenH.Left = SpaltenAllH.Left + SpaltenAllH.Width - 1

            ToolTipInfo.SetToolTip(GliederungenH, SprachInfo(119) & vbTab & vbCrLf & New String(ChrW(175), 50) & vbCr & SprachInfo(120))

            Gliederungen.BackColor = Color.White
            Gliederungen.Dock = DockStyle.Fill
            Gliederungen.Visible = False

            'I-Header 5 (icon nach unten)
            'im Background
            TreeH.Top = SpaltenAktH.Top
            TreeH.Left = GliederungenH.Left + GliederungenH.Width - 1

            ToolTipInfo.SetToolTip(TreeH, SprachInfo(121))


            'I-Header 55 (icon nach unten)
            'im Background
            HeaderHG.Top = SpaltenAktH.Top

            ' GliederSelectHG is reduced to a 1-pixel line.
            GliederSelectHG.Height = 1

            GliederTree.BackColor = Color.White
            GliederTree.Dock = DockStyle.Fill

            GliederTree.Visible = False

            ' HeaderHG fills the rest of HeaderCol to the right of TreeH with no one-pixel
            ' overlap, and it is one pixel shorter than TreeH.
            HeaderHG.Left = TreeH.Left + TreeH.Width
            HeaderHG.Height = TreeH.Height - 1
            HeaderHG.Width = HeaderCol.Width - HeaderHG.Left
            HeaderHG.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top

            'Gliedersuche -  Höhe = Höhe-2, oberer Rand= (Höhe - Höhe icon -2)/2
            'linker Rand = oberer rand
            Dim maxR As Integer
            ' maxR centres the search frame vertically and is reused as its left and right margin.
            ' For example, a header 24 high with xSuche 16 high gives (24 - 16 - 2) / 2 = 3, so
            ' the 18-pixel frame leaves 3 pixels above and below.
            maxR = CInt((HeaderHG.Height - xSuche.Height - 2) / 2)
            xSucheHG.Height = xSuche.Height + 2
            xSucheHG.Top = maxR
            xSucheHG.Left = maxR
            xSucheHG.Width = HeaderHG.Width - maxR - maxR
            xSucheHG.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
            xSucheHG.BackColor = HeaderCol.BackColor

            ' xSuche sits one pixel inside xSucheHG on every side, so the frame's BackColor shows
            ' as a 1-pixel border. GesamtAnzHG and SucheHG below use the same pattern.
            xSuche.Top = xSucheHG.Top + 1
            xSuche.Left = xSucheHG.Left + 1
            xSuche.Width = xSucheHG.Width - 2
            xSuche.Height = xSucheHG.Height - 2
            xSuche.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
            ToolTipInfo.SetToolTip(xSuche, SprachInfo(122))


            '-- bei den Icons bitte den mittleren HeaderCol.Top verwenden (da die Icons unter dem Header liegen)

            HeaderDef(SpaltenAktH)

            '-------------------------------------
            '---------------------Rechter Header

            HeaderRechts.Height = But_PanelOnOff.Height
            ' The right header's buttons follow the same one-pixel-overlap chain, starting at -1.
            But_PanelOnOff.Top = 0
            But_PanelOnOff.Left = -1
            ToolTipInfo.SetToolTip(But_PanelOnOff, SprachInfo(123) & vbCrLf & SprachInfo(124))

            But_Help.Top = 0
            But_Help.Left = But_PanelOnOff.Left + But_PanelOnOff.Width - 1
            ToolTipInfo.SetToolTip(But_Help, SprachInfo(125))  'Hilfemenü

            ' HelpMenu is created anew on each call. Each entry is added only when its PDF exists
            ' in Folder_Application, and its full file path is stored in Tag for the shared
            ' HelpMenu_Click handler.
            HelpMenu = New System.Windows.Forms.ContextMenuStrip
            HelpMenu.Items.Clear()
            If SchriftSize <> 1 Then HelpMenu.Font = New Font(HelpMenu.Font.Name, CSng(HelpMenu.Font.Size * SchriftSize))

            If File.Exists(Folder_Application & "\syrora AttributEditor.pdf") Then
                HelpMenu.Items.Add("syrora AttributEditor", Nothing, AddressOf HelpMenu_Click)
                HelpMenu.Items(HelpMenu.Items.Count - 1).Tag = Folder_Application & "\syrora AttributEditor.pdf"
            End If
            If File.Exists(Folder_Application & "\syrora AttributEditor Schnittstellen.pdf") Then
                HelpMenu.Items.Add("syrora AttributEditor Schnittstellen", Nothing, AddressOf HelpMenu_Click)
                HelpMenu.Items(HelpMenu.Items.Count - 1).Tag = Folder_Application & "\syrora AttributEditor Schnittstellen.pdf"
            End If
            If File.Exists(Folder_Application & "\syrora ListenGenerator.pdf") Then
                HelpMenu.Items.Add("syrora ListenGenerator", Nothing, AddressOf HelpMenu_Click)
                HelpMenu.Items(HelpMenu.Items.Count - 1).Tag = Folder_Application & "\syrora ListenGenerator.pdf"
            End If
            If File.Exists(Folder_Application & "\" & App_Name & ".pdf") Then
                HelpMenu.Items.Add(App_Name, Nothing, AddressOf HelpMenu_Click)
                HelpMenu.Items(HelpMenu.Items.Count - 1).Tag = Folder_Application & "\" & App_Name & ".pdf"
            End If

            ' Without any help file, But_Help is hidden and But_Lic moves into its slot; the lower
            ' header repeats this rule with But_Help1.
            If HelpMenu.Items.Count > 0 Then
                But_Help.Visible = True
                But_Lic.Left = But_Help.Left + But_Help.Width - 1
            Else
                But_Help.Visible = False
                But_Lic.Left = But_PanelOnOff.Left + But_PanelOnOff.Width - 1

            End If

            But_Lic.Top = 0
            ToolTipInfo.SetToolTip(But_Lic, SprachInfo(82))  'Lizensieren

            '-------------------------------------
            '---------------------Trennung
            'Immer noch Rechter Header
            But_Trenner1.Left = But_Lic.Left + But_Lic.Width + 0
            ' Separators are placed with + 0 instead of - 1, so they touch their left neighbour
            ' without overlapping it.
            But_Trenner1.Top = 0
            But_Trenner1.Width = SplitterSize
            But_Trenner1.Height = But_Excel_exp.Height - 1

            '-------------------------------------
            '---------------------Dataexchange nach Excel

            But_Excel_exp.Top = 0
            But_Excel_exp.Left = But_Trenner1.Left + But_Trenner1.Width - 1
            ToolTipInfo.SetToolTip(But_Excel_exp, SprachInfo(81))  'EBeschreiben

            'ImportBIMattoXL
            If App_Type = App_TypeName.syrora OrElse Licence = LicType_Basic.BIMatLG Then
                ' Excel import and the ListenGenerator button exist only for syrora or a BIMatLG
                ' licence.
                But_Excel_imp.Top = 0
                ' The import button is placed only in this branch; the Else branch hides it.
                But_Excel_imp.Left = But_Excel_exp.Left + But_Excel_exp.Width - 1
                ToolTipInfo.SetToolTip(But_Excel_imp, SprachInfo(80))

                ' The list-generator button appears only when all three of lg.xls, lg.xlsb and
                ' LG.exe exist. Otherwise the separator moves up to follow the import button.
                If File.Exists(Folder_Application & "\lg.xls") AndAlso File.Exists(Folder_Application & "\lg.xlsb") AndAlso File.Exists(Folder_Application & "\LG.exe") Then
                    'Update syrora Version ok, Bild für Excel Listen hinzufügen
                    But_Excel_lg.Top = 0
                    But_Excel_lg.Left = But_Excel_imp.Left + But_Excel_imp.Width - 1
                    ToolTipInfo.SetToolTip(But_Excel_lg, "syrora ListenGenerator: " & SprachInfo(79))  'syrora ListenGenerator
                    But_Trenner2.Left = But_Excel_lg.Left + But_Excel_lg.Width + 0
                Else
                    But_Excel_lg.Visible = False
                    But_Trenner2.Left = But_Excel_imp.Left + But_Excel_imp.Width + 0
                End If
            Else
                ' Outside syrora mode and without a BIMatLG licence, the export button gets
                ' another image and the import and list-generator buttons are hidden.
                But_Excel_exp.BackgroundImage = My.Resources.Res_Images.Excel
                But_Excel_imp.Visible = False
                But_Excel_lg.Visible = False
                But_Trenner2.Left = But_Excel_exp.Left + But_Excel_exp.Width + 0
            End If

            '-------------------------------------
            '---------------------Trennung
            'Immer noch Rechter Header
            But_Trenner2.Top = 0
            ' The second separator's Left was set in whichever branch ran above; only its fixed
            ' top, width and height are set here.
            But_Trenner2.Width = SplitterSize
            But_Trenner2.Height = But_Excel_exp.Height - 1


            '-------------------------------------
            '---------------------Dataexchange nach Nemetschek Allplan

            'Immer noch Rechter Header

            But_AllplanReload.Top = 0
            ' The reload tooltip is built from text 72 together with Allpl_PathID, Allpl_PrjName
            ' and Allpl_InfoString as they are at this moment.
            But_AllplanReload.Left = But_Trenner2.Left + But_Trenner2.Width - 1
            ToolTipInfo.SetToolTip(But_AllplanReload, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(72, "", Allpl_PathID, Allpl_PrjName, Allpl_InfoString))   'Einlesen von Allplan


            ' The condition reduces to syrora or BIMatLG or BIMatserver.
            If Not (App_Type <> App_TypeName.syrora AndAlso Licence <> LicType_Basic.BIMatLG) OrElse Licence = LicType_Basic.BIMatserver Then
                ' But_AllplanReloadT is placed one pixel lower at the same Left as
                ' But_AllplanReloadX and brought to front, so it lies on top of that button.
                But_AllplanReloadX.Top = 0
                But_AllplanReloadX.Left = But_AllplanReload.Left + But_AllplanReload.Width - 1
                ToolTipInfo.SetToolTip(But_AllplanReloadX, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(73))   'Einlesen von Allplan wenn Aktiv
                But_AllplanReloadT.Top = 1
                But_AllplanReloadT.Left = But_AllplanReloadX.Left
                But_AllplanReloadT.BringToFront()

                But_AllplanSenden.Left = But_AllplanReloadX.Left + But_AllplanReloadX.Width - 1
            Else
                But_AllplanReloadX.Visible = False
                But_AllplanReloadT.Visible = False
                ' When the X button is hidden, But_AllplanSenden follows But_AllplanReload
                ' directly.
                But_AllplanSenden.Left = But_AllplanReload.Left + But_AllplanReload.Width - 1
            End If
            But_AllplanSenden.Top = 0
            ToolTipInfo.SetToolTip(But_AllplanSenden, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(74))   'Senden an Allplan

            'Aktualisierung:  Senden nicht mehr aktiv möglich
            But_AllplanSendenX.Top = 0
            ' But_AllplanSendenX and its overlay But_AllplanSendenT are placed in every mode, the
            ' same way as the reload pair.
            But_AllplanSendenX.Left = But_AllplanSenden.Left + But_AllplanSenden.Width - 1
            ToolTipInfo.SetToolTip(But_AllplanSendenX, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(75))
            But_AllplanSendenT.Top = 1
            But_AllplanSendenT.Left = But_AllplanSendenX.Left
            But_AllplanSendenT.BringToFront()

            But_AllplanFill.Top = 0
            But_AllplanFill.Left = But_AllplanSendenX.Left + But_AllplanSendenX.Width - 1
            ToolTipInfo.SetToolTip(But_AllplanFill, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(76))   'Formatieren

            But_AllplanReset.Top = 0
            But_AllplanReset.Left = But_AllplanFill.Left + But_AllplanFill.Width - 1
            ToolTipInfo.SetToolTip(But_AllplanReset, "Nemetschek Allplan " & App_Version & ": " & SprachInfo(77))   'Reset

            '-----------------------------
            '--------------Suchfeld rechts


            'I-Header ganz rechts mit Textbox die eigentliche Suchanzeige
            HeaderRechtsHG.Left = But_AllplanReset.Left + But_AllplanReset.Width
            ' HeaderRechtsHG fills the header from the right of But_AllplanReset to the right
            ' edge, and its right anchor keeps that span when the form is resized.
            HeaderRechtsHG.Top = 0
            HeaderRechtsHG.Width = HeaderRechts.Width - HeaderRechtsHG.Left
            HeaderRechtsHG.Height = HeaderRechts.Height - 1
            HeaderRechtsHG.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

            'Gesamtzahl
            GesamtAnz.Width = 80
            ' The total counter frame is centred vertically, and its Top is reused as the gap to
            ' the right edge. For example, header height 26 and counter height 20 give Top = 3 - 1
            ' = 2 and Left = Width - 80 - 2 - 2.
            GesamtAnzHG.Top = CInt((HeaderRechts.Height - GesamtAnz.Height) / 2) - 1
            GesamtAnzHG.Left = HeaderRechts.Width - GesamtAnz.Width - GesamtAnzHG.Top - 2
            GesamtAnzHG.Width = GesamtAnz.Width + 2
            GesamtAnzHG.Height = GesamtAnz.Height + 2
            GesamtAnzHG.Anchor = AnchorStyles.Top + AnchorStyles.Right
            GesamtAnzHG.BackColor = HeaderRechts.BackColor
            GesamtAnz.Top = GesamtAnzHG.Top + 1
            GesamtAnz.Left = GesamtAnzHG.Left + 1
            GesamtAnz.Anchor = AnchorStyles.Top + AnchorStyles.Right

            'Suchlupe
            SucheHG.Height = Suche.Height + 2
            ' SucheHG is centred on the counter frame, and its Top is reused as the left margin
            ' and as the gap before the counter frame.
            SucheHG.Top = GesamtAnzHG.Top + CInt((GesamtAnzHG.Height - SucheHG.Height) / 2)
            SucheHG.Left = HeaderRechtsHG.Left + SucheHG.Top
            SucheHG.Width = GesamtAnzHG.Left - SucheHG.Left - SucheHG.Top
            SucheLupe.Left = 1
            SucheLupe.Top = 1
            SucheLupe.Height = Suche.Height
            SucheLupe.Width = Suche.Height
            SucheLupe.BringToFront()
            SucheHG.Anchor = AnchorStyles.Top + AnchorStyles.Right + AnchorStyles.Left
            SucheHG.BackColor = HeaderRechts.BackColor

            Suche.Top = SucheHG.Top + 1
            Suche.Left = SucheHG.Left + 1 + SucheLupe.Width
            ' Suche takes about half of the frame width, less the magnifier icon and a 2-pixel
            ' border.
            Suche.Width = CInt(SucheHG.Width / 2) - 2 - SucheLupe.Width
            Suche.Anchor = AnchorStyles.Left + AnchorStyles.Top
            ToolTipInfo.SetToolTip(Suche, SprachInfo(78))
            ToolTipInfo.SetToolTip(SucheLupe, SprachInfo(78))

            'Suchlupe für Tree
            SearchLupe.Left = 1
            ' Search gets the same Top and Left as Suche and is anchored only to the top, so the
            ' two boxes occupy the same spot. Its width subtracts the icon width twice.
            SearchLupe.Top = 1
            SearchLupe.Height = Search.Height
            SearchLupe.Width = Search.Height
            SearchLupe.BringToFront()
            Search.Top = SucheHG.Top + 1
            Search.Left = SucheHG.Left + 1 + SearchLupe.Width
            Search.Width = CInt(SucheHG.Width / 2) - 2 - SearchLupe.Width - SearchLupe.Width
            Search.Anchor = AnchorStyles.Top 'Suchfeld immer oberster Treefilter
            ToolTipInfo.SetToolTip(Search, SprachInfo(86))
            ToolTipInfo.SetToolTip(SearchLupe, SprachInfo(86))



            '--- Aufbau PanelRechtsOben
            '-- im Background bereits
            DataGridViewFilter.BackgroundColor = Me.BackColor
            ' The filter and footer grids start just before the main grid's row header ends, which
            ' lines their columns up with those of DatagridViewAuswertung.
            DataGridViewFilter.Left = -2 + DatagridViewAuswertung.RowHeadersWidth
            DataGridViewFilter.Top = -1
            DataGridViewFilter.Width = PanelRechtsOben.Width
            DataGridViewFilter.Height = 60
            DataGridViewFilter.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

            ' The 1-pixel line is placed as far in from the right edge as the width of the main
            ' grid's second child control.
            DataGridViewFilterHG.Left = PanelRechtsOben.Width - DatagridViewAuswertung.Controls(1).Width
            DataGridViewFilterHG.Top = 0
            DataGridViewFilterHG.Width = 1
            DataGridViewFilterHG.Height = PanelRechtsOben.Height
            DataGridViewFilterHG.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Right

            DataGridViewFuss.BackgroundColor = Me.BackColor
            DataGridViewFuss.Left = -2 + DatagridViewAuswertung.RowHeadersWidth
            DataGridViewFuss.Top = PanelRechtsOben.Height - DataGridViewFuss.RowTemplate.Height

            DataGridViewFuss.Width = PanelRechtsOben.Width
            DataGridViewFuss.Height = 60
            DataGridViewFuss.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            DataGridViewFussHG.Left = -1
            DataGridViewFussHG.Top = DataGridViewFuss.Top
            DataGridViewFussHG.Width = PanelRechtsOben.Width
            DataGridViewFussHG.Height = 1
            DataGridViewFussHG.Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            DatagridViewAuswertung.BackgroundColor = Me.BackColor
            DatagridViewAuswertung.Left = -1
            ' The main grid starts one filter row below the filter grid's top and ends at the
            ' footer grid's top. Each of those 60-pixel grids therefore shows only one row.
            DatagridViewAuswertung.Top = DataGridViewFilter.Top + DataGridViewFilter.RowTemplate.Height
            DatagridViewAuswertung.Width = PanelRechtsOben.Width + 1
            DatagridViewAuswertung.Height = DataGridViewFuss.Top - DatagridViewAuswertung.Top - 0
            DatagridViewAuswertung.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            'Filter Sym
            FilterSym.Left = 1
            ' FilterSym and FilterGlob split the row header width. For example, a width of 41
            ' gives FilterSym CInt(38 / 2) = 19, and FilterGlob Left 20 and width 41 - 3 - 20 =
            ' 18.
            FilterSym.Width = CInt((DatagridViewAuswertung.RowHeadersWidth - 3) / 2)
            FilterSym.Top = DataGridViewFilter.Top + CInt((DataGridViewFilter.RowTemplate.Height - FilterSym.Height) / 2)

            'Fuss Sym
            FussSym.Left = 1
            ' FussSym takes the full row header width minus 3 and stays anchored to the bottom
            ' with the footer grid.
            FussSym.Width = DatagridViewAuswertung.RowHeadersWidth - 3
            FussSym.Top = DataGridViewFuss.Top + CInt((DataGridViewFuss.RowTemplate.Height - FussSym.Height) / 2)
            FussSym.Anchor = AnchorStyles.Bottom + AnchorStyles.Left


            'Filter Symbol links
            FilterGlob.Left = FilterSym.Left + FilterSym.Width
            FilterGlob.Width = DatagridViewAuswertung.RowHeadersWidth - 3 - FilterGlob.Left
            FilterGlob.Top = DataGridViewFilter.Top + CInt((DataGridViewFilter.RowTemplate.Height - FilterGlob.Height) / 2)


            '----------------
            Dim ii5 As Integer

            ' DatagridViewSUB starts one pixel inside the A_Pan tab strip and fills the rest of
            ' PanelRechtsUnten, shown by ii5 = panel height minus strip height.
            DatagridViewSUB.Left = -1
            DatagridViewSUB.Width = PanelRechtsUnten.Width + 1
            DatagridViewSUB.Top = A_Pan.Height - 1

            ii5 = PanelRechtsUnten.Height - A_Pan.Height
            DatagridViewSUB.Height = ii5
            DatagridViewSUB.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            '-----hintergrund Auswertung
            PanelRechtsUntenHG.Left = PanelRechtsUnten.Width - DatagridViewSUB.Controls(1).Width
            PanelRechtsUntenHG.Top = 0
            PanelRechtsUntenHG.Width = 1
            PanelRechtsUntenHG.Height = PanelRechtsUnten.Height
            PanelRechtsUntenHG.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Right

            '------------------------Mengenrevision---------'

            MengeRevit.Left = 0
            ' MengeRevit takes the same area below A_Pan as DatagridViewSUB.
            MengeRevit.Top = A_Pan.Height
            MengeRevit.Width = PanelRechtsUnten.Width
            MengeRevit.Height = PanelRechtsUnten.Height - A_Pan.Height
            MengeRevit.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            ' Runs before freezing, since the columns looked up below are read right after this. It
            ' writes nothing: on a reload the rebuilt grid is not yet in the configuration's order.
            SpaltenAktualisieren(True, False)
            ' FussRechnen(-1) runs right after the columns are rebuilt, before freezing.
            FussRechnen(-1)

            ' Column "a1" is frozen in all four grids so it stays fixed during horizontal
            ' scrolling. If any grid has no "a1" column, Columns("a1") is Nothing and the
            ' resulting exception ends the method here.
            DatagridViewAuswertung.Columns("a1").Frozen = True
            DataGridViewFilter.Columns("a1").Frozen = True
            DataGridViewFuss.Columns("a1").Frozen = True
            DatagridViewSUB.Columns("a1").Frozen = True
            '-----G-Untere Tabelle
            '-----ganz oberer Rand, auf Höhe vom icon + der Kante
            G_Header.Height = But_Help1.Height - 1
            ' The lower grid's header repeats the right header's chain: help, licence, separator,
            ' then the export and list-generator buttons.
            But_Help1.Top = 0
            But_Help1.Left = -1
            ToolTipInfo.SetToolTip(But_Help1, SprachInfo(125))  'Hilfemenü

            If HelpMenu.Items.Count > 0 Then
                But_Help1.Visible = True
                But_Lic1.Left = But_Help1.Left + But_Help1.Width - 1
            Else
                But_Help1.Visible = False
                ' Without help files, But_Lic1 takes the first slot at -1.
                But_Lic1.Left = -1

            End If
            But_Lic1.Top = 0
            ToolTipInfo.SetToolTip(But_Lic1, SprachInfo(82))  'Lizensieren

            '-------------------------------------
            '---------------------Trennung
            But_Trenner12.Left = But_Lic1.Left + But_Lic1.Width + 0
            ' But_Trenner12 follows the licence button with no overlap, like the other separators.
            But_Trenner12.Top = 0
            But_Trenner12.Width = SplitterSize
            But_Trenner12.Height = But_Help1.Height - 1

            '-------------EXCEL------------
            'Header Bottom
            G31.Top = 0

            ' G31 is the first button after the separator.
            G31.Left = But_Trenner12.Left + But_Trenner12.Width - 1
            ToolTipInfo.SetToolTip(G31, SprachInfo(81))

            ' G32 follows the same mode, licence and three-file rule as But_Excel_lg above.
            If App_Type = App_TypeName.syrora OrElse Licence = LicType_Basic.BIMatLG Then

                If File.Exists(Folder_Application & "\lg.xls") AndAlso File.Exists(Folder_Application & "\lg.xlsb") AndAlso File.Exists(Folder_Application & "\LG.exe") Then
                    'Update syrora Version ok, Bild für Excel Listen hinzufügen
                    G32.Top = 0
                    G32.Left = G31.Left + G31.Width - 1
                    ToolTipInfo.SetToolTip(G32, "syrora ListenGenerator: " & SprachInfo(79))

                    'ALLPLAN
                    But_Trenner11.Left = G32.Left + G32.Width + 0

                Else
                    G32.Visible = False
                    But_Trenner11.Left = G31.Left + G31.Width + 0

                End If
            Else
                G32.Visible = False
                ' When G32 is hidden, the separator directly follows G31.
                But_Trenner11.Left = G31.Left + G31.Width + 0
            End If

            '--------------
            'Trenner Allplan
            But_Trenner11.Top = 0
            ' The size of But_Trenner11 is fixed here; only its Left depends on the branch above.
            But_Trenner11.Width = SplitterSize
            But_Trenner11.Height = But_Help1.Height - 1

            ' AVAname is centred vertically on But_Help1. The division gives a non-integer value
            ' that Option Strict Off converts implicitly.
            AVAname.Top = But_Help1.Top + (But_Help1.Height - AVAname.Height) / 2
            AVAname.Text = ""

            '--------------Die Tab bereich für AVA
            A_TAB11.Top = -1
            ' A_TAB11 and A_TAB12 repeat the overlapping tab pattern of A_TAB1 and A_TAB2.
            A_TAB11.Left = -1
            A_TAB11.FlatAppearance.BorderColor = Color.Silver

            A_TAB12.Top = -1
            A_TAB12.Left = A_TAB11.Left + A_TAB11.Width - 1
            A_TAB12.FlatAppearance.BorderColor = Color.Silver



            '--------------Menü ganz rechts
            G_Trenner1.Left = A_TAB12.Left + A_TAB12.Width + 0
            ' G_Trenner1 follows A_TAB12 with no overlap and is as tall as the tab buttons.
            G_Trenner1.Top = -1
            G_Trenner1.Width = SplitterSize
            G_Trenner1.Height = A_TAB11.Height


            '------------GAEB
            'Header Bottom
            G_GAEB.Top = -1

            ' G_GAEB, G_ONORM and G_EXCEL all get the same Left and Top, so they share one slot.
            G_GAEB.Left = G_Trenner1.Left + G_Trenner1.Width - 1
            G_GAEB.FlatAppearance.BorderColor = Color.Silver

            G_ONORM.Top = -1

            G_ONORM.Left = G_Trenner1.Left + G_Trenner1.Width - 1
            G_ONORM.FlatAppearance.BorderColor = Color.Silver

            '-------------EXCEL------------
            'Header Bottom
            G_EXCEL.Top = -1

            G_EXCEL.Left = G_Trenner1.Left + G_Trenner1.Width - 1
            G_EXCEL.FlatAppearance.BorderColor = Color.Silver

            '-------------------------------------
            '---------------------Trennung
            G_Trenner2.Left = G_GAEB.Left + G_GAEB.Width + 0
            ' The next separator is placed by G_GAEB's width alone, whichever of the three buttons
            ' sharing the slot is showing.
            G_Trenner2.Top = -1
            G_Trenner2.Width = SplitterSize
            G_Trenner2.Height = A_TAB11.Height

            '-------------Allplan------------
            'Header Bottom

            G_AllplanFill.Top = -1

            ' G_AllplanFill and G_AllplanReset continue the one-pixel-overlap chain after the
            ' separator.
            G_AllplanFill.Left = G_Trenner2.Left + G_Trenner2.Width - 1
            G_AllplanFill.FlatAppearance.BorderColor = Color.Silver

            G_AllplanReset.Top = -1

            G_AllplanReset.Left = G_AllplanFill.Left + G_AllplanFill.Width - 1
            G_AllplanReset.FlatAppearance.BorderColor = Color.Silver

            ' G_Panel is one pixel shorter than the tab buttons.
            G_Panel.Height = A_TAB11.Height - 1


            '----hintergrund
            G_PanelHG.Top = G_Panel.Height - 1
            ' G_PanelHG starts one pixel above G_Panel's bottom and fills the rest of G_Bottom's
            ' height.
            G_PanelHG.Left = 1
            G_PanelHG.Width = G_Panel.Width - 1
            G_PanelHG.Height = G_Bottom.Height - G_PanelHG.Top
            G_PanelHG.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            'Menge AVA das Raster
            MengeAVA.Top = G_PanelHG.Top + 1
            ' MengeAVA and AVALangtext both sit one pixel inside G_PanelHG in the same rectangle,
            ' so they occupy the same space.
            MengeAVA.Left = G_PanelHG.Left + 1
            MengeAVA.Width = G_PanelHG.Width - 2
            MengeAVA.Height = G_PanelHG.Height - 2
            MengeAVA.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            AVALangtext.Top = G_PanelHG.Top + 1
            AVALangtext.Left = G_PanelHG.Left + 1
            AVALangtext.Width = G_PanelHG.Width - 2
            AVALangtext.Height = G_PanelHG.Height - 2
            AVALangtext.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            '----------OZ Auswertung

            H_Header.Left = 1
            ' H_Header is inset one pixel in OZgridP and is as tall as G_Header.
            H_Header.Top = 1
            H_Header.Height = G_Header.Height
            H_Header.Width = OZgridP.Width - 2
            H_Header.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

            H_HeaderL.Left = 0
            ' H_HeaderL is a 1-pixel line one pixel above the bottom of H01a's height.
            H_HeaderL.Top = H01a.Height - 1
            H_HeaderL.Height = 1
            H_HeaderL.Width = H_Header.Width
            H_HeaderL.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

            OZgrid.Left = 1
            ' OZgrid and OZhtml both fill OZgridP below H_Header with a one-pixel margin, sharing
            ' the same rectangle.
            OZgrid.Top = H_Header.Top + H_Header.Height
            OZgrid.Width = OZgridP.Width - 2
            OZgrid.Height = OZgridP.Height - OZgrid.Top - 1
            OZgrid.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            '-------ohtml
            OZhtml.Left = 1
            OZhtml.Top = H_Header.Top + H_Header.Height
            OZhtml.Width = OZgridP.Width - 2
            OZhtml.Height = OZgridP.Height - OZhtml.Top - 1
            OZhtml.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            '-------Blender
            Blender.Parent = Me
            ' Blender is white, covers the whole client area, is brought to the front after
            ' everything else is placed, and is anchored on all sides so it follows resizing.
            Blender.BackColor = Color.White
            Blender.Left = 0
            Blender.Top = 0
            Blender.Width = Me.ClientRectangle.Width
            Blender.Height = Me.ClientRectangle.Height
            Blender.BringToFront()

            Blender.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right

            '----------------------------------------------------
            '----------------InfoBox------------------------------
            'InfoBox inkl. Progresss + CancelButton
            InfoBox.BackColor = Color.DimGray
            ' In InfoBox, a 2-pixel progress strip sits one pixel above the bottom and Info fills
            ' the space above it. InfoCancel is a square with side Info.Height aligned 2 pixels
            ' from the right. For example, a 300x40 box gives strip Top 37, Info height 35 and the
            ' cancel button at Left 263.
            InfoProgressHG.Left = 1
            InfoProgressHG.Height = 2
            InfoProgressHG.Top = InfoBox.Height - InfoProgressHG.Height - 1
            InfoProgressHG.Width = InfoBox.Width - 2


            Info.Top = 1

            Info.Left = 1
            Info.Width = InfoBox.Width - 2
            Info.Height = InfoProgressHG.Top - 2
            InfoCancel.Top = 2
            InfoCancel.Height = Info.Height
            InfoCancel.Width = Info.Height
            InfoCancel.Left = InfoBox.Width - InfoCancel.Width - 2

            ' FormRefresh runs last, after all positions above are set, and only when no earlier
            ' step threw.
            FormRefresh(True, 0.7)

        Catch ex As Exception

            ' The exception's details are not printed, only a fixed text.
            Debug.Print("Error: FormInit")
        End Try

    End Sub

#End Region

End Class
