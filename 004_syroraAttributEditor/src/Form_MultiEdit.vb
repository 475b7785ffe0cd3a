''' <summary>
''' A dialog that builds one formula for a single column of Form_Main's DatagridViewAuswertung,
''' previews its result on the current row, and keeps named presets for that column. Initialize must
''' run first: it stores the main form and column data, lays out the controls, fills the pickers and
''' loads the presets into FilterList. Picker handlers insert text at the caret of Allg_Formel,
''' CheckFormula evaluates it using the lists filled by InfosErmitteln, and every preset change ends
''' in SaveListe. OK and Cancel return the result through the shared TempString.
''' </summary>
Public Class Form_MultiEdit

    ' ----------------------------------
    ' FormDialog Titlebar drag and drop
    ' ----------------------------------
    Private nStartPos As Point
    ''' <summary>
    ''' Title-bar drag state: nStartPos holds the form's location when the left button went down on
    ''' HeaderLabel, and nDragPos holds that press point in screen coordinates.
    ''' HeaderLabel_MouseMove offsets the form by the mouse's travel from nDragPos.
    ''' </summary>
    Private nDragPos As Point

    ''' <summary>
    ''' Margin in pixels between controls and the dialog edge. Every layout formula in Initialize
    ''' subtracts or adds it, so changing it reflows the whole dialog.
    ''' </summary>
    Private Rahmen As Integer = 10

    ' ---------------
    ' Rückgabewerte
    ' ---------------
    Public xFilter As String
    ''' <summary>
    ''' Sort string after InfosErmitteln, or FilterList_DoubleClick, has replaced grid column names
    ''' with bracketed header texts. xFilter above is the active filter, written as "[Header]value"
    ''' pairs joined by " || ".
    ''' </summary>
    Public xSort As String

    ''' <summary>
    ''' Each of the five key fields below holds "x" when its check box is ticked and "-" otherwise.
    ''' These are the same markers SaveListe writes and the preset tooltips test.
    ''' </summary>
    Public xAllplanBauteilID As String
    Public xAllplanParent As String
    Public xAllplanRoom As String
    Public xAllplanWall As String
    Public xAllplanChild As String

    ''' <summary>
    ''' Index of the top-level FilterList node last hit by a left click, or -1 before any click.
    ''' </summary>
    Private FilterListAKT As Integer = -1
    ''' <summary>
    ''' Node last painted with highlight colours by FilterList_Validating. FilterList_AfterSelect
    ''' restores its normal colours, so only one node looks highlighted at a time.
    ''' </summary>
    Private TreeviewSelector As TreeNode = Nothing
    ''' <summary>
    ''' Main form passed to Initialize. Its grids, PulldownArray, Sort_Auswahl, List_Auswahl and
    ''' SpaltenAktualisieren are all reached through this field.
    ''' </summary>
    Private xForm As Form_Main
    ''' <summary>
    ''' Grid column being edited. It is used to scroll the main grid back to this column and to read
    ''' its value on the current row.
    ''' </summary>
    Private xColIndex As Integer
    ''' <summary>
    ''' Column label. It appears in the header, names the Ini_Multiedit section that holds the
    ''' presets, and is the #label# token CheckFormula replaces with the column's own value.
    ''' </summary>
    Private xSpaltenLabel As String
    ''' <summary>
    ''' Data type name of the column, such as "String" or "Double". It selects the quoting in
    ''' CheckFormula and is passed to ZelleRechnen.
    ''' </summary>
    Private xColTyp As String
    ''' <summary>
    ''' Sort string as received. InfosErmitteln turns it into xSort only when called with nInit set
    ''' to True.
    ''' </summary>
    Private xSortString As String

    '################################################################################################
    ' Funktion:
    ' Kopfdaten eintragen
    '################################################################################################
    Public Function Initialize(ByVal nForm As Form, ByVal nColIndex As Integer, ByVal nSpaltenLabel As String, _
                               ByVal nColTyp As String, ByVal nSortString As String) As Boolean
        ' The result stays False until the last step succeeds. Any exception in the Try block also
        ' yields False, so the caller should not show the dialog on False.
        Initialize = False

        Try

            ' These values must be stored before InfosErmitteln and the preset loading below,
            ' because both read them.
            xForm = nForm
            xColIndex = nColIndex
            xSpaltenLabel = nSpaltenLabel
            xColTyp = nColTyp
            xSortString = nSortString

            ' -------
            ' Header
            ' -------
            HeaderLabel.Text = MultieditName & "   (" & nSpaltenLabel & ")"

            ' -------------------------------------------------
            ' Toolinfos für die einzelnen Buttons / PictureBox
            ' -------------------------------------------------
            ToolTipInfo.SetToolTip(FilterOk, MultieditName & " " & SprachInfo(403) & " ...")

            ' The check boxes show the key names themselves. The same names appear in the
            ' tooltips, in the OK warning and in the preset tooltips.
            B_AllplanBauteilID.Text = AllplKey_Solmetra_Bauteil_ID
            B_AllplanParent.Text = "Allplan_Parent"
            B_AllplanWall.Text = "Allplan_Wall"
            B_AllplanRoom.Text = "Allplan_Room"
            B_AllplanChild.Text = "Allplan_Child"

            ' Label texts are taken from SprachInfo by number. The suggestion label is overwritten
            ' again below once the pull-down mode is known.
            Allg_SpaltenLabel.Text = SprachInfo(550)
            Allg_FunktionLabel.Text = SprachInfo(551)
            Allg_TrennerLabel.Text = SprachInfo(544)
            Allg_FormelLabel.Text = SprachInfo(386)
            Allg_ListeLabel.Text = SprachInfo(552)
            Allg_VorschlagLabel.Text = SprachInfo("SuggestedValues")

            ToolTipInfo.SetToolTip(FilterCancel, SprachInfo(402))
            ToolTipInfo.SetToolTip(B_Clear, SprachInfo(553))
            ToolTipInfo.SetToolTip(B_Check, SprachInfo(554))
            ToolTipInfo.SetToolTip(B_Save, SprachInfo(412))
            ToolTipInfo.SetToolTip(B_Del, SprachInfo(413))
            ToolTipInfo.SetToolTip(B_Ren, SprachInfo(414))

            ' SprachInfo is called with the key name as its third argument, so every check box
            ' gets the same message, built around its own key name.
            ToolTipInfo.SetToolTip(B_AllplanBauteilID, SprachInfo(555, "", AllplKey_Solmetra_Bauteil_ID))
            ToolTipInfo.SetToolTip(B_AllplanParent, SprachInfo(555, "", "Allplan_Parent"))
            ToolTipInfo.SetToolTip(B_AllplanRoom, SprachInfo(555, "", "Allplan_Room"))
            ToolTipInfo.SetToolTip(B_AllplanChild, SprachInfo(555, "", "Allplan_Child"))
            ToolTipInfo.SetToolTip(B_AllplanWall, SprachInfo(555, "", "Allplan_Wall"))

            '---------------
            ' Größe Dialog
            '---------------
            Me.Width = 720
            ' The size is fixed before any layout, because every position below is computed from
            ' ClientRectangle.
            Me.Height = 480

            '-------------------
            ' FilterHG in Grösse anpassen
            '-------------------
            HeaderLabel.Left = 0
            ' The header spans the full client width at the top and takes the height of the Header
            ' control, so it can act as the drag handle for the title bar.
            HeaderLabel.Top = 0
            HeaderLabel.Width = Me.ClientRectangle.Width
            HeaderLabel.Height = Header.Height

            ' FilterHG is one pixel shorter than the Cancel button. FilterLinie becomes a 1-pixel
            ' line, and its Top later bounds the preset list.
            FilterHG.Height = FilterCancel.Height - 1

            FilterLinie.Height = 1

            '-------------------
            'Buttons ausrichten
            '-------------------
            FilterCancel.Left = Me.ClientRectangle.Width - FilterCancel.Width
            ' Cancel sits in the bottom-right corner. Right/Bottom anchoring keeps it there if the
            ' form is resized.
            FilterCancel.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterCancel.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

            ' OK is placed left of Cancel with a 1-pixel overlap, so the two borders merge into
            ' one line.
            FilterOk.Left = FilterCancel.Left - FilterCancel.Width + 1
            FilterOk.Top = Me.ClientRectangle.Height - FilterCancel.Height
            FilterOk.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

            ' -----------------------------------
            ' Button Operationen ausrichten
            ' -----------------------------------
            B_Save.Top = FilterCancel.Top
            ' Save, Delete and Rename form a left-aligned row along the bottom edge. Each button
            ' overlaps its neighbour by one pixel.
            B_Save.Left = 0
            B_Save.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_Del.Top = FilterCancel.Top
            B_Del.Left = B_Save.Left + B_Save.Width - 1
            B_Del.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_Ren.Top = FilterCancel.Top
            B_Ren.Left = B_Del.Left + B_Del.Width - 1
            B_Ren.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            ' -- oberer Checkbuttons --
            B_AllplanBauteilID.Top = FilterCancel.Top + CInt((B_Ren.Height - B_AllplanParent.Height) / 2) + 1
            ' The key check boxes follow the Rename button. Each one starts Rahmen pixels to the
            ' right of the previous one's right edge, so the row grows with the localized label
            ' widths.
            B_AllplanBauteilID.Left = B_Ren.Left + B_Ren.Width + Rahmen
            B_AllplanBauteilID.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_AllplanParent.Top = B_AllplanBauteilID.Top
            B_AllplanParent.Left = B_AllplanBauteilID.Left + B_AllplanBauteilID.Width + Rahmen
            B_AllplanParent.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_AllplanRoom.Top = B_AllplanParent.Top
            B_AllplanRoom.Left = B_AllplanParent.Left + B_AllplanParent.Width + Rahmen
            B_AllplanRoom.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_AllplanWall.Top = B_AllplanRoom.Top
            B_AllplanWall.Left = B_AllplanRoom.Left + B_AllplanRoom.Width + Rahmen
            B_AllplanWall.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            B_AllplanChild.Top = B_AllplanWall.Top
            B_AllplanChild.Left = B_AllplanWall.Left + B_AllplanWall.Width + Rahmen
            B_AllplanChild.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

            ' -------------------
            ' Vorschlags-Werte
            ' -------------------
            Dim xPulldownArray As System.Collections.ArrayList = xForm.PulldownArray(nColIndex, True)
            ' Element 0 of PulldownArray names the column's input mode, and the rest are suggested
            ' values. "DropDownList" and "DropDown" get their own label texts, and any other mode
            ' yields "---", which hides the suggestion column below.
            If xPulldownArray(0) = "DropDownList" Then
                Allg_VorschlagLabel.Text = SprachInfo(541)
            Else
                If xPulldownArray(0) = "DropDown" Then
                    Allg_VorschlagLabel.Text = SprachInfo(542)
                Else
                    Allg_VorschlagLabel.Text = "---"
                End If
            End If

            ' The three-column layout is used when suggestions exist or when the column is the
            ' layer column. The layer column replaces the combo with Allg_VorschlagLayer, a
            ' clickable control that opens Form_Layer.
            If Allg_VorschlagLabel.Text <> "---" OrElse xForm.DatagridViewAuswertung.Columns(xColIndex).Name = ColLayerShort Then
                If xForm.DatagridViewAuswertung.Columns(xColIndex).Name = ColLayerShort Then
                    Allg_VorschlagLabel.Text = SprachInfo(541)
                    Allg_VorschlagLayer.Visible = True
                    Allg_Vorschlag.Visible = False
                Else
                    With Allg_Vorschlag
                        .BeginUpdate()
                        .Items.Clear()
                        ' Indexing starts at 1 so the mode entry is skipped. Empty values are left
                        ' out, and Sorted orders the list once EndUpdate releases the redraw.
                        For x As Integer = 1 To xPulldownArray.Count - 1
                            If xPulldownArray(x) <> "" Then .Items.Add(xPulldownArray(x))
                        Next
                        .Sorted = True
                        .EndUpdate()
                    End With
                    Allg_VorschlagLayer.Visible = False
                    Allg_Vorschlag.Visible = True
                End If

                ' ----------------
                ' List und Filter
                ' ----------------
                Allg_SpaltenLabel.Left = Rahmen
                ' Three-column row. The column picker sits on the left, suggestions in the middle
                ' and functions on the right.
                Allg_SpaltenLabel.Top = HeaderLabel.Height + Rahmen

                Allg_Spalten.Left = Rahmen
                Allg_Spalten.Top = Allg_SpaltenLabel.Top + Allg_SpaltenLabel.Height + 2
                ' The client width minus four margins is split into three: for a 700-pixel client
                ' width, (700 − 40) / 3 = 220 pixels for each combo.
                Allg_Spalten.Width = CInt((Me.ClientRectangle.Width - (Rahmen + Rahmen + Rahmen + Rahmen)) / 3)

                Allg_VorschlagLabel.Visible = True
                ' The suggestion column starts one margin right of the column picker. Both the
                ' combo and the layer control take its position, so whichever one is visible lines
                ' up.
                Allg_VorschlagLabel.Left = Allg_Spalten.Left + Allg_Spalten.Width + Rahmen
                Allg_VorschlagLabel.Top = Allg_SpaltenLabel.Top

                Allg_Vorschlag.Left = Allg_VorschlagLabel.Left
                Allg_Vorschlag.Top = Allg_Spalten.Top
                Allg_Vorschlag.Width = Allg_Spalten.Width

                Allg_VorschlagLayer.Left = Allg_Vorschlag.Left
                Allg_VorschlagLayer.Top = Allg_Vorschlag.Top
                Allg_VorschlagLayer.Width = Allg_Vorschlag.Width
                Allg_VorschlagLayer.Height = Allg_Vorschlag.Height

                ' The function picker is right-aligned: its left edge is the client width minus
                ' the margin and one column width, which is 700 − 10 − 220 = 470 for the example
                ' above.
                Allg_FunktionLabel.Left = Me.ClientRectangle.Width - Rahmen - Allg_Spalten.Width
                Allg_FunktionLabel.Top = Allg_SpaltenLabel.Top
                Allg_Funktion.Left = Allg_FunktionLabel.Left
                Allg_Funktion.Top = Allg_Spalten.Top
                Allg_Funktion.Width = Allg_Spalten.Width
            Else

                ' Two-column row used when the column has no suggestions: the client width minus
                ' three margins is halved, so for a 700-pixel width each combo is (700 − 30) / 2 =
                ' 335 pixels.
                Allg_SpaltenLabel.Left = Rahmen
                Allg_SpaltenLabel.Top = HeaderLabel.Height + Rahmen
                Allg_Spalten.Left = Rahmen
                Allg_Spalten.Top = Allg_SpaltenLabel.Top + Allg_SpaltenLabel.Height + 2
                Allg_Spalten.Width = CInt((Me.ClientRectangle.Width - (Rahmen + Rahmen + Rahmen)) / 2)
                ' The suggestion controls are hidden but still placed over the column picker, so
                ' their geometry stays defined for the layout code below.
                Allg_VorschlagLabel.Visible = False
                Allg_Vorschlag.Visible = False
                Allg_VorschlagLayer.Visible = False
                Allg_VorschlagLabel.Left = Allg_SpaltenLabel.Left
                Allg_VorschlagLabel.Top = Allg_SpaltenLabel.Top
                Allg_Vorschlag.Left = Allg_Spalten.Left
                Allg_Vorschlag.Top = Allg_Spalten.Top
                Allg_Vorschlag.Width = Allg_Spalten.Width
                Allg_VorschlagLayer.Left = Allg_Vorschlag.Left
                Allg_VorschlagLayer.Top = Allg_Vorschlag.Top
                Allg_VorschlagLayer.Width = Allg_Vorschlag.Width
                Allg_VorschlagLayer.Height = Allg_Vorschlag.Height
                Allg_FunktionLabel.Left = Me.ClientRectangle.Width - Rahmen - Allg_Spalten.Width
                Allg_FunktionLabel.Top = Allg_SpaltenLabel.Top
                Allg_Funktion.Left = Allg_FunktionLabel.Left
                Allg_Funktion.Top = Allg_Spalten.Top
                Allg_Funktion.Width = Allg_Spalten.Width
            End If

            ' The formula label goes under the pickers. The separator label fills the rest of that
            ' line up to the right margin, and AutoSize is turned off so its width holds.
            Allg_FormelLabel.Left = Rahmen
            Allg_FormelLabel.Top = Allg_Spalten.Top + Allg_Spalten.Height + Rahmen
            Allg_TrennerLabel.AutoSize = False
            Allg_TrennerLabel.Left = Allg_FormelLabel.Left + Allg_FormelLabel.Width
            Allg_TrennerLabel.Width = Me.ClientRectangle.Width - Rahmen - Allg_TrennerLabel.Left
            Allg_TrennerLabel.Top = Allg_FormelLabel.Top

            Allg_FormelP.Top = Allg_FormelLabel.Top + Allg_FormelLabel.Height + 2
            ' The formula panel is six times the editor's current height plus a 2-pixel border.
            ' The editor then fills the panel with a 1-pixel inset, which makes the panel's
            ' background look like a frame.
            Allg_FormelP.Height = (Allg_Formel.Height * 6) + 2
            Allg_FormelP.Left = Rahmen
            Allg_FormelP.Width = Me.ClientRectangle.Width - Rahmen - Rahmen

            ' Multiline must be on, otherwise the height set below would not take effect for
            ' several lines, and presets that contain line breaks would not display.
            Allg_Formel.Multiline = True
            Allg_Formel.Left = 1
            Allg_Formel.Top = 1
            Allg_Formel.Width = Allg_FormelP.Width - 2
            Allg_Formel.Height = Allg_FormelP.Height - 2

            ' Clear and Check are stacked under the formula panel with a 1-pixel overlap. The
            ' result panel InfoP takes the space to their right.
            B_Clear.Top = Allg_FormelP.Top + Allg_FormelP.Height - 1
            B_Clear.Left = Allg_FormelP.Left

            B_Check.Top = B_Clear.Top + B_Clear.Height - 1
            B_Check.Left = Allg_FormelP.Left

            InfoP.Top = Allg_FormelP.Top + Allg_FormelP.Height - 1
            InfoP.Left = B_Check.Left + B_Check.Width - 1
            ' InfoP spans exactly the two stacked buttons, from the top of Clear to the bottom of
            ' Check.
            InfoP.Height = B_Check.Top + B_Check.Height - B_Clear.Top
            InfoP.Width = Me.ClientRectangle.Width - Rahmen - InfoP.Left

            Info.Left = 1
            Info.Top = 1
            Info.Width = InfoP.Width - 2
            Info.Height = InfoP.Height - 2

            Allg_ListeLabel.Left = Rahmen
            ' The preset list fills the space between its label and the bottom line. It uses
            ' FilterLinie.Top, so FilterLinie must already have its final position.
            Allg_ListeLabel.Top = InfoP.Top + InfoP.Height + Rahmen
            FilterListP.Left = Rahmen
            FilterListP.Top = Allg_ListeLabel.Top + Allg_ListeLabel.Height + 2
            FilterListP.Width = Allg_FormelP.Width
            FilterListP.Height = FilterLinie.Top - FilterListP.Top - Rahmen

            FilterList.Left = 1
            FilterList.Top = 1
            FilterList.Width = FilterListP.Width - 2
            FilterList.Height = FilterListP.Height - 2

            '----------------
            ' Werte eintragen
            '----------------
            InfosErmitteln(True)

            '------------------------------
            ' Mögliche Funktionen erfassen
            '------------------------------
            Dim xExlSprache As String
            ' The Excel language decides how each function template is rendered.
            ' ExcelFormelSprache stays the trimmed entry 0, and the separator label below and
            ' CheckFormula read it.
            xExlSprache = ExlSprache()
            ExcelFormelSprache = Trim(ExlFunction(xExlSprache, 0, ""))

            ' The blank items split the picker into text functions, arithmetic, and comparison or
            ' logic. Choosing a blank item inserts nothing, because Allg_Funktion_TextChanged
            ' ignores empty text.
            Allg_Funktion.Items.Add("")
            Allg_Funktion.Items.Add(" & ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 101, "Left(""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 102, "Mid(""abc"" %xlListSeparator% 1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 103, "Right(""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 104, "Char(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 105, "Code(""a"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 106, "Clean(""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 107, "Dollar(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 108, "Exact(""abc"" %xlListSeparator% ""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 109, "Find(""abc"" %xlListSeparator% ""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 110, "Search(""abc"" %xlListSeparator% ""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 111, "Len(""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 112, "Lower(""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 113, "Upper(""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 114, "Proper(""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 115, "Rept(""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 116, "Replace(""abc"" %xlListSeparator% 1 %xlListSeparator% 2 %xlListSeparator% ""abc"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 117, "Substitute(""abc"" %xlListSeparator% ""abc"" %xlListSeparator% ""abc"" %xlListSeparator% 1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 118, "Text(1 %xlListSeparator% ""Format"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 119, "Concatenate(""abc"" %xlListSeparator% ""abc"" %xlListSeparator% ...)") & " ")

            ' Each entry is padded with a space on both sides, so picking several in a row keeps
            ' the tokens apart in the formula.
            Allg_Funktion.Items.Add("")

            Allg_Funktion.Items.Add(" + ")
            Allg_Funktion.Items.Add(" * ")
            Allg_Funktion.Items.Add(" / ")
            Allg_Funktion.Items.Add(" ^ ")
            Allg_Funktion.Items.Add(" ( ")
            Allg_Funktion.Items.Add(" ) ")
            Allg_Funktion.Items.Add(" % ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 201, "Sum(1 %xlListSeparator% 2 %xlListSeparator% ...)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 202, "SumSq(1 %xlListSeparator% 2 %xlListSeparator% ...)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 203, "Product(1 %xlListSeparator% 2 %xlListSeparator% ...)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 204, "Round(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 205, "Sin(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 206, "Sinh(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 207, "ASin(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 208, "Cos(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 209, "Cosh(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 210, "ACos(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 211, "Tan(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 212, "Tanh(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 213, "ATan(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 214, "Abs(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 215, "PI()") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 216, "Degrees(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 217, "Radians(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 218, "Exp(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 219, "Even(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 220, "Odd(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 221, "Fact(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 222, "Ceiling(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 223, "Floor(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 224, "Int(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 225, "Ln(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 226, "Log10(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 227, "Log(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 228, "MOD(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 229, "Power(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 230, "Rand()") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 231, "Randbetween(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 232, "Sign(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 233, "Sqrt(1)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 234, "Trunc(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 235, "RoundDown(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 236, "RoundUp(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 237, "Fixed(1 %xlListSeparator% 3)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 238, "Combin(1 %xlListSeparator% 2)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 239, "Text(1 %xlListSeparator% ""Format"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 240, "Text(1 %xlListSeparator% ""#%xlThousandsSeparator%#0%xlDecimalSeparator%00"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 241, "Text(1 %xlListSeparator% ""#%xlThousandsSeparator%#0%xlDecimalSeparator%000"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 242, "Text(1 %xlListSeparator% ""0000"")") & " ")
            ' Entries with key -1 are placeholders in # signs. CheckFormula replaces them, so
            ' #RowCounter# and #SortCounter# preview as 1.
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "#RowCounter#") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "Text( #RowCounter# +1000 %xlListSeparator% ""0000"")") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "#SortCounter#") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "Text( #SortCounter# %xlListSeparator% ""00"")") & " ")

            Allg_Funktion.Items.Add("")

            ' Comparison operators and the logic functions IF, NOT, OR and AND make up the last
            ' group.
            Allg_Funktion.Items.Add(" = ")
            Allg_Funktion.Items.Add(" < ")
            Allg_Funktion.Items.Add(" > ")
            Allg_Funktion.Items.Add(" <= ")
            Allg_Funktion.Items.Add(" >= ")
            Allg_Funktion.Items.Add(" <> ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 1, "IF(1>2 %xlListSeparator% 3 %xlListSeparator% 4)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 2, "NOT(...)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 3, "OR(...)") & " ")
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, 4, "AND(...)") & " ")
            ' #DoNotEditCell# is previewed by CheckFormula as the quoted text DONOTEDITCELL.
            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "#DoNotEditCell#") & " ")

            Allg_Funktion.Items.Add(" " & ExlFunction(xExlSprache, -1, "#CrLf#") & " ")
            ' This is the line-break expression that replaces #CrLf# in CheckFormula. It is built
            ' from the Char(13) & Char(10) template.
            ExcelZeichenSprache = ExlFunction(xExlSprache, 5, "Char(13) & Char(10)")

            Allg_Funktion.Items.Add("")

            '-----------------
            ' FilterList Laden
            '-----------------
            Dim xTrenner As String = ""
            With FilterList
                .BeginUpdate()
                .Nodes.Clear()

                For x As Integer = 1 To 999

                    ' The name doubles as the loop's stop condition. An entry after a gap in the
                    ' numbering is never loaded.
                    xTrenner = Trim(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Name", ""))
                    If xTrenner = "" Then Exit For

                    Dim afilter As New ArrayList
                    ' SaveListe stores line breaks as tabs, so tabs are turned back into CrLf
                    ' here. For example, "A<tab>B" becomes two lines.
                    afilter.Add(Replace(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Formula", "").Trim, vbTab, vbCrLf, 1, -1, CompareMethod.Text))
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Filter", "").Trim)
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Sort", "").Trim)
                    ' The five flags default to "-", which means unticked, when a key is missing.
                    ' Formula, filter and sort default to empty.
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".ID", "-").Trim)
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Parent", "-").Trim)
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Room", "-").Trim)
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Wall", "-").Trim)
                    afilter.Add(Ini_Multiedit.WertLesen(xSpaltenLabel, x & ".Child", "-").Trim)

                    ' The Tag holds the eight-item list in a fixed order: formula, filter, sort,
                    ' then the ID, Parent, Room, Wall and Child flags. FilterList_DoubleClick and
                    ' SaveListe index it by position.
                    Dim aTreeNode As New TreeNode
                    aTreeNode.Text = xTrenner
                    aTreeNode.Tag = afilter

                    ' Each caption is padded by getLaenge to the width of the key-name caption, so
                    ' the tab after it starts every value in the same column. ASC and DESC show as
                    ' arrows, and a flag shows as [x] only when it equals "x".
                    aTreeNode.ToolTipText = _
                                         getLaenge(SprachInfo(386) & ":", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & afilter(0) & vbCrLf & _
                                         getLaenge(SprachInfo(336) & ":", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & afilter(1) & vbCrLf & _
                                         getLaenge(SprachInfo(543) & ":", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & CType(afilter(2), String).Replace("ASC", "↑").Replace("DESC", "↓") & vbCrLf & _
                                         getLaenge(AllplKey_Solmetra_Bauteil_ID & ":", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & IIf(afilter(3) = "x", "[x]", "[  ]") & vbCrLf & _
                                         getLaenge("Allplan_Parent:", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & IIf(afilter(4) = "x", "[x]", "[  ]") & vbCrLf & _
                                         getLaenge("Allplan_Room:", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & IIf(afilter(5) = "x", "[x]", "[  ]") & vbCrLf & _
                                         getLaenge("Allplan_Wall:", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & IIf(afilter(6) = "x", "[x]", "[  ]") & vbCrLf & _
                                         getLaenge("Allplan_Child:", AllplKey_Solmetra_Bauteil_ID & ":", .Font) & vbTab & IIf(afilter(7) = "x", "[x]", "[  ]")
                    ' Nodes are added at the top level only. FilterList_MouseDown and SaveListe
                    ' address them through FilterList.Nodes.
                    .Nodes.Add(aTreeNode)
                Next

                ' EndUpdate pairs with the BeginUpdate above, so the tree repaints once after all
                ' nodes are loaded.
                .EndUpdate()
                .Refresh()
            End With

            '-------------
            ' Exceltrenner
            '-------------
            If ExcelFormelSprache <> "" Then

                ' With an Excel formula language, the label shows Excel's list separator, decimal
                ' separator and language name by filling the %1% to %3% placeholders.
                Allg_TrennerLabel.Text = (SprachInfo(544) & " = %1%    " & SprachInfo(545) & " = %2%    " & SprachInfo(546) & " = %3%").Replace("%1%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlListSeparator)).Replace("%2%", ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator)).Replace("%3%", ExcelFormelSprache)

            Else

                ' Without an Excel formula language, the label shows comma, point and English
                ' instead.
                Allg_TrennerLabel.Text = (SprachInfo(544) & " = %1%    " & SprachInfo(545) & " = %2%    " & SprachInfo(546) & " = %3%").Replace("%1%", ",").Replace("%2%", ".").Replace("%3%", "English")

            End If

            ' The tooltip repeats the same values with their captions, and adds the result of
            ' ExlSprache in the Excel case.
            If ExcelFormelSprache <> "" Then
                ToolTipInfo.SetToolTip(Allg_TrennerLabel, "Excel-GUIDID: " & ExlSprache() & vbCrLf & "Excel-" & SprachInfo(546) & ": " & ExcelFormelSprache & vbCrLf & "Excel-" & SprachInfo(544) & ": '" & ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlListSeparator) & "'" & vbCrLf & "Excel-" & SprachInfo(545) & ": '" & ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator) & "'" & vbCrLf)
            Else
                ToolTipInfo.SetToolTip(Allg_TrennerLabel, xExlSprache & ": " & ExlSprache() & vbCrLf & SprachInfo(546) & ": " & ExcelFormelSprache & vbCrLf & SprachInfo(544) & ": '','" & vbCrLf & SprachInfo(545) & ": ''.'" & vbCrLf)
            End If

            ' Focus starts in the formula editor, so typing can begin at once.
            Allg_Formel.Focus()

            ' True is returned only after every step above has finished without an exception.
            Initialize = True

        Catch ex As Exception
            ' A failure at any step lands here, and the controls may stay partly laid out.
            Initialize = False
        End Try
    End Function

    '################################################################################################
    ' Funktion:   getLaenge
    '################################################################################################
    Private Function getLaenge(ByVal nText As String, ByVal nRefText As String, ByVal nfont As Font) As String
        ' getLaenge pads nText with spaces until it is as wide as nRefText in the given font. In
        ' the preset tooltips, every caption is padded to the width of the key-name caption, so
        ' the tab after it lines up.
        getLaenge = nText
        ' Appends spaces until the measured width reaches the reference text. A text already wider
        ' than the reference is returned unchanged. Both are measured with a "|" behind them, as
        ' Mono's MeasureText leaves trailing spaces out, which would never end the loop.
        While TextRenderer.MeasureText(getLaenge & "|", nfont).Width < TextRenderer.MeasureText(nRefText & "|", nfont).Width
            getLaenge &= " "
        End While
    End Function

    '################################################################################################
    ' Funktion:   HeaderLabel_MouseDown
    '################################################################################################
    Private Sub HeaderLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseDown
        On Error Resume Next

        ' Only a left-button press starts a drag. The form's location and the press point in
        ' screen coordinates are both captured.
        If (e.Button = MouseButtons.Left) Then
            nStartPos = Me.Location
            ' Screen coordinates are needed because the label moves with the form. Client
            ' coordinates would shift under the mouse while it moves.
            nDragPos = Me.PointToScreen(New Point(e.X, e.Y))
        End If
    End Sub

    '################################################################################################
    ' Funktion:   HeaderLabel_MouseMove
    '################################################################################################
    Private Sub HeaderLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseMove
        On Error Resume Next

        Dim nNewDragPos As Point

        If (e.Button = MouseButtons.Left) Then
            nNewDragPos = Me.PointToScreen(New Point(e.X, e.Y))
            ' The new location is the start location plus the mouse's travel. For example, a press
            ' at screen (500, 300) with the form at (100, 100), followed by a move to (520, 310),
            ' puts the form at (120, 110).
            Me.Location = New Point(nStartPos.X + (nNewDragPos.X - nDragPos.X), nStartPos.Y + (nNewDragPos.Y - nDragPos.Y))
            ' The form turns semi-transparent while dragged, and HeaderLabel_MouseUp restores full
            ' opacity.
            Me.Opacity = 0.7
        End If

    End Sub

    '################################################################################################
    ' Funktion:   HeaderLabel_MouseUp
    '################################################################################################
    Private Sub HeaderLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HeaderLabel.MouseUp
        On Error Resume Next

        ' Opacity is reset on any button release, even one that did not start a drag.
        Me.Opacity = 1
    End Sub

    '################################################################################################
    ' Funktion:   InfosErmitteln
    '################################################################################################
    Public Sub InfosErmitteln(ByVal nInit As Boolean)
        On Error Resume Next

        ' Initialization rebuilds the sort text and the static picker lists. Later calls with
        ' False refresh only the filter, the flags and the current-row values.
        If nInit = True Then
            Dim nSortString As String = xSortString

            ' Every grid column name followed by a space is swapped for "[HeaderText] ",
            ' case-insensitively. For example, "c5 ASC" becomes "[Length] ASC" when column c5 has
            ' the header Length. The "xxx" prefix only shifts the position, since the test is just
            ' > 0.
            For x As Integer = 0 To xForm.DatagridViewAuswertung.ColumnCount - 1
                If InStr(1, "xxx" & nSortString, xForm.DatagridViewAuswertung.Columns(x).Name & " ", CompareMethod.Text) > 0 Then _
                    nSortString = Replace(nSortString, xForm.DatagridViewAuswertung.Columns(x).Name & " ", "[" & xForm.DatagridViewAuswertung.Columns(x).HeaderText & "] ", 1, -1, CompareMethod.Text)
            Next

            '----------
            ' Sortierung
            '----------
            xSort = nSortString
        End If

        '--------
        ' Filter
        '--------
        Dim nFilter As String = ""

        ' Column x of the filter grid is assumed to match column x of the result grid, so both are
        ' indexed with the same x.
        For x As Integer = 0 To xForm.DatagridViewAuswertung.ColumnCount - 1
            ' Filter cells that are empty, or hold only blanks, are skipped.
            If IsNothing(xForm.DataGridViewFilter.Rows(0).Cells(x).Value) Then Continue For
            If Trim(xForm.DataGridViewFilter.Rows(0).Cells(x).Value.ToString) = "" Then Continue For
            ' Non-empty cells are joined as "[Header]value" pairs separated by " || ". For
            ' example, "=A" under Type and ">2" under Count give "[Type]=A || [Count]>2".
            If nFilter = "" Then
                nFilter = "[" & xForm.DataGridViewFilter.Columns(x).HeaderText & "]" & Trim(xForm.DataGridViewFilter.Rows(0).Cells(x).Value.ToString)
            Else
                nFilter = nFilter & " || [" & xForm.DataGridViewFilter.Columns(x).HeaderText & "]" & Trim(xForm.DataGridViewFilter.Rows(0).Cells(x).Value.ToString)
            End If
        Next

        ' xFilter is refreshed on every call, so a preset saved afterwards stores the filter that
        ' is active right now.
        xFilter = nFilter

        '-----------
        ' Allplankeys
        '-----------
        If B_AllplanBauteilID.Checked = True Then xAllplanBauteilID = "x" Else xAllplanBauteilID = "-"
        ' The flags are taken from the check boxes again, so they also stay correct when a
        ' CheckedChanged event was not raised.
        If B_AllplanParent.Checked = True Then xAllplanParent = "x" Else xAllplanParent = "-"
        If B_AllplanRoom.Checked = True Then xAllplanRoom = "x" Else xAllplanRoom = "-"
        If B_AllplanWall.Checked = True Then xAllplanWall = "x" Else xAllplanWall = "-"
        If B_AllplanChild.Checked = True Then xAllplanChild = "x" Else xAllplanChild = "-"

        '-----------
        ' Aktualwert
        '-----------
        S2.Items.Clear()
        ' S2 holds the current row's values and is rebuilt on every call. Its item 0 is a blank,
        ' which keeps it index-aligned with S1, S3, S5 and Allg_Spalten.
        S2.Items.Add("")

        If nInit = True Then
            ' The header, type and column-index lists only change at initialization. Their item 0
            ' is a blank placeholder, and Allg_Spalten_TextChanged returns at once when that blank
            ' is chosen.
            Allg_Spalten.Items.Clear()
            Allg_Spalten.Items.Add("")
            S1.Items.Clear()
            S1.Items.Add("")
            S3.Items.Clear()
            S3.Items.Add("")
            S5.Items.Clear()
            S5.Items.Add("")
        End If

        For x As Integer = 0 To xForm.DatagridViewAuswertung.ColumnCount - 1
            ' Columns whose name starts with "a" are skipped, except "a1". The same skip applies
            ' to all lists, so position a in S1, S2, S3 and S5 always refers to the same grid
            ' column.
            If Strings.Left(xForm.DatagridViewAuswertung.Columns(x).Name, 1) = "a" AndAlso xForm.DatagridViewAuswertung.Columns(x).Name <> "a1" Then Continue For

            ' The value comes from the grid's CurrentRow. If there is no current row, On Error
            ' Resume Next skips the failing statement and the list entry is not added.
            S2.Items.Add(xForm.DatagridViewAuswertung(x, xForm.DatagridViewAuswertung.CurrentRow.Index).Value.ToString)
            If nInit = True Then
                ' The header and the type tag are separated by 500 spaces, so
                ' Allg_Spalten_TextChanged can recover both with fixed 100-character cuts from
                ' either end.
                Allg_Spalten.Items.Add(xForm.DatagridViewAuswertung.Columns(x).HeaderText & Space(500) & xForm.DataGridViewFilter.Columns(x).Tag.ToString)
                S1.Items.Add(xForm.DatagridViewAuswertung.Columns(x).HeaderText)
                S3.Items.Add(xForm.DataGridViewFilter.Columns(x).Tag.ToString)
                ' S5 keeps the real grid column index. CheckFormula passes it to ParentAttribute.
                S5.Items.Add(x)
            End If
        Next

    End Sub

    '################################################################################################
    ' Funktion:   FilterCancel_MouseDown
    '################################################################################################
    Private Sub FilterCancel_MouseDown(ByVal sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FilterCancel.MouseDown
        On Error Resume Next

        ' An empty TempString tells the caller the dialog was cancelled.
        TempString = ""
        Me.Close()

    End Sub

    '################################################################################################
    ' Funktion:   FilterOk_MouseDown
    '################################################################################################
    Private Sub FilterOk_MouseDown(ByVal sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FilterOk.MouseDown
        ' Unless a key box is ticked, OK asks whether to go on without any key. AndAlso means the
        ' question is only shown when all five boxes are unticked, and answering No keeps the
        ' dialog open.
        On Error Resume Next

        '-------
        ' Prüfen
        '-------
        If B_AllplanBauteilID.Checked = False AndAlso
           B_AllplanChild.Checked = False AndAlso
           B_AllplanParent.Checked = False AndAlso
           B_AllplanRoom.Checked = False AndAlso
           B_AllplanWall.Checked = False AndAlso
           MsgBox(SprachInfo(547) & ": " & vbCrLf & "- " & AllplKey_Solmetra_Bauteil_ID & vbCrLf & "- Allplan_Parent" & vbCrLf & "- Allplan_Room" & vbCrLf & "- Allplan_Wall" & vbCrLf & "- Allplan_Child" & vbCrLf & vbCrLf & SprachInfo(238), _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.No _
           Then Exit Sub

        ' The caller receives the trimmed formula in TempString.
        TempString = Trim(Allg_Formel.Text)

        ' A leading "=" is dropped and the rest trimmed again. For example, "= A+B" is returned as
        ' "A+B".
        If Strings.Left(TempString, 1) = "=" Then TempString = Strings.Right(TempString, TempString.Length - 1).Trim

        ' The form closes only after TempString is set, so the caller can read it as soon as the
        ' dialog returns.
        Me.Close()

    End Sub

    '################################################################################################
    ' Funktion:   Allg_Spalten_TextChanged
    '################################################################################################
    Private Sub Allg_Spalten_TextChanged(sender As Object, e As System.EventArgs) Handles Allg_Spalten.TextChanged
        On Error Resume Next

        ' An empty text means the blank item 0 was chosen, which includes the reset at the end of
        ' this handler.
        If Allg_Spalten.Text = "" Then Exit Sub

        ' Items are "Header" + 500 spaces + "Type". For "Length" and "Double", the text is 511
        ' characters long: the left 411 characters trim to "Length", and the right 100 trim to
        ' "Double".
        Dim xColName As String = Trim(Strings.Left(Allg_Spalten.Text, Allg_Spalten.Text.Length - 100))

        For x As Integer = 0 To xForm.DatagridViewAuswertung.Columns.Count - 1
            If xForm.DatagridViewAuswertung.Columns(x).HeaderText = xColName Then
                ' The main grid is scrolled horizontally to the picked column, keeping the current
                ' top row, so the user can see the column being referenced.
                xForm.DatagridViewAuswertung.FirstDisplayedCell = xForm.DatagridViewAuswertung.Rows(xForm.DatagridViewAuswertung.FirstDisplayedCell.RowIndex).Cells(xForm.DatagridViewAuswertung.Columns(x).Name)
                xForm.SpaltenAktualisieren(False, False)
                Exit For
            End If
        Next


        ' Text-like and unknown types are inserted as "#Header#" with quotes. Numeric types are
        ' inserted as #Header# without quotes, so CheckFormula's substitution yields a string
        ' literal or a bare number.
        Select Case Trim(Strings.Right(Allg_Spalten.Text, 100))

            Case "String", "Text", "Memo", "Hyperlink"
                xColName = """#" & xColName & "#"""

            Case "Int32", "Int64", "Integer", "Long", "Double", "Decimal"
                xColName = "#" & xColName & "#"

            Case Else
                xColName = """#" & xColName & "#"""

        End Select

        '-------------------------
        ' Spaltenname eintragen
        '-------------------------
        If Allg_Formel.SelectionLength > 0 Then
            ' Selected text is replaced by the token. The editor text is rebuilt from the parts
            ' before and after the selection.
            Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & xColName & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart - Allg_Formel.SelectionLength)
        Else
            ' Without a selection, the token goes in at the caret. Caret positions at the start
            ' and at the end are handled as separate cases.
            If Allg_Formel.SelectionStart = 0 Then
                Allg_Formel.Text = xColName & Allg_Formel.Text
            Else
                If Allg_Formel.SelectionStart = Len(Allg_Formel.Text) Then
                    Allg_Formel.Text = Allg_Formel.Text & xColName
                Else
                    Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & xColName & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart)
                End If
            End If
        End If

        ' Resetting to item 0 clears the picker, so the same column can be picked again. The
        ' TextChanged event this raises exits on the empty text.
        Allg_Spalten.SelectedIndex = 0
    End Sub

    '################################################################################################
    ' Funktion:   Allg_Vorschlag_TextChanged
    '################################################################################################
    Private Sub Allg_Vorschlag_TextChanged(sender As Object, e As System.EventArgs) Handles Allg_Vorschlag.TextChanged
        On Error Resume Next

        ' Clearing the picker at the end of this handler raises the event again with empty text,
        ' which ends here.
        If Allg_Vorschlag.Text = "" Then Exit Sub

        '-------------------------
        ' Spaltennamen eintragen
        '-------------------------
        If Allg_Formel.SelectionLength > 0 Then
            ' A suggestion is always inserted as a quoted literal, replacing the selection or
            ' going in at the caret.
            Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & """" & Allg_Vorschlag.Text & """" & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart - Allg_Formel.SelectionLength)
        Else
            If Allg_Formel.SelectionStart = 0 Then
                Allg_Formel.Text = """" & Allg_Vorschlag.Text & """" & Allg_Formel.Text
            Else
                If Allg_Formel.SelectionStart = Len(Allg_Formel.Text) Then
                    Allg_Formel.Text = Allg_Formel.Text & """" & Allg_Vorschlag.Text & """"
                Else
                    Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & """" & Allg_Vorschlag.Text & """" & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart)
                End If
            End If
        End If

        ' Index -1 clears the combo without choosing an item, so the same value can be inserted
        ' again.
        Allg_Vorschlag.SelectedIndex = -1
    End Sub

    '################################################################################################
    ' Funktion:   Allg_Funktion_TextChanged
    '################################################################################################
    Private Sub Allg_Funktion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Allg_Funktion.TextChanged
        On Error Resume Next

        ' Blank separator items and the reset at the end of this handler both arrive here with
        ' empty text and insert nothing.
        If Allg_Funktion.Text = "" Then Exit Sub

        '-------------------------
        ' Funktion eintragen
        '-------------------------
        If Allg_Formel.SelectionLength > 0 Then
            ' Function text is inserted as it stands, including its surrounding spaces.
            Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & Allg_Funktion.Text & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart - Allg_Formel.SelectionLength)
        Else
            If Allg_Formel.SelectionStart = 0 Then
                Allg_Formel.Text = Allg_Funktion.Text & Allg_Formel.Text
            Else
                If Allg_Formel.SelectionStart = Len(Allg_Formel.Text) Then
                    Allg_Formel.Text = Allg_Formel.Text & Allg_Funktion.Text
                Else
                    Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & Allg_Funktion.Text & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart)
                End If
            End If
        End If

        ' Item 0 is blank, so this reset both clears the picker and ends in the empty-text exit
        ' above.
        Allg_Funktion.SelectedIndex = 0
    End Sub

    '################################################################################################
    ' Funktion:   Allg_Formel_TextChanged
    '################################################################################################
    Private Sub Allg_Formel_TextChanged(sender As System.Object, e As System.EventArgs) Handles Allg_Formel.TextChanged
        On Error Resume Next

        ' Any edit makes the previous check result stale, so the result panel goes back to white
        ' and empty.
        If Info.BackColor <> Color.White Then Info.BackColor = Color.White
        If Info.Text <> "" Then Info.Text = ""

        ' Save depends on the formula text, so its state is re-evaluated after every edit.
        Me.CheckSave()

    End Sub

    '################################################################################################
    ' Funktion:   B_AllplanBauteilID_CheckedChanged
    '################################################################################################
    Private Sub B_AllplanBauteilID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AllplanBauteilID.CheckedChanged
        On Error Resume Next

        ' CheckSave runs before the flag is updated, but it reads the check boxes directly, so the
        ' order does not change the result.
        Me.CheckSave()

        ' The public flag mirrors the box as "x" or "-", the form SaveListe writes for ID.
        If B_AllplanBauteilID.Checked = True Then xAllplanBauteilID = "x" Else xAllplanBauteilID = "-"

    End Sub

    '################################################################################################
    ' Funktion:   B_AllplanParent_CheckedChanged
    '################################################################################################
    Private Sub B_AllplanParent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AllplanParent.CheckedChanged
        On Error Resume Next

        ' Save state is re-evaluated, and the Parent flag then mirrors the box.
        Me.CheckSave()

        If B_AllplanParent.Checked = True Then xAllplanParent = "x" Else xAllplanParent = "-"


    End Sub

    '################################################################################################
    ' Funktion:   B_AllplanRoom_CheckedChanged
    '################################################################################################
    Private Sub B_AllplanRoom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AllplanRoom.CheckedChanged
        On Error Resume Next

        ' Save state is re-evaluated, and the Room flag then mirrors the box.
        Me.CheckSave()

        If B_AllplanRoom.Checked = True Then xAllplanRoom = "x" Else xAllplanRoom = "-"


    End Sub

    '################################################################################################
    ' Funktion:   B_AllplanWall_CheckedChanged
    '################################################################################################
    Private Sub B_AllplanWall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AllplanWall.CheckedChanged
        On Error Resume Next

        ' Save state is re-evaluated, and the Wall flag then mirrors the box.
        Me.CheckSave()

        If B_AllplanWall.Checked = True Then xAllplanWall = "x" Else xAllplanWall = "-"

    End Sub

    '################################################################################################
    ' Funktion:   B_AllplanChild_CheckedChanged
    '################################################################################################
    Private Sub B_AllplanChild_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AllplanChild.CheckedChanged
        On Error Resume Next

        ' Save state is re-evaluated, and the Child flag then mirrors the box.
        Me.CheckSave()

        If B_AllplanChild.Checked = True Then xAllplanChild = "x" Else xAllplanChild = "-"

    End Sub

    '################################################################################################
    ' Funktion:   CheckSave
    '################################################################################################
    Public Sub CheckSave()
        On Error Resume Next

        Dim xSave As Boolean = False

        ' Save becomes possible only when the formula has non-blank text and at least one key box
        ' is ticked.
        If Len(Trim(Allg_Formel.Text)) > 0 Then
            If B_AllplanBauteilID.Checked = True OrElse
               B_AllplanParent.Checked = True OrElse
               B_AllplanRoom.Checked = True OrElse
               B_AllplanWall.Checked = True OrElse
               B_AllplanChild.Checked = True _
                 Then xSave = True
        End If

        ' Ini_edit must be True as well. Otherwise Save stays disabled and shows the inactive
        ' image.
        If xSave = True AndAlso Ini_edit = True Then
            B_Save.Enabled = True
            B_Save.FlatAppearance.BorderColor = Color.Silver
            B_Save.BackgroundImage = My.Resources.Res_Images.TableAddAct
        Else
            B_Save.Enabled = False
            B_Save.FlatAppearance.BorderColor = Color.Silver
            B_Save.BackgroundImage = My.Resources.Res_Images.TableAddPas
        End If

    End Sub

    '################################################################################################
    ' Funktion:   FilterList_DoubleClick
    '################################################################################################
    Private Sub FilterList_DoubleClick(sender As Object, e As EventArgs) Handles FilterList.DoubleClick
        On Error Resume Next

        ' The clicked preset's eight-item list is passed to Form_MultiUse, which asks which parts
        ' to apply.
        Dim nAttribut As ArrayList = TryCast(FilterList.SelectedNode.Tag, ArrayList)
        ' aCHECK(0) means the dialog was confirmed. aCHECK(1) to aCHECK(7) hold the dialog's
        ' choices 0 to 6.
        Dim aCHECK(7) As Boolean

        Using aForm As New Form_MultiUse
            ' Eingabedialog anzeigen
            TempString = ""
            ' TempString is cleared first, so a non-empty value afterwards can only come from the
            ' dialog being confirmed.
            aForm.Initialize(Me, xForm, nAttribut, True)
            aForm.ShowDialog(Me)
            If TempString <> "" Then
                aCHECK(0) = True
                For x As Integer = 1 To 7
                    ' aCHECK(x) takes choice x − 1 from the dialog's "aCHECK" attribute list.
                    aCHECK(x) = aForm.Attribute("aCHECK", x - 1).Value
                Next
            End If
            TempString = ""
            aForm.Close()
        End Using

        ' Nothing is applied unless the dialog was confirmed.
        If aCHECK(0) = True Then

            ' The preset's formula always replaces the editor text, which also raises
            ' Allg_Formel_TextChanged.
            Allg_Formel.Text = Trim(nAttribut(0).ToString)
            If aCHECK(1) = True Then

                ' The sort is applied before the filter. Both are passed to the main form as
                ' stored in the preset.
                xForm.Sort_Auswahl(nAttribut(2).ToString)
                xForm.List_Auswahl(nAttribut(1).ToString)
                ' Every row is selected after filtering, so the edit applies to the whole filtered
                ' set.
                xForm.DatagridViewAuswertung.SelectAll()
                ' Mono's SelectAll selects the cells only (RowHeaderSelect), and MultiEdit writes
                ' the selected rows.
                For Each Zeile As DataGridViewRow In xForm.DatagridViewAuswertung.Rows : Zeile.Selected = True : Next
                ' xSort keeps the preset's sort text so that a later save stores it again.
                xSort = Trim(nAttribut(2).ToString)

            End If

            If aCHECK(3) = True Then
                ' Each ticked choice sets its key box from the preset, case-insensitively: "x"
                ' ticks the box, and anything else unticks it. Unticked choices leave the box as
                ' it is.
                If nAttribut(3).ToString.ToLower = "x".ToLower Then B_AllplanBauteilID.Checked = True Else B_AllplanBauteilID.Checked = False
            End If

            If aCHECK(4) = True Then
                If nAttribut(4).ToString.ToLower = "x".ToLower Then B_AllplanParent.Checked = True Else B_AllplanParent.Checked = False
            End If

            If aCHECK(5) = True Then
                If nAttribut(5).ToString.ToLower = "x".ToLower Then B_AllplanRoom.Checked = True Else B_AllplanRoom.Checked = False
            End If

            If aCHECK(6) = True Then
                If nAttribut(6).ToString.ToLower = "x".ToLower Then B_AllplanWall.Checked = True Else B_AllplanWall.Checked = False
            End If

            If aCHECK(7) = True Then
                If nAttribut(7).ToString.ToLower = "x".ToLower Then B_AllplanChild.Checked = True Else B_AllplanChild.Checked = False
            End If

            ' The filter and current-row values are refreshed without rebuilding the picker lists,
            ' and the applied formula is then evaluated at once.
            InfosErmitteln(False)
            CheckFormula()
            ' The main grid is scrolled back to the edited column, keeping the current top row,
            ' and its columns are refreshed.
            xForm.DatagridViewAuswertung.FirstDisplayedCell = xForm.DatagridViewAuswertung.Rows(xForm.DatagridViewAuswertung.FirstDisplayedCell.RowIndex).Cells(xColIndex)
            xForm.SpaltenAktualisieren(False, False)
        End If

        TempString = ""

    End Sub

    '################################################################################################
    ' Funktion:   FilterList_AfterSelect
    '################################################################################################
    Private Sub FilterList_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles FilterList.AfterSelect
        On Error Resume Next

        ' A selection that is cleared raises no changes.
        If FilterList.SelectedNode Is Nothing Then Exit Sub

        ' Delete and Rename are enabled for a selected preset, but only when Ini_edit allows
        ' editing the presets.
        If Ini_edit = True Then

            B_Del.Enabled = True
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct

            B_Ren.Enabled = True
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct

        End If

        ' ------------------------------------------
        ' Den zuletzt selektierten Knoten einfärben
        ' ------------------------------------------
        On Error Resume Next
        With FilterList

            ' The node painted by FilterList_Validating gets the tree's normal colours back, so a
            ' stale highlight does not stay.
            If Not TreeviewSelector Is Nothing Then
                TreeviewSelector.BackColor = .BackColor
                TreeviewSelector.ForeColor = .ForeColor
            End If

        End With

    End Sub

    '################################################################################################
    ' Funktion:   FilterList_Validating
    '################################################################################################
    Private Sub FilterList_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles FilterList.Validating
        On Error Resume Next

        ' Validating runs when the tree loses focus. The selected node is then painted by hand so
        ' the choice stays visible.
        If IsNothing(FilterList.SelectedNode) Then Exit Sub

        ' Den zuletzt selektierten Knoten einfärben
        With FilterList

            ' Highlight colours mimic the selection that TreeView draws only while it has focus.
            .SelectedNode.BackColor = SystemColors.Highlight
            .SelectedNode.ForeColor = Color.White

            ' The painted node is remembered, so FilterList_AfterSelect can undo the painting when
            ' another node is chosen.
            TreeviewSelector = .SelectedNode

        End With

    End Sub

    '################################################################################################
    ' Funktion:   FilterList_DragDrop
    ' Bemerkung:
    ' Verschieben der Elemente in der Trefliste
    '################################################################################################
    Private Sub FilterList_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragDrop

        On Error Resume Next

        ' TreeDrag moves the dragged node. SaveListe then renumbers and rewrites the section, so
        ' the new order persists.
        Call TreeDrag.TreeDragDrop(FilterList, e)

        Call SaveListe()

        ' After the drop, Delete and Rename follow the selection and Ini_edit, as in
        ' FilterList_AfterSelect.
        If FilterList.SelectedNode Is Nothing Then Exit Sub

        If Ini_edit = True Then

            B_Del.Enabled = True
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct

            B_Ren.Enabled = True
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct

        End If

    End Sub

    ''' <summary>
    ''' Every drag over the list is offered as a move.
    ''' </summary>
    Private Sub FilterList_DragEnter1(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragEnter
        On Error Resume Next
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub FilterList_DragOver1(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FilterList.DragOver
        ' Highlight drag and drop position
        On Error Resume Next
        Call TreeDrag.TreeDragOver(FilterList, e)

    End Sub

    Private Sub FilterList_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles FilterList.ItemDrag
        'Starts the dragging of the tree item.
        On Error Resume Next
        ' The dragged node itself is the drag payload, and TreeDrag.TreeDragDrop receives it on
        ' drop.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


    Private Sub FilterList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FilterList.MouseDown
        On Error Resume Next

        ' A left click selects the node under the mouse at once, before the tree's own click
        ' handling, so drag and double-click act on it.
        If e.Button = MouseButtons.Left Then

            With FilterList
                If .GetNodeAt(e.X, e.Y) Is Nothing Then Exit Sub
                ' The index is top-level only, so this assumes the flat list that Initialize
                ' builds.
                FilterListAKT = .GetNodeAt(e.X, e.Y).Index
                .SelectedNode = .Nodes(FilterListAKT)
            End With

        End If

    End Sub

    '################################################################################################
    ' Funktion:   B_Save_MouseDown
    '################################################################################################
    Private Sub B_Save_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Save.MouseDown
        On Error Resume Next

        ' Focus goes back to the editor before the name prompt opens.
        Allg_Formel.Focus()

        Dim nNodeName As String = ""
        ' The prompt is pre-filled with the selected preset's name, so saving under that name
        ' overwrites it.
        If Not IsNothing(FilterList.SelectedNode) Then nNodeName = FilterList.SelectedNode.Text

        ' The prompt's outcome is read from dlg.DialogResult and dlg.result.
        Dim dlg As New _myInputbox(SprachInfo(548), SprachInfo(549), nNodeName, "")

        If dlg.DialogResult = DialogResult.OK Then
            ' An empty name cancels the save.
            If Trim(dlg.result) = "" Then Exit Sub

            ' Prüfen ob Name schon vorhanden
            For x As Integer = 0 To FilterList.Nodes.Count - 1
                ' Names are compared case-insensitively, so "Length" and "LENGTH" count as the
                ' same preset.
                If LCase(FilterList.Nodes(x).Text) = LCase(Trim(dlg.result)) Then
                    Dim xFilterAlt As ArrayList = TryCast(FilterList.Nodes(x).Tag, ArrayList)
                    Using aForm As New Form_MultiUse
                        ' Eingabedialog anzeigen
                        TempString = ""
                        ' For an existing name, Form_MultiUse is opened with False and the old
                        ' values, to confirm the overwrite. A non-empty TempString means the user
                        ' confirmed.
                        aForm.Initialize(Me, xForm, xFilterAlt, False)
                        aForm.ShowDialog(Me)
                        ' On confirmation the Tag is replaced by the current editor state, in the
                        ' eight-item order that Initialize and SaveListe use.
                        If TempString <> "" Then
                            Dim anAttribut As ArrayList = New ArrayList
                            anAttribut.Add(Trim(Allg_Formel.Text))
                            anAttribut.Add(xFilter)
                            anAttribut.Add(xSort)
                            anAttribut.Add(xAllplanBauteilID)
                            anAttribut.Add(xAllplanParent)
                            anAttribut.Add(xAllplanRoom)
                            anAttribut.Add(xAllplanWall)
                            anAttribut.Add(xAllplanChild)

                            ' A new list replaces the node's Tag, and its tooltip is rebuilt the
                            ' same way Initialize builds it.
                            FilterList.Nodes(x).Tag = anAttribut
                            FilterList.Nodes(x).ToolTipText = _
                                            getLaenge(SprachInfo(386) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & anAttribut(0) & vbCrLf & _
                                            getLaenge(SprachInfo(336) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & anAttribut(1) & vbCrLf & _
                                            getLaenge(SprachInfo(543) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & CType(anAttribut(2), String).Replace("ASC", "↑").Replace("DESC", "↓") & vbCrLf & _
                                            getLaenge(AllplKey_Solmetra_Bauteil_ID & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(anAttribut(3) = "x", "[x]", "[  ]") & vbCrLf & _
                                            getLaenge("Allplan_Parent:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(anAttribut(4) = "x", "[x]", "[  ]") & vbCrLf & _
                                            getLaenge("Allplan_Room:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(anAttribut(5) = "x", "[x]", "[  ]") & vbCrLf & _
                                            getLaenge("Allplan_Wall:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(anAttribut(6) = "x", "[x]", "[  ]") & vbCrLf & _
                                            getLaenge("Allplan_Child:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(anAttribut(7) = "x", "[x]", "[  ]")
                            ' SaveListe writes the section at once, so the overwrite is stored
                            ' even though the Save button state below is not updated on this path.
                            SaveListe()
                        End If
                        TempString = ""
                        aForm.Close()
                    End Using
                    ' The handler ends here whether or not the overwrite was confirmed, so no
                    ' duplicate node is ever added.
                    Exit Sub
                End If
            Next

            ' A name not used yet creates a new preset, appended at the end of the list.
            Dim nTreeNode As New TreeNode
            nTreeNode.Text = Trim(dlg.result)

            Dim afilter As New ArrayList
            ' A leading "=" is dropped from the stored formula. For example, "=A+B" is stored as
            ' "A+B".
            afilter.Add(IIf(Strings.Left(Trim(Allg_Formel.Text), 1) = "=", Strings.Right(Trim(Allg_Formel.Text), Trim(Allg_Formel.Text).Length - 1).Trim, Trim(Allg_Formel.Text)))
            afilter.Add(xFilter)
            afilter.Add(xSort)
            afilter.Add(xAllplanBauteilID)
            afilter.Add(xAllplanParent)
            afilter.Add(xAllplanRoom)
            afilter.Add(xAllplanWall)
            afilter.Add(xAllplanChild)
            nTreeNode.Tag = afilter
            nTreeNode.ToolTipText = _
                                    getLaenge(SprachInfo(386) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & afilter(0) & vbCrLf & _
                                    getLaenge(SprachInfo(336) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & afilter(1) & vbCrLf & _
                                    getLaenge(SprachInfo(543) & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & CType(afilter(2), String).Replace("ASC", "↑").Replace("DESC", "↓") & vbCrLf & _
                                    getLaenge(AllplKey_Solmetra_Bauteil_ID & ":", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(afilter(3) = "x", "[x]", "[  ]") & vbCrLf & _
                                    getLaenge("Allplan_Parent:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(afilter(4) = "x", "[x]", "[  ]") & vbCrLf & _
                                    getLaenge("Allplan_Room:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(afilter(5) = "x", "[x]", "[  ]") & vbCrLf & _
                                    getLaenge("Allplan_Wall:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(afilter(6) = "x", "[x]", "[  ]") & vbCrLf & _
                                    getLaenge("Allplan_Child:", AllplKey_Solmetra_Bauteil_ID & ":", FilterList.Font) & vbTab & IIf(afilter(7) = "x", "[x]", "[  ]")

            ' The node goes last, so SaveListe gives it the next number in the section.
            FilterList.Nodes.Add(nTreeNode)
        Else
            Exit Sub
        End If

        ' Save is disabled after storing, and is re-enabled the next time CheckSave finds it
        ' allowed.
        B_Save.Enabled = False
        B_Save.FlatAppearance.BorderColor = Color.Silver
        B_Save.BackgroundImage = My.Resources.Res_Images.TableAddPas

        ' Delete and Rename follow the selection: disabled without a selection, and enabled only
        ' when Ini_edit is also True.
        If FilterList.SelectedNode Is Nothing Then

            B_Del.Enabled = False
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

            B_Ren.Enabled = False
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas

        Else

            If Ini_edit = True Then

                B_Del.Enabled = True
                B_Del.FlatAppearance.BorderColor = Color.Silver
                B_Del.BackgroundImage = My.Resources.Res_Images.TableDelAct

                B_Ren.Enabled = True
                B_Ren.FlatAppearance.BorderColor = Color.Silver
                B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenAct

            Else

                B_Del.Enabled = False
                B_Del.FlatAppearance.BorderColor = Color.Silver
                B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

                B_Ren.Enabled = False
                B_Ren.FlatAppearance.BorderColor = Color.Silver
                B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas

            End If

        End If

        ' The whole section is rewritten. If Ini_edit is False, SaveListe returns without writing.
        Call SaveListe()

    End Sub

    '################################################################################################
    ' Funktion:   B_Del_MouseDown
    '################################################################################################
    Private Sub B_Del_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Del.MouseDown
        On Error Resume Next

        Allg_Formel.Focus()

        ' Delete needs a selected preset and a Yes to the confirmation.
        If IsNothing(FilterList.SelectedNode) Then Exit Sub

        ' The confirmation shows the preset's name through SprachInfo. No keeps the preset.
        If MsgBox(SprachInfo(405, "", FilterList.SelectedNode.Text), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, App_Title) = MsgBoxResult.No Then Exit Sub

        Dim anAttribut As ArrayList = TryCast(FilterList.SelectedNode.Tag, ArrayList)

        ' If the deleted preset holds the formula now in the editor (compared case-insensitively),
        ' Save is re-enabled so that formula can be stored again.
        If LCase(anAttribut(0).ToString) = LCase(Trim(Allg_Formel.Text)) AndAlso Ini_edit = True Then

            B_Save.Enabled = True
            B_Save.FlatAppearance.BorderColor = Color.Silver
            B_Save.BackgroundImage = My.Resources.Res_Images.TableAddAct

        End If

        ' After Remove, the tree picks another node or none as the selection. The branches below
        ' adjust the buttons to that.
        FilterList.SelectedNode.Remove()

        ' Without a remaining selection, Delete and Rename go inactive.
        If FilterList.SelectedNode Is Nothing Then

            B_Del.Enabled = False
            B_Del.FlatAppearance.BorderColor = Color.Silver
            B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

            B_Ren.Enabled = False
            B_Ren.FlatAppearance.BorderColor = Color.Silver
            B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas

        Else

            If Ini_edit = True Then
                ' ------------------------------------------
                ' Den zuletzt selektierten Knoten einfärben
                ' ------------------------------------------
                With FilterList

                    ' The newly selected node is painted and remembered, as FilterList_Validating
                    ' does, because focus is on the editor.
                    .SelectedNode.BackColor = SystemColors.Highlight
                    .SelectedNode.ForeColor = Color.White

                    TreeviewSelector = .SelectedNode

                End With

            Else
                B_Del.Enabled = False
                B_Del.FlatAppearance.BorderColor = Color.Silver
                B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas

                B_Ren.Enabled = False
                B_Ren.FlatAppearance.BorderColor = Color.Silver
                B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas

            End If

        End If

        ' The removal is written at once. The remaining presets are renumbered from 1.
        Call SaveListe()

    End Sub

    '################################################################################################
    ' Funktion:   B_Ren_MouseDown
    '################################################################################################
    Private Sub B_Ren_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Ren.MouseDown
        On Error Resume Next

        Allg_Formel.Focus()

        If IsNothing(FilterList.SelectedNode) Then Exit Sub

        ' The rename prompt starts with the current name.
        Dim dlg As New _myInputbox(SprachInfo(414), SprachInfo(55), FilterList.SelectedNode.Text, "")

        If dlg.DialogResult = DialogResult.OK Then

            Dim xNeuerName As String = dlg.result.Trim

            ' Names that are blank after trimming are ignored.
            If xNeuerName.Trim = "" Then Exit Sub

            ' A name that differs from the old one only in case counts as unchanged and is not
            ' applied.
            If xNeuerName.Trim.ToLower = FilterList.SelectedNode.Text.Trim.ToLower Then Exit Sub

            For x As Integer = 0 To FilterList.Nodes.Count - 1
                ' A name already used by any preset is ignored without a message, which keeps the
                ' names case-insensitively unique.
                If FilterList.Nodes(x).Text.Trim.ToLower = xNeuerName.Trim.ToLower Then Exit Sub
            Next

            ' Only the node text changes. The Tag is kept, and the section is rewritten under the
            ' new name.
            FilterList.SelectedNode.Text = xNeuerName.Trim

            Call SaveListe()

        End If

    End Sub

    '################################################################################################
    ' Funktion:   SaveListe
    '################################################################################################
    Private Sub SaveListe()
        On Error Resume Next

        ' Presets are only written when Ini_edit is True. Otherwise the tree changes stay in
        ' memory only.
        If Ini_edit = False Then Exit Sub

        ' The whole section is deleted and rewritten from the tree, so the stored numbering always
        ' equals the current tree order starting at 1.
        Ini_Multiedit.SektionLöschen(xSpaltenLabel)

        ' Each node's Tag is read as the eight-item list built in Initialize or B_Save_MouseDown.
        For x As Integer = 0 To FilterList.Nodes.Count - 1

            Dim afilter As ArrayList = TryCast(FilterList.Nodes(x).Tag, ArrayList)

            ' Missing entries are set to empty text in the Tag itself, so the ToString calls below
            ' cannot fail on them.
            If IsNothing(afilter(0)) Then afilter(0) = ""
            If IsNothing(afilter(1)) Then afilter(1) = ""
            If IsNothing(afilter(2)) Then afilter(2) = ""
            If IsNothing(afilter(3)) Then afilter(3) = ""
            If IsNothing(afilter(4)) Then afilter(4) = ""
            If IsNothing(afilter(5)) Then afilter(5) = ""
            If IsNothing(afilter(6)) Then afilter(6) = ""
            If IsNothing(afilter(7)) Then afilter(7) = ""

            Dim nFormel As String = afilter(0).ToString
            ' All line-break forms are folded to CR first, then CR becomes a tab, so the formula
            ' fits on one line. For example, "A<CR><LF>B" becomes "A<CR>B" and then "A<tab>B".
            ' Initialize turns the tabs back into CrLf.
            If InStr(1, "xxx" & nFormel, vbCrLf, CompareMethod.Text) > 0 Then nFormel = Replace(nFormel, vbCrLf, vbCr, 1, -1, CompareMethod.Text)
            If InStr(1, "xxx" & nFormel, vbLf & vbCr, CompareMethod.Text) > 0 Then nFormel = Replace(nFormel, vbLf & vbCr, vbCr, 1, -1, CompareMethod.Text)
            If InStr(1, "xxx" & nFormel, vbLf, CompareMethod.Text) > 0 Then nFormel = Replace(nFormel, vbLf, vbCr, 1, -1, CompareMethod.Text)
            If InStr(1, "xxx" & nFormel, vbCr, CompareMethod.Text) > 0 Then nFormel = Replace(nFormel, vbCr, vbTab, 1, -1, CompareMethod.Text)

            ' Keys start at 1, the first number the loading loop in Initialize reads.
            Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Name", Trim(FilterList.Nodes(x).Text))
            ' Formula, filter and sort are wrapped in double quotes when non-blank, and an empty
            ' value is written for blank ones.
            If nFormel.Trim <> "" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Formula", Chr(34) & nFormel & Chr(34)) Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Formula", "")
            If afilter(1).ToString.Trim <> "" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Filter", Chr(34) & afilter(1).ToString & Chr(34)) Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Filter", "")
            If afilter(2).ToString.Trim <> "" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Sort", Chr(34) & afilter(2).ToString & Chr(34)) Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Sort", "")
            ' A flag is written as "x" only when its trimmed value is exactly lowercase "x". Any
            ' other value becomes "-".
            If afilter(3).ToString.Trim = "x" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".ID", "x") Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".ID", "-")
            If afilter(4).ToString.Trim = "x" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Parent", "x") Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Parent", "-")
            If afilter(5).ToString.Trim = "x" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Room", "x") Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Room", "-")
            If afilter(6).ToString.Trim = "x" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Wall", "x") Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Wall", "-")
            If afilter(7).ToString.Trim = "x" Then Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Child", "x") Else Ini_Multiedit.WertSchreiben(xSpaltenLabel, x + 1 & ".Child", "-")
        Next

    End Sub

    '################################################################################################
    ' Funktion:   B_Clear_MouseDown
    '################################################################################################
    Private Sub B_Clear_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Clear.MouseDown
        On Error Resume Next

        Allg_Formel.Focus()

        ' A left click empties the editor. Any other button restores the formula held in
        ' TempLastString.
        If e.Button = MouseButtons.Left Then
            Allg_Formel.Text = ""
        Else
            ' Either way Allg_Formel_TextChanged runs, which resets the result panel and
            ' re-evaluates Save.
            Allg_Formel.Text = TempLastString
        End If

        ' The main grid is scrolled back to the edited column and its columns are refreshed,
        ' keeping the current top row.
        xForm.DatagridViewAuswertung.FirstDisplayedCell = xForm.DatagridViewAuswertung.Rows(xForm.DatagridViewAuswertung.FirstDisplayedCell.RowIndex).Cells(xColIndex)
        xForm.SpaltenAktualisieren(False, False)
    End Sub

    '################################################################################################
    ' Funktion:   B_Check_MouseDown
    ' Bemerkung:
    ' Berechnen
    '################################################################################################
    Private Sub B_Check_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles B_Check.MouseDown
        On Error Resume Next

        Allg_Formel.Focus()

        ' Only a left click evaluates. The grid is scrolled back to the edited column for any
        ' button.
        If e.Button = MouseButtons.Left Then
            CheckFormula()
        End If

        xForm.DatagridViewAuswertung.FirstDisplayedCell = xForm.DatagridViewAuswertung.Rows(xForm.DatagridViewAuswertung.FirstDisplayedCell.RowIndex).Cells(xColIndex)
        xForm.SpaltenAktualisieren(False, False)

    End Sub

    '################################################################################################
    ' Funktion:   CheckFormula
    ' Bemerkung:
    ' Berechnen
    '################################################################################################
    Private Sub CheckFormula()
        On Error Resume Next

        ' Focus moves to the preset list, so the editor is no longer focused while the result is
        ' shown.
        FilterList.Focus()

        ' The result panel turns yellow and is painted at once. DoEvents lets the colour show
        ' before a possibly slow evaluation.
        Info.BackColor = Color.FromArgb(255, 255, 150)
        Info.Refresh()
        Application.DoEvents()

        Dim xFormel As String = Trim(Allg_Formel.Text)

        Dim CheckString As Object = Nothing

        ' A leading "=" is ignored, just as OK and Save drop it.
        If Strings.Left(xFormel, 1) = "=" Then xFormel = Strings.Right(xFormel, xFormel.Length - 1).Trim

        ' A case-insensitive prefix of COUNT||, SUM||, AVG||, MIN||, MAX|| or SQL|| selects the
        ' table-query path. Anything else is evaluated as a cell formula.
        If Strings.Left(xFormel.ToLower, "COUNT||".ToLower.Length) = "COUNT||".ToLower OrElse
           Strings.Left(xFormel.ToLower, "SUM||".ToLower.Length) = "SUM||".ToLower OrElse
           Strings.Left(xFormel.ToLower, "AVG||".ToLower.Length) = "AVG||".ToLower OrElse
           Strings.Left(xFormel.ToLower, "MIN||".ToLower.Length) = "MIN||".ToLower OrElse
           Strings.Left(xFormel.ToLower, "MAX||".ToLower.Length) = "MAX||".ToLower OrElse
           Strings.Left(xFormel.ToLower, "SQL||".ToLower.Length) = "SQL||".ToLower Then

            Dim nResults() As System.Data.DataRow = Nothing

            Dim xLinqSelect As String = ""
            Dim xLinqFilter As String = ""
            Dim xLinqResult As Object = ""

            ' At most three parts are split off, so a "||" inside the filter stays part of it.
            ' Fewer than three parts leaves CheckString as Nothing, which shows the syntax error
            ' below.
            Dim xLinqString() As String = Split(xFormel, "||", 3, CompareMethod.Text)

            ' Header tokens are rewritten for the dt table: "<Header>" becomes the bare column
            ' name in the select part and "[name]" in the filter. This reads the default Form_Main
            ' instance's grid, not xForm.
            If xLinqString.Length = 3 Then
                xLinqSelect = xLinqString(1)
                xLinqFilter = xLinqString(2)

                For c As Integer = 0 To My.Forms.Form_Main.DatagridViewAuswertung.Columns.Count - 1
                    ' For example, "SUM||<Length>||<Type>='#Type#'" with Length in column c5 and
                    ' Type in column c7 gives the select "c5" and the filter "[c7]='Wall'" when
                    ' the current row's type is Wall.
                    xLinqSelect = Replace(xLinqSelect, "<" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & ">", My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).Name, 1, -1, CompareMethod.Text)

                    xLinqFilter = Replace(xLinqFilter, "<" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & ">", "[" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).Name & "]", 1, -1, CompareMethod.Text)
                    ' "#Header#" in the filter becomes the current row's value in that column,
                    ' with single quotes doubled so the filter literal stays valid. A column whose
                    ' # form is found is not checked for the @ form.
                    If InStr(xLinqFilter, "#" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & "#", CompareMethod.Text) > 0 Then
                        xLinqFilter = Replace(xLinqFilter, "#" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & "#", My.Forms.Form_Main.DatagridViewAuswertung.Rows(My.Forms.Form_Main.DatagridViewAuswertung.CurrentRow.Index).Cells(c).Value.ToString.Replace("'", "''"), 1, -1, CompareMethod.Text)
                    ElseIf InStr(xLinqFilter, "@" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & "@", CompareMethod.Text) > 0 Then
                        ' @Header@ reads the first row whose a1 equals the current row's a2,
                        ' doubling single quotes so the literal stays valid. It takes the column
                        ' named by the filter grid's DataPropertyName. An empty a2, or no such row,
                        ' removes the token instead.
                        Dim nMain As String = My.Forms.Form_Main.DataGridViewFilter.Columns(c).DataPropertyName
                        Dim nElternWert As String = ""
                        If My.Forms.Form_Main.DatagridViewAuswertung.Rows(My.Forms.Form_Main.DatagridViewAuswertung.CurrentRow.Index).Cells("a2").Value.ToString <> "" Then
                            nResults = dt.Select("a1='" & My.Forms.Form_Main.DatagridViewAuswertung.Rows(My.Forms.Form_Main.DatagridViewAuswertung.CurrentRow.Index).Cells("a2").Value.ToString.Replace("'", "''") & "'")
                            If nResults.Length > 0 Then nElternWert = nResults(0).Item(nMain).ToString.Replace("'", "''")
                        End If
                        xLinqFilter = Replace(xLinqFilter, "@" & My.Forms.Form_Main.DatagridViewAuswertung.Columns(c).HeaderText.Trim & "@", nElternWert, 1, -1, CompareMethod.Text)
                    End If
                Next

                ' SQL lists the distinct values of the select column over the filtered rows, in
                ' the order given by sorting on that same column.
                If xLinqString(0).ToLower.Trim = "SQL".ToLower Then

                    ' The select text serves both as the sort expression and, below, as the column
                    ' read from each row, so it must be a single column name.
                    nResults = dt.Select(xLinqFilter, xLinqSelect)

                    If Not IsNothing(nResults) Then

                        xLinqFilter = ""
                        ' Values are trimmed and added only if not yet present. For example,
                        ' sorted values B, A, B yield "A,B".
                        For z As Integer = 0 To UBound(nResults)
                            If IsNothing(nResults(z).Item(xLinqSelect)) Then Continue For
                            ' The list is wrapped in commas so only whole entries match. For
                            ' example, ",B," is found in ",,,A,B,,,", while the comparison ignores
                            ' case.
                            If InStr(",,," & xLinqFilter & ",,,", "," & nResults(z).Item(xLinqSelect).ToString.Trim & ",", CompareMethod.Text) = 0 Then
                                If xLinqFilter = "" Then
                                    xLinqFilter = nResults(z).Item(xLinqSelect).ToString.Trim
                                Else
                                    xLinqFilter = xLinqFilter & "," & nResults(z).Item(xLinqSelect).ToString.Trim
                                End If
                            End If
                        Next
                        ' CheckString holds the joined text. It is empty when no row matched.
                        CheckString = xLinqFilter

                    Else
                        CheckString = ""
                    End If

                Else

                    If xLinqString(0).ToLower.Trim = "COUNT".ToLower Then

                        ' COUNT returns the number of rows the filter selects. The select part is
                        ' ignored.
                        nResults = dt.Select(xLinqFilter)
                        If Not IsNothing(nResults) Then
                            CheckString = nResults.Length
                        Else
                            CheckString = 0
                        End If

                    Else

                        ' The other operators go to the table's Compute as, for example, "SUM(c5)"
                        ' with the filter. A numeric result is rounded to three decimals away from
                        ' zero, so 2.0005 becomes 2.001, and a non-numeric result becomes 0.
                        xLinqResult = dt.Compute(UCase(xLinqString(0)) & "(" & xLinqSelect & ")", xLinqFilter)
                        If IsNumeric(xLinqResult) Then
                            CheckString = Math.Round(CDec(xLinqResult), 3, MidpointRounding.AwayFromZero)
                        Else
                            CheckString = 0
                        End If

                    End If
                End If

            End If

        Else

            ' The counters only exist during a real run, so the preview replaces #RowCounter# and
            ' every #SortCounter# variant with 1.
            If InStr(xFormel, "#RowCounter#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#RowCounter#", "1", 1, -1, CompareMethod.Text)

            If InStr(xFormel, "#SortCounter#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#SortCounter#", "1", 1, -1, CompareMethod.Text)
            If InStr(xFormel, "#SortCounterMain#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#SortCounterMain#", "1", 1, -1, CompareMethod.Text)
            If InStr(xFormel, "#SortCounterAll#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#SortCounterAll#", "1", 1, -1, CompareMethod.Text)

            ' The cell-lock placeholder previews as the quoted text DONOTEDITCELL.
            If InStr(xFormel, "#DoNotEditCell#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#DoNotEditCell#", """" & UCase("DoNotEditCell") & """", 1, -1, CompareMethod.Text)

            Dim nAktValue As String
            ' The column's own #label# token is replaced first, with its value on the current row.
            If InStr(xFormel, "#" & xSpaltenLabel & "#", CompareMethod.Text) > 0 Then

                nAktValue = xForm.DatagridViewAuswertung(xColIndex, xForm.DatagridViewAuswertung.CurrentRow.Index).Value.ToString

                Select Case xColTyp
                    Case "String", "Text", "Memo", "Hyperlink"
                        ' For text-like and unknown types, a line break in the value becomes
                        ' "&#CrLf#&", which splits the quoted literal into two parts joined by the
                        ' #CrLf# placeholder.
                        If InStr(nAktValue, vbCrLf, CompareMethod.Text) > 0 Then nAktValue = Replace(nAktValue, vbCrLf, """&#CrLf#&""", 1, -1, CompareMethod.Text)
                    Case "Int32", "Int64", "Integer", "Long", "Double", "Decimal"
                        ' For numeric types, the local decimal character becomes ".", so 3,5 reads
                        ' as 3.5 wherever a comma is the decimal mark.
                        nAktValue = nAktValue.Replace(GetDecimalChar(True), ".")
                    Case Else
                        If InStr(nAktValue, vbCrLf, CompareMethod.Text) > 0 Then nAktValue = Replace(nAktValue, vbCrLf, """&#CrLf#&""", 1, -1, CompareMethod.Text)
                End Select

                xFormel = Replace(xFormel, "#" & xSpaltenLabel & "#", nAktValue, 1, -1, CompareMethod.Text)
            End If

            ' Every other column is handled through the aligned lists: S1 holds the header, S2 the
            ' current value, S3 the type and S5 the grid index. Item 0 is the blank placeholder
            ' and is skipped.
            For a As Integer = 0 To S1.Items.Count - 1
                If S1.Items(a).ToString.Trim = "" Then Continue For
                If InStr(xFormel, "#" & S1.Items(a).ToString & "#", CompareMethod.Text) > 0 Then

                    ' Double and Decimal values get a decimal separator that matches the
                    ' evaluator: "." without an Excel formula language, and Excel's own decimal
                    ' separator otherwise.
                    If S3.Items(a).ToString = "Double" Or
                       S3.Items(a).ToString = "Decimal" Then
                        If ExcelFormelSprache = "" Then
                            xFormel = Replace(xFormel, "#" & S1.Items(a).ToString & "#", S2.Items(a).ToString.Replace(GetDecimalChar(True), "."), 1, -1, CompareMethod.Text)
                        Else
                            xFormel = Replace(xFormel, "#" & S1.Items(a).ToString & "#", S2.Items(a).ToString.Replace(GetDecimalChar(True), ExlTrenner(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlDecimalSeparator)), 1, -1, CompareMethod.Text)
                        End If
                    Else
                        If InStr(S2.Items(a).ToString, vbCrLf, CompareMethod.Text) > 0 Then
                            ' A text value with line breaks is split into quoted parts joined by
                            ' #CrLf#. For example, "#Note#" holding two lines becomes "line1" &
                            ' #CrLf# & "line2".
                            xFormel = Replace(xFormel, "#" & S1.Items(a).ToString & "#", Replace(S2.Items(a).ToString, vbCrLf, """ & #CrLf# & """, 1, -1, CompareMethod.Text), 1, -1, CompareMethod.Text)
                        Else
                            xFormel = Replace(xFormel, "#" & S1.Items(a).ToString & "#", S2.Items(a).ToString, 1, -1, CompareMethod.Text)
                        End If
                    End If
                End If
                ' "%Header%" is renamed to "%P_Header%". Any "Header%" left over is then resolved
                ' by the main form's ParentAttribute for this grid column on the current row.
                If InStr(xFormel, "%" & S1.Items(a).ToString & "%", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "%" & S1.Items(a).ToString & "%", "%P_" & S1.Items(a).ToString & "%", 1, -1, CompareMethod.Text)
                If InStr(xFormel, S1.Items(a).ToString & "%", CompareMethod.Text) > 0 Then xFormel = xForm.ParentAttribute("%", xFormel, S5.Items(a), xForm.DatagridViewAuswertung.CurrentRow.Index)
            Next

            ' #CrLf# is resolved only after all columns are substituted, because the substitutions
            ' above create new #CrLf# placeholders.
            If InStr(xFormel, "#CrLf#", CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, "#CrLf#", ExcelZeichenSprache, 1, -1, CompareMethod.Text)
            ' Any remaining raw line breaks become spaces, so a formula typed across several lines
            ' reaches ZelleRechnen as one line.
            If InStr(xFormel, vbCrLf, CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, vbCrLf, " ", 1, -1, CompareMethod.Text)
            If InStr(xFormel, vbLf & vbCr, CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, vbLf & vbCr, " ", 1, -1, CompareMethod.Text)
            If InStr(xFormel, vbCr, CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, vbCr, " ", 1, -1, CompareMethod.Text)
            If InStr(xFormel, vbLf, CompareMethod.Text) > 0 Then xFormel = Replace(xFormel, vbLf, " ", 1, -1, CompareMethod.Text)

            ' ZelleRechnen evaluates the prepared formula for the column's type. Its result is
            ' classified below.
            CheckString = ZelleRechnen(xFormel, xColTyp)

        End If

        ' Nothing is only left by a malformed aggregate, so the message shows the expected
        ' aggregate syntax.
        If IsNothing(CheckString) Then

            Info.Text = "Error: COUNT/SUM/AVG/MIN/MAX/SQL || select || filter"
            Info.BackColor = Color.FromArgb(255, 150, 150)

        Else

            ' An empty string gives green. A non-string result, such as a count or a rounded sum,
            ' also lands here, because TryCast yields Nothing and VB compares Nothing equal to
            ' empty text.
            If TryCast(CheckString, String) = Trim("") Then

                Info.Text = CheckString.ToString
                Info.BackColor = Color.FromArgb(200, 255, 150)

            ElseIf Strings.Left(CheckString.ToString, 6) = "Error " Then

                ' Results starting with "Error " are shown red.
                Info.Text = CheckString.ToString
                Info.BackColor = Color.FromArgb(255, 150, 150)

            ElseIf InStr(CheckString.ToString, "#", CompareMethod.Text) > 0 Then

                ' A leftover "#" or "%" suggests a header token that was not resolved. Such
                ' results are shown yellow.
                Info.Text = CheckString.ToString
                Info.BackColor = Color.FromArgb(255, 255, 150)
            ElseIf InStr(CheckString.ToString, "%", CompareMethod.Text) > 0 Then

                Info.Text = CheckString.ToString
                Info.BackColor = Color.FromArgb(255, 255, 150)
            Else

                ' Only string results reach this point. Their trailing blanks are removed, and the
                ' result is shown green.
                Info.Text = CheckString.ToString
                Info.BackColor = Color.FromArgb(255, 150, 150)

                If CheckString.GetType Is GetType(String) Then
                    Info.Text = CType(CheckString.ToString.TrimEnd, String)
                Else
                    Info.Text = CheckString.ToString
                End If

                Info.BackColor = Color.FromArgb(200, 255, 150)

            End If
        End If

        ToolTipInfo.SetToolTip(Info, Info.Text)


    End Sub

    '################################################################################################
    ' Funktion:   Allg_VorschlagLayer_MouseDown
    '################################################################################################
    Private Sub Allg_VorschlagLayer_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Allg_VorschlagLayer.MouseDown
        On Error Resume Next

        ' Both shared layer results are cleared first, so a closed dialog without a choice leaves
        ' TempLayerShort empty.
        TempLayerShort = ""
        TempLayerName = ""
        Using aForm As New Form_Layer
            ' Form_Layer gets the grid, the column and this dialog's position and size. It is only
            ' shown if its Initialize succeeds.
            If aForm.Initialize(xForm.DatagridViewAuswertung, xColIndex, -1, Me.Left, Me.Top, Me.Height, Me.Width, "") = True Then
                aForm.ShowDialog(Me)
            End If
            ' The chosen short layer name is wrapped in double quotes and inserted like a
            ' suggestion: replacing the selection or going in at the caret.
            If TempLayerShort <> "" Then
                TempLayerShort = Chr(34) & TempLayerShort & Chr(34)
                If Allg_Formel.SelectionLength > 0 Then
                    Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & TempLayerShort & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart - Allg_Formel.SelectionLength)
                Else
                    If Allg_Formel.SelectionStart = 0 Then
                        Allg_Formel.Text = TempLayerShort & Allg_Formel.Text
                    Else
                        If Allg_Formel.SelectionStart = Len(Allg_Formel.Text) Then
                            Allg_Formel.Text = Allg_Formel.Text & TempLayerShort
                        Else
                            Allg_Formel.Text = Strings.Left(Allg_Formel.Text, Allg_Formel.SelectionStart) & TempLayerShort & Strings.Right(Allg_Formel.Text, Allg_Formel.TextLength - Allg_Formel.SelectionStart)
                        End If
                    End If
                End If
            End If
        End Using
    End Sub

End Class
