''' <summary>
''' Shows the export options for one export type, loads each option from the INI section named after
''' that type, and writes every change back to that file at once. Initialize must be called before
''' the form loads, because Load reads the INI path and export type that Initialize stores. Load
''' uses the export type to decide which checkboxes and text boxes in pan1 are shown, stacked and
''' pre-set. While Load fills the controls, and while paired options flip each other, the einlesen
''' flag makes the change handlers skip their writes. A left click on ButOk or a context-menu item
''' closes the form with DialogResult OK and leaves 0 or that item's Tag in ButOk.Tag, and dragging
''' HeaderLabel moves the window.
''' </summary>
Public Class Form_GAEBexport

    ''' <summary>
    ''' Screen position of the form and of the cursor, captured when a left-button drag on
    ''' HeaderLabel starts; MouseMove offsets the form by how far the cursor has moved away from
    ''' nDragPos.
    ''' </summary>
    Private nStartPos As System.Drawing.Point
    Private nDragPos As System.Drawing.Point
    ''' <summary>
    ''' Margin in pixels, used both as the left edge of the stacked options and as the vertical gap
    ''' between them.
    ''' </summary>
    Private Rahmen As Integer = 10
    ''' <summary>
    ''' True while the code itself sets control values. Every Checked and Text change handler exits
    ''' at once while it is set, so loading from the INI and flipping a partner checkbox do not
    ''' write back to the INI.
    ''' </summary>
    Private einlesen As Boolean = False

    ''' <summary>
    ''' Context menu opened by a non-left click on ButOk; its items close the form and copy their
    ''' own Tag into ButOk.Tag.
    ''' </summary>
    Private cmS As ContextMenuStrip
    ''' <summary>
    ''' INI accessor whose path stays empty until Initialize assigns Pfad; every read and write here
    ''' uses the section named by xExportTyp.
    ''' </summary>
    Private xini As New INIunicode("")
    ''' <summary>
    ''' Export type key. It selects the INI section, the header suffix, the menu wording and the
    ''' option layout that Load builds; the layout and menu checks compare it case-insensitively,
    ''' the header checks do not.
    ''' </summary>
    Private xExportTyp As String

    Private xAttribute() As String
    Private xPRJname As String
    Private xLVname As String

    ''' <summary>
    ''' Stores the INI path, export type and project data, and forces the form size to 360 by 500.
    ''' Returns False only if one of these steps throws. It must run before the form loads, because
    ''' Load reads xExportTyp and xini.
    ''' </summary>
    Public Function Initialize(ByVal nIni As String, ByVal nExportTyp As String, ByVal nAttribute() As String, ByVal nPRJname As String, ByVal nLVname As String) As Boolean
        Try
            xini.Pfad = nIni
            xExportTyp = nExportTyp

            xAttribute = nAttribute
            xPRJname = nPRJname
            xLVname = nLVname

            If Not Me.Width = 360 Then
                Me.Width = 360
            End If
            If Not Me.Height = 500 Then
                Me.Height = 500
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Form_GAEBprj_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        einlesen = True

        ' Same fixed size as in Initialize; the header and button positions at the end of Load are
        ' computed from the resulting client area.
        Me.Width = 360
        Me.Height = 500

        ' 0 marks a plain OK; only a context-menu item replaces it.
        ButOk.Tag = 0

        HeaderLabel.Text = SprachInfo(420, , AVAbereich)
        ' The header suffix is a shortened type: "XLSxml" becomes "XLS", NEVARIS is kept whole,
        ' and other types are cut to five characters, so "DA11S" stays "DA11S" and "CSV" stays
        ' "CSV".
        If xExportTyp = "XLSxml" Then
            HeaderLabel.Text = SprachInfo(420, , AVAbereich) & " " & Strings.Left(xExportTyp, 3).Trim
        ElseIf xExportTyp = "NEVARIS" Then
            HeaderLabel.Text = SprachInfo(420, , AVAbereich) & " " & xExportTyp
        Else
            HeaderLabel.Text = SprachInfo(420, , AVAbereich) & " " & Strings.Left(xExportTyp, 5).Trim
        End If

        ToolTipInfo.SetToolTip(ButCancel, SprachInfo(402))

        ' Three menu items with Tags 1, 2 and 3 plus a "-" entry, which ToolStrip creates as a
        ' separator; cMenu_Click reads the Tag of the clicked item.
        cmS = New ContextMenuStrip
        Dim n1 As ToolStripItem = cmS.Items.Add(SprachInfo(421), Nothing, AddressOf cMenu_Click)
        n1.Name = "x1"
        n1.Tag = 1
        Dim n2 As ToolStripItem = cmS.Items.Add(SprachInfo(422), Nothing, AddressOf cMenu_Click)
        n2.Name = "x2"
        n2.Tag = 2
        Dim n31 As ToolStripItem = cmS.Items.Add("-", Nothing, AddressOf cMenu_Click)

        Dim n3 As ToolStripItem = cmS.Items.Add(SprachInfo(423), Nothing, AddressOf cMenu_Click)
        n3.Name = "x4"
        n3.Tag = 3

        ' The third item's wording depends on the type; for NEVARIS the separator and the third
        ' item are hidden, which leaves only Tags 1 and 2 reachable.
        If xExportTyp.ToLower = "X31".ToLower Then
            n3.Text = SprachInfo(424)
        ElseIf xExportTyp.ToLower = "XLSxml".ToLower Then
            n3.Text = SprachInfo(425)
        ElseIf xExportTyp.ToLower = "NEVARIS".ToLower Then
            n31.Visible = False
            n3.Visible = False
        End If

        L101.Text = SprachInfo(426)
        L102.Text = SprachInfo(427)
        L103.Text = SprachInfo(428)
        L104.Text = SprachInfo(429)
        L105.Text = SprachInfo(430)
        L106.Text = SprachInfo(431)
        L107.Text = SprachInfo(432)
        L108.Text = SprachInfo(433)
        L109.Text = SprachInfo("QuantityComment")
        L110.Text = SprachInfo(434)
        L111.Text = SprachInfo(435)
        L112.Text = SprachInfo(436)
        ' %1% is passed as the fill character here; the DA11/DA12/X31 branch rebuilds this label
        ' with the real character.
        L113.Text = SprachInfo(437, , "%1%")
        L114.Text = SprachInfo(438)
        L115.Text = SprachInfo(439)
        L116.Text = SprachInfo(440)

        ' While pan1 is hidden, each child's Visible is set to pan1.Visible, which is False, so
        ' every option is hidden. pan1 is then shown again, so only the controls a branch below
        ' turns on appear; a type that matches no branch leaves the panel empty.
        pan1.Visible = False
        For Each ctl As Object In pan1.Controls
            ' ctl is declared As Object, so Visible is set through late binding.
            ctl.visible = pan1.Visible
        Next
        pan1.Visible = True

        ' GAEB types show every option. Each label's Top is the previous label's Top plus its
        ' Height plus Rahmen: L101 sits at 10, and with a height of 17, L102 sits at 37.
        If xExportTyp.ToLower = "DA11".ToLower OrElse xExportTyp.ToLower = "DA11S".ToLower OrElse
            xExportTyp.ToLower = "DA12".ToLower OrElse xExportTyp.ToLower = "X31".ToLower Then
            L101.Visible = True
            L101.Top = Rahmen
            ' This row is shifted L102.Height - 1 pixels right of the margin, unlike every other
            ' row.
            L101.Left = Rahmen + L102.Height - 1

            L102.Visible = True
            L102.Top = L101.Top + L101.Height + Rahmen
            L102.Left = Rahmen

            L103.Visible = True
            L103.Top = L102.Top + L102.Height + Rahmen
            L103.Left = Rahmen

            L104.Visible = True
            L104.Top = L103.Top + L103.Height + Rahmen
            L104.Left = Rahmen

            L105.Visible = True
            L105.Top = L104.Top + L104.Height + Rahmen
            L105.Left = Rahmen

            L106.Visible = True
            L106.Top = L105.Top + L105.Height + Rahmen
            L106.Left = Rahmen

            L107.Visible = True
            L107.Top = L106.Top + L106.Height + Rahmen
            L107.Left = Rahmen

            L108.Visible = True
            L108.Top = L107.Top + L107.Height + Rahmen
            L108.Left = Rahmen

            L109.Visible = True
            L109.Top = L108.Top + L108.Height + Rahmen
            L109.Left = Rahmen

            L110.Visible = True
            L110.Top = L109.Top + L109.Height + Rahmen
            L110.Left = Rahmen

            ' L116 is placed between L110 and L111, so the visual order differs from the
            ' numbering.
            L116.Visible = True
            L116.Top = L110.Top + L110.Height + Rahmen
            L116.Left = Rahmen

            L111.Visible = True
            L111.Top = L116.Top + L116.Height + Rahmen
            L111.Left = Rahmen

            L112.Visible = True
            L112.Top = L111.Top + L111.Height + Rahmen
            L112.Left = Rahmen

            L113.Visible = True
            L113.Top = L112.Top + L112.Height + Rahmen
            L113.Left = Rahmen

            ' Each P panel frames its text box. The panel is two pixels taller than the box, the
            ' box is two pixels narrower than the panel, and the panel shares its label's Top and
            ' sits 100 pixels plus the margin left of pan1's right edge, for example Left 220 when
            ' pan1 is 330 wide.
            P101.Visible = True
            T101.Visible = True
            P101.Height = T101.Height + 2
            P101.Top = L101.Top - 0
            P101.Left = pan1.Width - 100 - Rahmen
            T101.Width = P101.Width - 2

            P102.Visible = True
            T102.Visible = True
            P102.Height = T102.Height + 2
            P102.Top = L102.Top - 0
            P102.Left = pan1.Width - 100 - Rahmen
            T102.Width = P102.Width - 2

            P103.Visible = True
            T103.Visible = True
            P103.Height = T103.Height + 2
            P103.Top = L103.Top - 0
            P103.Left = pan1.Width - 100 - Rahmen
            T103.Width = P103.Width - 2

            P104.Visible = True
            T104.Visible = True
            P104.Height = T104.Height + 2
            P104.Top = L104.Top - 0
            P104.Left = pan1.Width - 100 - Rahmen
            T104.Width = P104.Width - 2

            P105.Visible = True
            T105.Visible = True
            P105.Height = T105.Height + 2
            P105.Top = L105.Top - 0
            P105.Left = pan1.Width - 100 - Rahmen
            T105.Width = P105.Width - 2

            P106.Visible = True
            T106.Visible = True
            P106.Height = T106.Height + 2
            P106.Top = L106.Top - 0
            P106.Left = pan1.Width - 100 - Rahmen
            T106.Width = P106.Width - 2

            P107.Visible = True
            T107.Visible = True
            P107.Height = T107.Height + 2
            P107.Top = L107.Top - 0
            P107.Left = pan1.Width - 100 - Rahmen
            T107.Width = P107.Width - 2

            P108.Visible = True
            T108.Visible = True
            P108.Height = T108.Height + 2
            P108.Top = L108.Top - 0
            P108.Left = pan1.Width - 100 - Rahmen
            T108.Width = P108.Width - 2

            P109.Visible = True
            T109.Visible = True
            P109.Height = T109.Height + 2
            P109.Top = L109.Top - 0
            P109.Left = pan1.Width - 100 - Rahmen
            T109.Width = P109.Width - 2

            ' Text values come from the type's section. Only SheetNumber_Text has a default ("1"),
            ' and einlesen keeps T101's validation and write-back from running while it is filled.
            T101.Text = xini.WertLesen(xExportTyp, "SheetNumber_Text", "1")
            T102.Text = xini.WertLesen(xExportTyp, "OnlyTotals_Text")
            T103.Text = xini.WertLesen(xExportTyp, "NameProject_Text")
            T104.Text = xini.WertLesen(xExportTyp, "NameBOQ_Text")
            T105.Text = xini.WertLesen(xExportTyp, "NameFilter_Text")
            T106.Text = xini.WertLesen(xExportTyp, "FunctionFilter_Text")
            T107.Text = xini.WertLesen(xExportTyp, "FunctionFormula_Text")
            T108.Text = xini.WertLesen(xExportTyp, "ValueFormula_Text")
            T109.Text = xini.WertLesen(xExportTyp, "Comment_Text")

            'L1
            If xini.WertLesen(xExportTyp, "OnlyTotals", "0") = "1" Then
                ' Only "1" counts as set; a missing key reads as "0". A checked OnlyTotals also
                ' disables the detail options through L102enable, the same as in every other
                ' branch.
                L102.Checked = True
                L102enable(False)
            Else
                L102.Checked = False
                L102enable(True)
            End If
            If xini.WertLesen(xExportTyp, "NameProject", "0") = "1" Then
                L103.Checked = True
            Else
                L103.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameBOQ", "0") = "1" Then
                L104.Checked = True
            Else
                L104.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameFilter", "0") = "1" Then
                L105.Checked = True
            Else
                L105.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFilter", "0") = "1" Then
                L106.Checked = True
            Else
                L106.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFormula", "0") = "1" Then
                L107.Checked = True
            Else
                L107.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ValueFormula", "0") = "1" Then
                L108.Checked = True
            Else
                L108.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "Comment", "0") = "1" Then
                L109.Checked = True
            Else
                L109.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "CommentRow", "0") = "1" Then
                L110.Checked = True
            Else
                L110.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ZeroQuantities", "0") = "1" Then
                L116.Checked = True
            Else
                L116.Checked = False
            End If


            'L2
            If xini.WertLesen(xExportTyp, "DelimiterPoint", "1") = "1" Then
                ' L111 and L112 form an either-or pair for DelimiterPoint. A missing key defaults
                ' to "1", so L111 starts checked.
                L111.Checked = True
                L112.Checked = False
            Else
                L111.Checked = False
                L112.Checked = True
            End If

            'L3
            Dim FuellZeichen As String = Ini_DEFINITION.WertLesen("Settings", "GAEBFillEmptyTitle").Trim
            If FuellZeichen.ToLower = "#empty#".ToLower Then
                FuellZeichen = " "
            Else
                FuellZeichen = Strings.Left(FuellZeichen, 1).Trim
            End If

            ' The label text is rebuilt with the chosen character as the third argument, in place
            ' of the %1% used earlier.
            L113.Text = SprachInfo(437, , FuellZeichen)
            ' L113 is offered only when a fill character exists; "#empty#" still shows it because
            ' its space is not "".
            If Not FuellZeichen = "" Then
                L113.Visible = True
                If xini.WertLesen(xExportTyp, "FillEmptyTitle", "0") = "1" Then
                    L113.Checked = True
                Else
                    L113.Checked = False
                End If
            Else
                L113.Visible = False
            End If

            ' X31 hides the decimal choice and forces L111 checked. Because einlesen is still
            ' True, this override is not written to the INI.
            If xExportTyp.ToLower = "X31".ToLower Then
                L111.Visible = False
                L112.Visible = False
                L111.Checked = True
                L112.Checked = False
            End If

        ElseIf xExportTyp.ToLower = "NEVARIS".ToLower Then
            ' NEVARIS shows only L102, L110 with its own text, and L116, stacked from the top
            ' margin.
            L102.Visible = True
            L102.Top = Rahmen
            L102.Left = Rahmen

            L110.Text = SprachInfo(599)
            L110.Visible = True
            L110.Top = L102.Top + L102.Height + Rahmen
            L110.Left = Rahmen

            L116.Visible = True
            L116.Top = L110.Top + L110.Height + Rahmen
            L116.Left = Rahmen

            'L1
            If xini.WertLesen(xExportTyp, "OnlyTotals", "0") = "1" Then
                L102.Checked = True
                L102enable(False)
            Else
                L102.Checked = False
                L102enable(True)
            End If
            If xini.WertLesen(xExportTyp, "ZeroQuantities", "0") = "1" Then
                L116.Checked = True
            Else
                L116.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "CommentRow", "0") = "1" Then
                L110.Checked = True
            Else
                L110.Checked = False
            End If

        ElseIf xExportTyp.ToLower = "XLSxml".ToLower Then
            ' XLSxml shows L102 to L109 and L116, with no text boxes and no decimal options. L110
            ' is not made visible, but its Checked value is still loaded from CommentRow.
            L102.Visible = True
            L102.Top = Rahmen
            L102.Left = Rahmen

            L103.Visible = True
            L103.Top = L102.Top + L102.Height + Rahmen
            L103.Left = Rahmen

            L104.Visible = True
            L104.Top = L103.Top + L103.Height + Rahmen
            L104.Left = Rahmen

            L105.Visible = True
            L105.Top = L104.Top + L104.Height + Rahmen
            L105.Left = Rahmen

            L106.Visible = True
            L106.Top = L105.Top + L105.Height + Rahmen
            L106.Left = Rahmen

            L107.Visible = True
            L107.Top = L106.Top + L106.Height + Rahmen
            L107.Left = Rahmen

            L108.Visible = True
            L108.Top = L107.Top + L107.Height + Rahmen
            L108.Left = Rahmen

            L109.Visible = True
            L109.Top = L108.Top + L108.Height + Rahmen
            L109.Left = Rahmen

            L116.Visible = True
            L116.Top = L109.Top + L110.Height + Rahmen
            L116.Left = Rahmen

            'L1
            If xini.WertLesen(xExportTyp, "OnlyTotals", "0") = "1" Then
                L102.Checked = True
                L102enable(False)
            Else
                L102.Checked = False
                L102enable(True)
            End If

            If xini.WertLesen(xExportTyp, "NameProject", "0") = "1" Then
                L103.Checked = True
            Else
                L103.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameBOQ", "0") = "1" Then
                L104.Checked = True
            Else
                L104.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameFilter", "0") = "1" Then
                L105.Checked = True
            Else
                L105.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFilter", "0") = "1" Then
                L106.Checked = True
            Else
                L106.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFormula", "0") = "1" Then
                L107.Checked = True
            Else
                L107.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ValueFormula", "0") = "1" Then
                L108.Checked = True
            Else
                L108.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "Comment", "0") = "1" Then
                L109.Checked = True
            Else
                L109.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "CommentRow", "0") = "1" Then
                L110.Checked = True
            Else
                L110.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ZeroQuantities", "0") = "1" Then
                L116.Checked = True
            Else
                L116.Checked = False
            End If

        ElseIf xExportTyp.ToLower = "CSV".ToLower Then
            ' CSV shows the same checkboxes as XLSxml, plus the decimal pair L111/L112 and the
            ' separator pair L114/L115 stacked below L116.
            L102.Visible = True
            L102.Top = Rahmen
            L102.Left = Rahmen

            L103.Visible = True
            L103.Top = L102.Top + L102.Height + Rahmen
            L103.Left = Rahmen

            L104.Visible = True
            L104.Top = L103.Top + L103.Height + Rahmen
            L104.Left = Rahmen

            L105.Visible = True
            L105.Top = L104.Top + L104.Height + Rahmen
            L105.Left = Rahmen

            L106.Visible = True
            L106.Top = L105.Top + L105.Height + Rahmen
            L106.Left = Rahmen

            L107.Visible = True
            L107.Top = L106.Top + L106.Height + Rahmen
            L107.Left = Rahmen

            L108.Visible = True
            L108.Top = L107.Top + L107.Height + Rahmen
            L108.Left = Rahmen

            L109.Visible = True
            L109.Top = L108.Top + L108.Height + Rahmen
            L109.Left = Rahmen

            L116.Visible = True
            L116.Top = L109.Top + L110.Height + Rahmen
            L116.Left = Rahmen

            L111.Visible = True
            L111.Top = L116.Top + L116.Height + Rahmen
            L111.Left = Rahmen

            L112.Visible = True
            L112.Top = L111.Top + L111.Height + Rahmen
            L112.Left = Rahmen

            L114.Visible = True
            L114.Top = L112.Top + L112.Height + Rahmen
            L114.Left = Rahmen

            L115.Visible = True
            L115.Top = L114.Top + L114.Height + Rahmen
            L115.Left = Rahmen

            'L1
            If xini.WertLesen(xExportTyp, "OnlyTotals", "0") = "1" Then
                L102.Checked = True
                L102enable(False)
            Else
                L102.Checked = False
                L102enable(True)
            End If

            If xini.WertLesen(xExportTyp, "NameProject", "0") = "1" Then
                L103.Checked = True
            Else
                L103.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameBOQ", "0") = "1" Then
                L104.Checked = True
            Else
                L104.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "NameFilter", "0") = "1" Then
                L105.Checked = True
            Else
                L105.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFilter", "0") = "1" Then
                L106.Checked = True
            Else
                L106.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "FunctionFormula", "0") = "1" Then
                L107.Checked = True
            Else
                L107.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ValueFormula", "0") = "1" Then
                L108.Checked = True
            Else
                L108.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "Comment", "0") = "1" Then
                L109.Checked = True
            Else
                L109.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "CommentRow", "0") = "1" Then
                L110.Checked = True
            Else
                L110.Checked = False
            End If
            If xini.WertLesen(xExportTyp, "ZeroQuantities", "0") = "1" Then
                L116.Checked = True
            Else
                L116.Checked = False
            End If

            'L2
            If xini.WertLesen(xExportTyp, "DelimiterPoint", "1") = "1" Then
                L111.Checked = True
                L112.Checked = False
            Else
                L111.Checked = False
                L112.Checked = True
            End If

            'L3
            If xini.WertLesen(xExportTyp, "DelimiterSeparator", "TAB").ToLower = "TAB".ToLower Then
                ' The stored value is compared with "TAB" case-insensitively; any other value,
                ' such as "Semicolon", checks L115.
                L114.Checked = True
                L115.Checked = False
            Else
                L114.Checked = False
                L115.Checked = True
            End If

        End If

        ' Loading is finished, so from here on user changes are written back.
        einlesen = False

        ' The header spans the client width at the top. Both buttons sit at the bottom right and
        ' are anchored there, so they follow any resize.
        HeaderLabel.Left = 0
        HeaderLabel.Top = 0
        HeaderLabel.Width = Me.ClientRectangle.Width
        HeaderLabel.Height = Header.Height

        ButCancel.Left = Me.ClientRectangle.Width - ButCancel.Width
        ButCancel.Top = Me.ClientRectangle.Height - ButCancel.Height
        ButCancel.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

        ' ButOk is placed to the left of ButCancel, offset by ButCancel's width minus one pixel.
        ButOk.Left = ButCancel.Left - ButCancel.Width + 1
        ButOk.Top = Me.ClientRectangle.Height - ButOk.Height
        ButOk.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

        FilterHG.Height = ButCancel.Height - 1
        FilterLinie.Height = 1

        ButOk.Focus()

        einlesen = False

    End Sub

    ''' <summary>
    ''' A left-button press on the header starts a drag by recording the form location and the
    ''' cursor position in screen coordinates.
    ''' </summary>
    Private Sub HeaderLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            nStartPos = Me.Location
            nDragPos = PointToScreen(New Point(e.X, e.Y))
        End If

    End Sub

    ''' <summary>
    ''' While the left button is held, the form moves by the cursor's travel since MouseDown. For
    ''' example, a form at (100,100) grabbed at (150,110) with the cursor now at (170,130) moves to
    ''' (120,120). The form is translucent during the drag.
    ''' </summary>
    Private Sub HeaderLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim nMovePos As Point = PointToScreen(New Point(e.X, e.Y))
            Me.Location = New Point(nStartPos.X + nMovePos.X - nDragPos.X, nStartPos.Y + nMovePos.Y - nDragPos.Y)
            Me.Opacity = 0.7
        End If

    End Sub

    ''' <summary>
    ''' Restores full opacity when any button is released over the header.
    ''' </summary>
    Private Sub HeaderLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next
        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Closes as soon as the mouse button goes down, without setting DialogResult to OK and without
    ''' changing ButOk.Tag.
    ''' </summary>
    Private Sub ButCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles ButCancel.MouseDown
        On Error Resume Next
        Me.Close()

    End Sub

    ''' <summary>
    ''' A left click confirms with Tag 0; any other button opens the context menu at the click point
    ''' and keeps the form open.
    ''' </summary>
    Private Sub ButOk_MouseDown(sender As Object, e As MouseEventArgs) Handles ButOk.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ButOk.Tag = 0
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            cmS.Show(ButOk, e.Location)
        End If

    End Sub

    ''' <summary>
    ''' Handler shared by the context-menu items. It copies the clicked item's Tag (1, 2 or 3) into
    ''' ButOk.Tag, so the result differs from the 0 of a plain OK, then closes with OK.
    ''' </summary>
    Public Sub cMenu_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim cms1 As System.Windows.Forms.ToolStripMenuItem
        cms1 = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem)

        ButOk.Tag = cms1.Tag
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub T101_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T101.KeyPress
        On Error Resume Next
        ' Only digits, backspace and Enter reach the box. Pasted text skips this filter, so
        ' TextChanged validates the value again.
        Select Case Asc(e.KeyChar)
            Case 48 To 57
            Case 8
            Case 13
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Keeps the sheet number between 1 and 9999 and writes it: empty, non-numeric, "0" and "10000"
    ''' all become "1". Leading zeros are removed one at a time, and setting Text re-enters this
    ''' handler, so "007" becomes "07", then "7", and "7" is written.
    ''' </summary>
    Private Sub T101_TextChanged(sender As Object, e As EventArgs) Handles T101.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If Not IsNumeric(T101.Text) Then
            T101.Text = "1"
            T101.SelectAll()
        ElseIf CLng(T101.Text) < 1 Then
            T101.Text = "1"
            T101.SelectAll()
        ElseIf CLng(T101.Text) > 9999 Then
            T101.Text = "1"
            T101.SelectAll()
        ElseIf Strings.Left(T101.Text, 1) = "0" Then
            T101.Text = Strings.Right(T101.Text, T101.TextLength - 1)
            T101.SelectAll()
        End If
        ' Runs after any correction, so the stored value is the corrected text.
        xini.WertSchreiben(xExportTyp, "SheetNumber_Text", T101.Text)

    End Sub

    Private Sub T102_TextChanged(sender As Object, e As EventArgs) Handles T102.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "OnlyTotals_Text", T102.Text)
    End Sub

    ''' <summary>
    ''' Enables or disables L103 to L109 with their text boxes, and L110; L111 to L116 are left
    ''' untouched. Callers pass the opposite of the OnlyTotals state.
    ''' </summary>
    Public Sub L102enable(ByVal nEnabled As Boolean)
        On Error Resume Next
        L103.Enabled = nEnabled
        T103.Enabled = nEnabled

        L104.Enabled = nEnabled
        T104.Enabled = nEnabled

        L105.Enabled = nEnabled
        T105.Enabled = nEnabled

        L106.Enabled = nEnabled
        T106.Enabled = nEnabled

        L107.Enabled = nEnabled
        T107.Enabled = nEnabled

        L108.Enabled = nEnabled
        T108.Enabled = nEnabled

        L109.Enabled = nEnabled
        T109.Enabled = nEnabled

        L110.Enabled = nEnabled
    End Sub

    ''' <summary>
    ''' Writes OnlyTotals as "1" or "0", then disables the detail options while it is checked.
    ''' </summary>
    Private Sub L102_CheckedChanged(sender As Object, e As EventArgs) Handles L102.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L102.Checked Then
            xini.WertSchreiben(xExportTyp, "OnlyTotals", "1")
        Else
            xini.WertSchreiben(xExportTyp, "OnlyTotals", "0")
        End If

        L102enable(Not L102.Checked)

    End Sub

    ''' <summary>
    ''' Each text option is written on every keystroke under its _Text key. The matching checkbox
    ''' handler writes "1" or "0" under the same key without the suffix.
    ''' </summary>
    Private Sub T103_TextChanged(sender As Object, e As EventArgs) Handles T103.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "NameProject_Text", T103.Text)

    End Sub

    Private Sub L103_CheckedChanged(sender As Object, e As EventArgs) Handles L103.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L103.Checked Then
            xini.WertSchreiben(xExportTyp, "NameProject", "1")
        Else
            xini.WertSchreiben(xExportTyp, "NameProject", "0")
        End If
    End Sub

    Private Sub T104_TextChanged(sender As Object, e As EventArgs) Handles T104.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "NameBOQ_Text", T104.Text)
    End Sub

    Private Sub L104_CheckedChanged(sender As Object, e As EventArgs) Handles L104.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L104.Checked Then
            xini.WertSchreiben(xExportTyp, "NameBOQ", "1")
        Else
            xini.WertSchreiben(xExportTyp, "NameBOQ", "0")
        End If
    End Sub

    Private Sub T105_TextChanged(sender As Object, e As EventArgs) Handles T105.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "NameFilter_Text", T105.Text)
    End Sub

    Private Sub L105_CheckedChanged(sender As Object, e As EventArgs) Handles L105.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L105.Checked Then
            xini.WertSchreiben(xExportTyp, "NameFilter", "1")
        Else
            xini.WertSchreiben(xExportTyp, "NameFilter", "0")
        End If
    End Sub

    Private Sub T106_TextChanged(sender As Object, e As EventArgs) Handles T106.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "FunctionFilter_Text", T106.Text)
    End Sub

    Private Sub L106_CheckedChanged(sender As Object, e As EventArgs) Handles L106.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L106.Checked Then
            xini.WertSchreiben(xExportTyp, "FunctionFilter", "1")
        Else
            xini.WertSchreiben(xExportTyp, "FunctionFilter", "0")
        End If
    End Sub

    Private Sub T107_TextChanged(sender As Object, e As EventArgs) Handles T107.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "FunctionFormula_Text", T107.Text)
    End Sub

    Private Sub L107_CheckedChanged(sender As Object, e As EventArgs) Handles L107.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L107.Checked Then
            xini.WertSchreiben(xExportTyp, "FunctionFormula", "1")
        Else
            xini.WertSchreiben(xExportTyp, "FunctionFormula", "0")
        End If
    End Sub

    Private Sub T108_TextChanged(sender As Object, e As EventArgs) Handles T108.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "ValueFormula_Text", T108.Text)
    End Sub

    Private Sub L108_CheckedChanged(sender As Object, e As EventArgs) Handles L108.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L108.Checked Then
            xini.WertSchreiben(xExportTyp, "ValueFormula", "1")
        Else
            xini.WertSchreiben(xExportTyp, "ValueFormula", "0")
        End If
    End Sub

    Private Sub T109_TextChanged(sender As Object, e As EventArgs) Handles T109.TextChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        xini.WertSchreiben(xExportTyp, "Comment_Text", T109.Text)
    End Sub

    Private Sub L109_CheckedChanged(sender As Object, e As EventArgs) Handles L109.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L109.Checked Then
            xini.WertSchreiben(xExportTyp, "Comment", "1")
        Else
            xini.WertSchreiben(xExportTyp, "Comment", "0")
        End If
    End Sub

    Private Sub L110_CheckedChanged(sender As Object, e As EventArgs) Handles L110.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L110.Checked Then
            xini.WertSchreiben(xExportTyp, "CommentRow", "1")
        Else
            xini.WertSchreiben(xExportTyp, "CommentRow", "0")
        End If
    End Sub

    ''' <summary>
    ''' L111 and L112 act as a radio pair for DelimiterPoint. Each handler writes the value, then
    ''' flips its partner with einlesen raised, so the partner's handler exits without writing.
    ''' Unchecking L111 writes "0" and checks L112, so exactly one of the two stays checked.
    ''' </summary>
    Private Sub L111_CheckedChanged(sender As Object, e As EventArgs) Handles L111.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L111.Checked Then
            xini.WertSchreiben(xExportTyp, "DelimiterPoint", "1")
            einlesen = True
            L112.Checked = False
            einlesen = False
        Else
            xini.WertSchreiben(xExportTyp, "DelimiterPoint", "0")
            einlesen = True
            L112.Checked = True
            einlesen = False
        End If

    End Sub

    ''' <summary>
    ''' Mirror of L111: checking L112 stores "0" and unchecking it stores "1".
    ''' </summary>
    Private Sub L112_CheckedChanged(sender As Object, e As EventArgs) Handles L112.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L112.Checked Then
            xini.WertSchreiben(xExportTyp, "DelimiterPoint", "0")
            einlesen = True
            L111.Checked = False
            einlesen = False
        Else
            xini.WertSchreiben(xExportTyp, "DelimiterPoint", "1")
            einlesen = True
            L111.Checked = True
            einlesen = False
        End If
    End Sub

    ''' <summary>
    ''' Written only when the user toggles it; L113 stays hidden when no fill character is
    ''' configured.
    ''' </summary>
    Private Sub L113_CheckedChanged(sender As Object, e As EventArgs) Handles L113.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L113.Checked Then
            xini.WertSchreiben(xExportTyp, "FillEmptyTitle", "1")
        Else
            xini.WertSchreiben(xExportTyp, "FillEmptyTitle", "0")
        End If
    End Sub

    ''' <summary>
    ''' The same pairing for DelimiterSeparator, using the words "TAB" and "Semicolon"; Load reads
    ''' these back by comparing with "TAB".
    ''' </summary>
    Private Sub L114_CheckedChanged(sender As Object, e As EventArgs) Handles L114.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L114.Checked Then
            xini.WertSchreiben(xExportTyp, "DelimiterSeparator", "TAB")
            einlesen = True
            L115.Checked = False
            einlesen = False
        Else
            xini.WertSchreiben(xExportTyp, "DelimiterSeparator", "Semicolon")
            einlesen = True
            L115.Checked = True
            einlesen = False
        End If

    End Sub

    ''' <summary>
    ''' Mirror of L114: checking L115 stores "Semicolon" and unchecking it stores "TAB".
    ''' </summary>
    Private Sub L115_CheckedChanged(sender As Object, e As EventArgs) Handles L115.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L115.Checked Then
            xini.WertSchreiben(xExportTyp, "DelimiterSeparator", "Semicolon")
            einlesen = True
            L114.Checked = False
            einlesen = False
        Else
            xini.WertSchreiben(xExportTyp, "DelimiterSeparator", "TAB")
            einlesen = True
            L114.Checked = True
            einlesen = False
        End If

    End Sub

    ''' <summary>
    ''' L116 is shown in every layout that Load builds, so this handler is reachable for every
    ''' export type with options.
    ''' </summary>
    Private Sub L116_CheckedChanged(sender As Object, e As EventArgs) Handles L116.CheckedChanged
        On Error Resume Next
        If einlesen Then Exit Sub

        If L116.Checked Then
            xini.WertSchreiben(xExportTyp, "ZeroQuantities", "1")
        Else
            xini.WertSchreiben(xExportTyp, "ZeroQuantities", "0")
        End If

    End Sub

End Class
