' Builds the column layout of the form's main evaluation grid and of three companion grids (a
' filter row, a footer row and a sum grid) from the table dt and the column list SpaltenListe.
' DatagridInit binds the main grid and the sum grid to two separate DataViews of dt and creates
' one typed column per listed table column. It then derives the filter, footer and sum columns
' from the main grid's columns, in that order. Each main column's Tag first holds
' "Type|Enumeration": the filter grid takes the type part, the footer grid takes the enumeration
' part, and the main Tag is then cut to the type alone, which the sum grid copies. GetColType
' supplies the column class for a numeric kind code, and user ini settings decide which fixed
' Allplan columns are shown.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Privat additional Felder GRID REINTRAGEN"

    ''' <summary>
    ''' Divisor for the header and row-template heights of all four grids. A value of 1 leaves them
    ''' unchanged; 1.25, for example, turns a 25 px row template into 20 px.
    ''' </summary>
    Dim SchriftSize As Double

    ''' <summary>
    ''' Set to True by DatagridInit right after double buffering is switched on for the main grid.
    ''' The two flags below do the same for MengeAVA and MengeRevit.
    ''' </summary>
    Private DataGridViewAuswertungDoubleBuffered As Boolean
    Private MengeAVADoubleBuffered As Boolean
    Private MengeRevitDoubleBuffered As Boolean

    '#######################################################################################################
    ' Grid aufbereiten
    '#######################################################################################################

    Private dvGRID As DataView
    ''' <summary>
    ''' Together with dvGRID, this is a second DataView over the same table dt, so the sum grid can
    ''' be sorted and filtered apart from the main grid while both show the rows of one table.
    ''' </summary>
    Private dvSUB As DataView

    ''' <summary>
    ''' Emptied by DatagridInit each time the grids are rebuilt.
    ''' </summary>
    Private sWhere As String

    'Visibility Boxen
    Private Visible_I As Boolean
    ''' <summary>
    ''' These flags, together with Visible_I, hold the user's ini choice for showing columns a2, a5,
    ''' a6, a7 and a1. They are read anew on every call to DatagridInit.
    ''' </summary>
    Private Visible_P As Boolean
    Private Visible_R As Boolean
    Private Visible_W As Boolean
    Private Visible_S As Boolean

#End Region

    ''' <summary>
    ''' Rebuilds all four grids from scratch: it clears old columns and rows, binds fresh views of
    ''' dt, creates the columns and rereads the visibility settings. On Error Resume Next passes
    ''' over every error, so a failing statement, such as a lookup of a fixed column name that dt
    ''' does not have, is skipped and the rest still runs.
    ''' </summary>
    Private Sub DatagridInit()
        On Error Resume Next

        DataGridViewAuswertung.DoubleBuffered(True)
        DataGridViewAuswertungDoubleBuffered = True
        DataGridViewFilter.DoubleBuffered(True)
        DataGridViewFuss.DoubleBuffered(True)
        DatagridViewSUB.DoubleBuffered(True)
        MengeAVA.DoubleBuffered(True)
        MengeAVADoubleBuffered = True
        MengeRevit.DoubleBuffered(True)
        MengeRevitDoubleBuffered = True


        ' Shows the disabled filter image and stores the text "false" in the symbol's Tag.
        FilterSym.BackgroundImage = My.Resources.Res_Images.FilterDis
        FilterSym.Tag = "false"

        sWhere = ""

        With DatagridViewSUB
            .SuspendLayout()
            .DataSource = Nothing
            .Columns.Clear()
            .Rows.Clear()
            .ResumeLayout()
        End With

        With DataGridViewFilter
            .SuspendLayout()
            .Columns.Clear()
            .Rows.Clear()
            .ResumeLayout()
        End With
        With DataGridViewFuss
            .SuspendLayout()
            .Columns.Clear()
            .Rows.Clear()
            .ResumeLayout()
        End With

        With DatagridViewAuswertung
            .SuspendLayout()
            'Http://Stackoverflow.com/questions/631156/specifying-length-of-rows-and-column-width-datagridview
            'The ColumnHeadersHeight & RowTemplate.Height property must be set to a value greater than zero, se the ScaleDimensions 
            If SchriftSize <> 1 Then .ColumnHeadersHeight /= SchriftSize
            If SchriftSize <> 1 Then .RowTemplate.Height /= SchriftSize

            .DataSource = Nothing
            .Columns.Clear()
            .Rows.Clear()
            .BackgroundColor = Me.BackColor
            .MultiSelect = True

            dvGRID = Nothing
            ' A new view is built on every call, and the previous view is dropped.
            dvGRID = New DataView(dt)
            ' The table's sort (SortString, as MultiEdit's dialogs show it) starts as the new view's: none.
            SortString = SortSpalten(dvGRID.Sort)

            ' With AutoGenerateColumns off, only the columns built in the loop below appear, not
            ' every column of dt.
            .AutoGenerateColumns = False
            .DataSource = dvGRID

            dvSUB = Nothing
            dvSUB = New DataView(dt)

            DatagridViewSUB.AutoGenerateColumns = False
            DatagridViewSUB.DataSource = dvSUB

            For index As Integer = 0 To SpaltenListe.Count - 1
                Dim Col As System.Windows.Forms.DataGridViewColumn = Nothing
                ' Kind code 1 (combo column) is the default. Code 3 (three-state checkbox) is used
                ' when the column's caption, not its ColumnName, is found in Allpl_AttributeName
                ' and the entry at the same index in Allpl_Checkbox is True.
                Dim nSonderCol As Integer = 1

                Dim nAllplanIndex As Integer = Array.IndexOf(Allpl_AttributeName, dt.Columns(SpaltenListe(index)).Caption)
                If nAllplanIndex > -1 AndAlso Allpl_Checkbox(nAllplanIndex) = True Then nSonderCol = 3

                Col = GetColType(nSonderCol)
                Col.SortMode = DataGridViewColumnSortMode.Automatic
                Col.FillWeight = 2
                Col.Name = dt.Columns(SpaltenListe(index)).ColumnName
                Col.DataPropertyName = dt.Columns(SpaltenListe(index)).ColumnName
                Col.HeaderText = dt.Columns(SpaltenListe(index)).Caption

                ' Every branch sets Tag to "Kind|Enumeration", where Kind is Int32, Decimal,
                ' DateTime or String. TryCast yields Nothing when there is no string under
                ' "Enumeration", and the concatenation then gives, for example, "Int32|". The Tag
                ' therefore always holds a bar, which the later Split calls rely on.
                If nSonderCol = 3 Then
                    Col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Col.DefaultCellStyle.Format = "n0"
                    Col.Tag = "Int32|" & TryCast(dt.Columns(SpaltenListe(index)).ExtendedProperties("Enumeration"), String)
                Else
                    If dt.Columns(SpaltenListe(index)).DataType.Name = "Int32" Then
                        Col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Col.DefaultCellStyle.Format = "n0"
                        Col.Tag = "Int32|" & TryCast(dt.Columns(SpaltenListe(index)).ExtendedProperties("Enumeration"), String)
                    ElseIf dt.Columns(SpaltenListe(index)).DataType.Name = "Decimal" Then
                        Col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The number of decimals comes from DecimalDigits, so a value of 2 gives
                        ' the format "n2".
                        Col.DefaultCellStyle.Format = "n" & DecimalDigits
                        Col.Tag = "Decimal|" & TryCast(dt.Columns(SpaltenListe(index)).ExtendedProperties("Enumeration"), String)
                    Else
                        ' Wrapping both the list and the name in bars makes the match cover whole
                        ' names only and ignore case. "Datum" is found in "|Erstellt|Datum|", but
                        ' "Dat" is not.
                        If InStr("|" & DateTimeSpalten & "|", "|" & dt.Columns(SpaltenListe(index)).ColumnName & "|", CompareMethod.Text) > 0 Then
                            Col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            Col.DefaultCellStyle.Format = "d"
                            Col.Tag = "DateTime|" & TryCast(dt.Columns(SpaltenListe(index)).ExtendedProperties("Enumeration"), String)
                        Else
                            Col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            Col.DefaultCellStyle.Format = ""
                            Col.Tag = "String|" & TryCast(dt.Columns(SpaltenListe(index)).ExtendedProperties("Enumeration"), String)
                        End If
                    End If
                End If
                .Columns.Add(Col)
            Next

            'Boxen aus .ini lesen
            Dim Box_Value As String = ""
            ' Visible_I is shown by default and is hidden only by a literal "false". The other
            ' four are shown only for "true", so a missing entry, which reads as empty, hides
            ' them.
            Box_Value = Ini_USER.WertLesen("Program", "Visible_Allplan_ID", "", 1024).Trim.ToLower
            If Box_Value.ToLower = "false" Then Visible_I = False Else Visible_I = True

            Box_Value = Ini_USER.WertLesen("Program", "Visible_Allplan_Parent", "", 1024).Trim.ToLower
            If Box_Value.ToLower = "true" Then Visible_P = True Else Visible_P = False

            Box_Value = Ini_USER.WertLesen("Program", "Visible_Allplan_Room", "", 1024).Trim.ToLower
            If Box_Value.ToLower = "true" Then Visible_R = True Else Visible_R = False

            Box_Value = Ini_USER.WertLesen("Program", "Visible_Allplan_Wall", "", 1024).Trim.ToLower
            If Box_Value.ToLower = "true" Then Visible_W = True Else Visible_W = False

            Box_Value = Ini_USER.WertLesen("Program", "Visible_Allplan_Special", "", 1024).Trim.ToLower
            If Box_Value.ToLower = "true" Then Visible_S = True Else Visible_S = False

            ' wenn kein Attribut "UserSpecial" bereitgestellt, dann auch nicht anzeigen
            If Special_ColIsVisible = False Then Visible_S = False

            'Visibility festlegen / Texte festlegen
            .Columns("a1").HeaderText = AllplKey_Allright_Bauteil_ID
            .Columns("a2").HeaderText = "Allplan_Parent"
            .Columns("a5").HeaderText = "Allplan_Room"
            .Columns("a6").HeaderText = "Allplan_Wall"
            .Columns("a7").HeaderText = "Allplan_Special"

            ' Each column in turn is set to display index 0, which pushes the earlier ones right,
            ' so the list order is reversed. The columns end up leading as a4, g2, g1, a1, a0, a2,
            ' a3, a5, a6, a7, followed by all other columns. The filter, footer and sum grids use
            ' the same list, so their columns line up with the main grid.
            Dim List As String() = {"a7", "a6", "a5", "a3", "a2", "a0", "a1", "g1", "g2", "a4"}

            For Each Liste As String In List
                .Columns(Liste).DisplayIndex = 0
            Next Liste

            ' Of these fixed columns, only a0, g1 and g2 can be edited.
            .Columns("a7").ReadOnly = True
            .Columns("a6").ReadOnly = True
            .Columns("a5").ReadOnly = True
            .Columns("a3").ReadOnly = True
            .Columns("a2").ReadOnly = True
            .Columns("a0").ReadOnly = False
            .Columns("a1").ReadOnly = True
            .Columns("g1").ReadOnly = False    'Bodenaufbau  UnterbodenID selectbox
            .Columns("g2").ReadOnly = False    'Bodenaufbau  UnterbodenID selectbox
            .Columns("a4").ReadOnly = True

            .Columns("a7").Visible = Visible_S
            .Columns("a6").Visible = Visible_W
            .Columns("a5").Visible = Visible_R
            ' Columns a3 and a0 are shown only when App_Debug is set.
            .Columns("a3").Visible = App_Debug
            .Columns("a2").Visible = Visible_P
            .Columns("a0").Visible = App_Debug
            .Columns("a1").Visible = Visible_I

            ' g1 and g2 start hidden here whatever the ini says.
            .Columns("g1").Visible = False 'auchverstecken wenn nicht Bodenplatte etc.
            .Columns("g1").Width = 40
            .Columns("g1").Resizable = DataGridViewTriState.False
            .Columns("g2").Visible = False 'auchverstecken wenn nicht Bodenplatte etc.

            .Columns("a4").Visible = True 'Kommentar ToolTip + Filterbox
            .Columns("a4").Width = 20
            .Columns("a4").Resizable = DataGridViewTriState.False
            .Columns("a4").HeaderText = ""

            ' The width is measured once from the displayed cells and then frozen: switching
            ' AutoSizeMode back to None keeps the measured width, and it no longer follows later
            ' content.
            DatagridViewAuswertung.Columns("a1").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Dim n As Integer = DatagridViewAuswertung.Columns("a1").Width
            DatagridViewAuswertung.Columns("a1").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DatagridViewAuswertung.Columns("a1").Width = n

            'Filter Create
            'RowTemplate.DefaultCellStyle.ForeColor muss die Default Farbe sein - die Versteckung ergibt sich vermutlich daraus
            If SchriftSize <> 1 Then DataGridViewFilter.RowTemplate.Height /= SchriftSize
            DataGridViewFilter.Rows.Clear()
            DataGridViewFilter.Columns.Clear()

            'Abgrabeln der vorhandenen Datagridspalten und erstellen der Filterzeile nach Datagrid
            For i As Integer = 0 To .ColumnCount - 1
                ' Each filter column is a plain text box that mirrors the name, header text and
                ' alignments of its main column. Its format is cleared, so filter text is shown
                ' exactly as typed.
                Dim myColName As New DataGridViewTextBoxColumn
                myColName.FillWeight = 2
                myColName.Name = .Columns(i).Name
                myColName.DataPropertyName = .Columns(i).Name
                myColName.HeaderText = .Columns(i).Name
                DataGridViewFilter.Columns.Add(myColName)
                DataGridViewFilter.Columns(.Columns(i).Name).HeaderText = .Columns(.Columns(i).Name).HeaderText
                ' The main Tag still holds both parts at this point. The filter column gets the
                ' type part, so "Decimal|" becomes "Decimal".
                Dim sTeile As String() = Split(.Columns(.Columns(i).Name).Tag.ToString, "|", -1, CompareMethod.Text)
                DataGridViewFilter.Columns(.Columns(i).Name).Tag = sTeile(0).ToString
                DataGridViewFilter.Columns(.Columns(i).Name).HeaderCell.Style.Alignment = .Columns(.Columns(i).Name).HeaderCell.Style.Alignment
                DataGridViewFilter.Columns(.Columns(i).Name).DefaultCellStyle.Alignment = .Columns(.Columns(i).Name).DefaultCellStyle.Alignment
                DataGridViewFilter.Columns(.Columns(i).Name).DefaultCellStyle.Format = ""
                ' The right padding equals the row height, e.g. 22 px for a 22 px row. This keeps
                ' that strip of each filter cell free of text.
                Dim nPadding As New Padding(0, 0, DataGridViewFilter.RowTemplate.Height, 0)
                DataGridViewFilter.Columns(.Columns(i).Name).DefaultCellStyle.Padding = nPadding
            Next

            For Each Liste As String In List
                DataGridViewFilter.Columns(Liste).DisplayIndex = 0
            Next Liste
            ' The filter grid gets exactly one row.
            DataGridViewFilter.Rows.Add()

            ' Selection colours equal the normal colours, so selecting a filter cell shows no
            ' highlight.
            DataGridViewFilter.DefaultCellStyle.SelectionBackColor = DataGridViewFilter.DefaultCellStyle.BackColor
            DataGridViewFilter.DefaultCellStyle.SelectionForeColor = DataGridViewFilter.DefaultCellStyle.ForeColor
            DataGridViewFilter.ResumeLayout(True)

            'Fuss Create
            'RowTemplate.DefaultCellStyle.ForeColor muss die Default Farbe sein - die Versteckung ergibt sich vermutlich daraus
            If SchriftSize <> 1 Then DataGridViewFuss.RowTemplate.Height /= SchriftSize
            DataGridViewFuss.Rows.Clear()
            DataGridViewFuss.Columns.Clear()

            'Abgrabeln der vorhandenen Datagridspalten und erstellen der Filterzeile nach Datagrid
            For i As Integer = 0 To .ColumnCount - 1
                Dim myColName As New DataGridViewTextBoxColumn
                myColName.FillWeight = 2
                myColName.Name = .Columns(i).Name
                myColName.DataPropertyName = .Columns(i).Name
                myColName.HeaderText = .Columns(i).Name
                DataGridViewFuss.Columns.Add(myColName)
                DataGridViewFuss.Columns(.Columns(i).Name).HeaderText = .Columns(.Columns(i).Name).HeaderText

                ' The footer column gets the enumeration part, which may be empty ("Int32|" gives
                ' ""); if the enumeration text itself contains a bar, only its first piece is
                ' kept. The main Tag is then cut to the type part. This loop must therefore run
                ' after the filter loop, which needs both parts, and before the sum loop, which
                ' copies the shortened Tag.
                Dim sTeile As String() = Split(.Columns(.Columns(i).Name).Tag.ToString, "|", -1, CompareMethod.Text)
                DataGridViewFuss.Columns(.Columns(i).Name).Tag = sTeile(1).ToString

                'dastag zurückschreiben, um die Kopfeil an die Standard (DataGridViewAuswertung) Gegebenheiten des Rechtsclick zuzuweisen
                .Columns(.Columns(i).Name).Tag = sTeile(0).ToString

                DataGridViewFuss.Columns(.Columns(i).Name).HeaderCell.Style.Alignment = .Columns(.Columns(i).Name).HeaderCell.Style.Alignment
                DataGridViewFuss.Columns(.Columns(i).Name).DefaultCellStyle.Alignment = .Columns(.Columns(i).Name).DefaultCellStyle.Alignment
                DataGridViewFuss.Columns(.Columns(i).Name).DefaultCellStyle.Format = ""
            Next

            For Each Liste As String In List
                DataGridViewFuss.Columns(Liste).DisplayIndex = 0
            Next Liste
            ' The footer grid also gets exactly one row.
            DataGridViewFuss.Rows.Add()
            DataGridViewFuss.DefaultCellStyle.SelectionBackColor = DataGridViewFuss.DefaultCellStyle.BackColor
            DataGridViewFuss.DefaultCellStyle.SelectionForeColor = DataGridViewFuss.DefaultCellStyle.ForeColor

            'SUB  ***###*** DAtenspalten *** was mit Summe zu tun hat wird hier definiert  ***###*** 
            If SchriftSize <> 1 Then DatagridViewSUB.RowTemplate.Height /= SchriftSize
            ' Sum columns are built with the same kind choice as the main grid, so checkbox
            ' columns stay checkboxes here.
            DatagridViewSUB.Columns.Clear()
            'Abgrabeln der vorhandenen Datagridspalten und erstellen der Filterzeile nach Datagrid
            For i As Integer = 0 To .ColumnCount - 1
                Dim myColName As DataGridViewColumn = Nothing
                Dim nSonderCol As Integer = 1

                ' This lookup uses the main column's current HeaderText. For a1, a2, a5, a6 and a7
                ' that is the text assigned above, not the dt caption that the first loop used.
                Dim nAllplanIndex As Integer = Array.IndexOf(Allpl_AttributeName, .Columns(i).HeaderText)
                If nAllplanIndex > -1 AndAlso Allpl_Checkbox(nAllplanIndex) = True Then nSonderCol = 3

                myColName = GetColType(nSonderCol)
                myColName.FillWeight = 2
                myColName.Name = .Columns(i).Name
                myColName.DataPropertyName = .Columns(i).Name
                myColName.HeaderText = .Columns(i).Name

                DatagridViewSUB.Columns.Add(myColName)
                DatagridViewSUB.Columns(.Columns(i).Name).HeaderText = .Columns(.Columns(i).Name).HeaderText
                ' By now the main Tag holds only the type part, such as "Int32".
                DatagridViewSUB.Columns(.Columns(i).Name).Tag = .Columns(.Columns(i).Name).Tag
                DatagridViewSUB.Columns(.Columns(i).Name).HeaderCell.Style.Alignment = .Columns(.Columns(i).Name).HeaderCell.Style.Alignment
                DatagridViewSUB.Columns(.Columns(i).Name).DefaultCellStyle.Alignment = .Columns(.Columns(i).Name).DefaultCellStyle.Alignment
                DatagridViewSUB.Columns(.Columns(i).Name).DefaultCellStyle.Format = .Columns(.Columns(i).Name).DefaultCellStyle.Format
            Next

            For Each Liste As String In List
                DatagridViewSUB.Columns(Liste).DisplayIndex = 0
            Next Liste
            'Füllen später!
            DatagridViewSUB.DefaultCellStyle.SelectionBackColor = DatagridViewSUB.DefaultCellStyle.BackColor
            DatagridViewSUB.DefaultCellStyle.SelectionForeColor = DatagridViewSUB.DefaultCellStyle.ForeColor

            ' Layout of the main grid resumes only after all companion grids are built.
            .ResumeLayout(True)
        End With

    End Sub

    ''' <summary>
    ''' Maps a kind code to a new column: 0 (the default) gives a text box, 1 the combo column, 2
    ''' the tree column and 3 a three-state checkbox. Any other code leaves the function's return
    ''' value at Nothing.
    ''' </summary>
    Function GetColType(Optional nSonder As Integer = 0) As DataGridViewColumn

        On Error Resume Next

        If nSonder = 0 Then
            Dim nCol As New DataGridViewTextBoxColumn
            GetColType = nCol
        Else

            If nSonder = 1 Then
                Dim nCol As New MyAtribEditorControls.DataGridViewComboOwnColumn
                GetColType = nCol
            Else

                If nSonder = 2 Then
                    Dim nCol As New MyAtribEditorControls.DataGridViewTreeOwnColumn
                    GetColType = nCol
                Else

                    If nSonder = 3 Then
                        Dim nCol As New DataGridViewCheckBoxColumn
                        nCol.ThreeState = True
                        nCol.FlatStyle = FlatStyle.Standard
                        ' Because ThreeState is on, a cell value of -1 is drawn as the
                        ' indeterminate state.
                        nCol.IndeterminateValue = -1
                        GetColType = nCol
                    End If
                End If
            End If

        End If
    End Function

End Class
