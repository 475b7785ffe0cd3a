' Loads an Allplan attribute export into the shared DataTable dt, which the rest of the module
' works on. The routine copies the export to a timestamped temp file and reads it as text lines.
' It then checks and normalises the tab-separated header and turns each header name into a typed
' DataColumn with an internal name (a-, b- or c-prefixed), recording role columns in shared fields
' such as ColRef, ColObj, LockedCol and DateTimeSpalten. Data lines become rows by field position.
' After that, helper columns are added, DatenKorrigieren runs, reference rows are marked, parent
' values are copied from referenced rows, and spare b columns are appended. Fatal problems show a
' message and end the whole application with End, so the caller only gets control back after a
' complete load.
Option Explicit On
Imports System.IO

Partial Module Modul_Allgemein

#Region "allgemeine Funktionen / Subs"


    ''' <summary>
    ''' eine Allplan-Exportdatei einlesen
    ''' </summary>
    Public Sub AllplanExportDatei(nInfo As System.Windows.Forms.Label)

        ' Without the export file nothing can be loaded. A help PDF is looked up in the
        ' application folder, trying the fixed name before the one built from App_Name. The custom
        ' dialog is only used when such a file exists; otherwise a plain message box is shown.
        If Not IO.File.Exists(Allpl_ExportFile) Then
            Dim Help As String = ""

            If Help = "" AndAlso IO.File.Exists(Folder_Application & "\syrora AttributEditor.pdf") Then Help = Folder_Application & "\syrora AttributEditor.pdf"
            If Help = "" AndAlso IO.File.Exists(Folder_Application & "\" & App_Name & ".pdf") Then Help = Folder_Application & "\" & App_Name & ".pdf"
            If Help <> "" Then
                Using myMsgBox As New Form_MsgBox
                    Dim HText As String = "Allplan " & App_Version & ": " & SprachInfo(39) & vbNewLine & vbNewLine &
                                  SprachInfo(40) & vbNewLine & vbNewLine & SprachInfo(41)
                    myMsgBox.Initialize(Application.ProductName, MessageBoxIcon.Question, HText, SprachInfo(14), SprachInfo(203), "", "", True)
                    myMsgBox.ShowDialog()
                    ' The dialog result is compared as a string. "001" ends at once, "010" first
                    ' starts the PDF path, and any other result reaches the End after the If
                    ' block, so the application ends on every path through this block.
                    If myMsgBox.Form_MsgBoxResult = "001" Then
                        End
                    ElseIf myMsgBox.Form_MsgBoxResult = "010" Then
                        Process.Start(Help)
                        End
                    End If
                End Using

            Else
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(39) & vbNewLine & vbNewLine & SprachInfo(40), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            End If
            End
        End If

        'jetzt Parentcode ermitteln
        Dim TextParent As String = Ini_DEFINITION.WertLesen("Attributes", "ParentCode", "", 1024).Trim
        ' ParentCode keeps its earlier value when the entry is empty or blank; only a non-blank
        ' entry replaces it.
        If TextParent.Trim <> "" Then ParentCode = TextParent.Trim

        ' AttributParent collects the internal names of header columns listed in ParentList.
        ' dataindex later holds the matching copy columns in the same order, so index i of one
        ' list pairs with index i of the other.
        Dim AttributParent As New List(Of String)
        Dim dataindex As New List(Of String)
        ' strParent is a comma list. Membership tests below wrap it as ",,,list,,," and search for
        ' ",name,", so only whole entries match, with text comparison ignoring case.
        Dim strParent As String = Ini_DEFINITION.WertLesen("Attributes", "ParentList", "", 1024).Trim

        'wenn das Programm hier auf Fehler läuft, dann liegt es vermutlich daran, daß eine Datei aus dem Temp-Verzeichnis zwischenzeitlich gelöscht wurde --> neue Temp-Datei bauen
        Dim TempPath As String = Folder_Temp & "\Allpl_ExportFile" & Format(Now(), "yyyyMMddHHmmss")
        ' Any exception in this block shows its message and ends the application; the temp copy
        ' is deleted first.
        Try
            ' Work happens on a copy named with the current second. File.Copy without the
            ' overwrite flag throws if that name already exists, and the Catch below turns that
            ' into a message and End.
            File.Copy(Allpl_ExportFile, TempPath)
            Dim myEncode As System.Text.Encoding = System.Text.Encoding.Default
            ' A path ending in x or X is read as UTF-16 (Encoding.Unicode); any other path uses
            ' Encoding.Default.
            If Right(Allpl_ExportFile, 1).ToLower = "x".ToLower Then myEncode = System.Text.Encoding.Unicode
            Dim AllTextLines() As String = System.IO.File.ReadAllLines(TempPath, myEncode)
            Dim nCol As System.Data.DataColumn = Nothing
            Dim iMaxcol As Integer = 0
            Dim iCol As Integer = 0
            Dim spCenterX As String = ""
            Dim spCenterY As String = ""
            Dim spCordX As String = ""
            Dim spCordY As String = ""
            'erstmal das Dataset-bauen
            SpaltenListe.Clear()
            ' dt is shared module state, so replacing it and clearing SpaltenListe and Allpl_IDs
            ' means nothing from an earlier load survives. BeginInit and BeginLoadData are paired
            ' with EndLoadData and EndInit at the end of the Try block.
            dt = Nothing
            dt = New System.Data.DataTable
            dt.BeginInit()
            dt.BeginLoadData()

            dt.Columns.Clear()
            dt.Rows.Clear()
            dt.Clear()
            Allpl_IDs.Clear()

            'bei einer Exportdatei ohne Daten --> Cancel
            If AllTextLines.Length < 2 Then
                ' Reached when the file is empty or holds only the header line, so there are no
                ' rows to load.
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(47), MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                File.Delete(TempPath)
                End
            End If

            ' ErrInfo gathers every missing required header key, joined by ", ", so one message
            ' can name them all. InStr with text comparison is a case-insensitive substring test,
            ' so a key also counts as present when it is part of a longer header name.
            Dim ErrInfo As String = ""
            If InStr(AllTextLines(0), AllplKey_Allright_Bauteil_ID, CompareMethod.Text) = 0 Then
                If ErrInfo = "" Then
                    ErrInfo = AllplKey_Allright_Bauteil_ID
                Else
                    ErrInfo &= ", " & AllplKey_Allright_Bauteil_ID
                End If
            End If
            If InStr(AllTextLines(0), AllplKey_Objektname, CompareMethod.Text) = 0 Then
                If ErrInfo = "" Then
                    ErrInfo = AllplKey_Objektname
                Else
                    ErrInfo &= ", " & AllplKey_Objektname
                End If
            End If
            If InStr(AllTextLines(0), "SVGMAP", CompareMethod.Text) = 0 Then
                If ErrInfo = "" Then
                    ErrInfo = "SVGMAP"
                Else
                    ErrInfo &= ", " & "SVGMAP"
                End If

            End If
            ' Room and wall references are accepted in either spelling; the pair is reported only
            ' when both spellings are absent.
            If InStr(AllTextLines(0), "ReferenzRoom", CompareMethod.Text) = 0 AndAlso InStr(AllTextLines(0), "ReferenceRoom", CompareMethod.Text) = 0 Then
                If ErrInfo = "" Then
                    ErrInfo = "ReferenceRoom|ReferenzRoom"
                Else
                    ErrInfo &= ", " & "ReferenceRoom|ReferenzRoom"
                End If
            End If
            If InStr(AllTextLines(0), "ReferenzWall", CompareMethod.Text) = 0 AndAlso InStr(AllTextLines(0), "ReferenceWall", CompareMethod.Text) = 0 Then
                If ErrInfo = "" Then
                    ErrInfo = "ReferenceWall|ReferenzWall"
                Else
                    ErrInfo &= ", " & "ReferenceWall|ReferenzWall"
                End If
            End If
            Dim AllesGut As Boolean = False
            ' Each MindModel<i> tag in the version range is renamed to Referenz<i>, so the version
            ' check below accepts it, and IsMindModel is set. The loop does not stop at the first
            ' match, but the appends are guarded by the whole-entry test, so repeated matches add
            ' no duplicates to strParent or Attr_Allways.
            For i = VersionMin To VersionMax
                If InStr(AllTextLines(0), "MindModel" & i, CompareMethod.Text) > 0 Then
                    AllTextLines(0) = Replace(AllTextLines(0), "MindModel" & i, "Referenz" & i, , , CompareMethod.Text)
                    IsMindModel = True
                    Dim tAttributMindmodel As New List(Of String)(New String() {"Bezeichnung", "Außenbauteil", "Funktion", "Umfang",
                                                                                "Anzahl_Innenecken", "Anzahl_Außenecken"})
                    For Each tText As String In tAttributMindmodel
                        If Not InStr(",,," & strParent & ",,,", "," & tText & ",", CompareMethod.Text) > 0 Then
                            If strParent.Trim = "" Then
                                strParent = tText
                            Else
                                strParent &= "," & tText
                            End If
                        End If
                    Next
                    Dim tAttributMindmodelJahre As New List(Of String)(New String() {"Anzahl_Innenecken", "Anzahl_Außenecken", "Rohdichte"})
                    For Each tText As String In tAttributMindmodelJahre
                        If Not InStr(",,," & Attr_Allways & ",,,", "," & tText & ",", CompareMethod.Text) > 0 Then
                            If Attr_Allways.Trim = "" Then
                                Attr_Allways = tText
                            Else
                                Attr_Allways &= "," & tText
                            End If
                        End If
                    Next
                End If
            Next
            ' The first version i from VersionMin upward that is found as Referenz<i> or
            ' Reference<i> is rewritten to App_Version, with Referenz tried first. Later code
            ' therefore only sees the current version tag. When no version in the range matches,
            ' the tag is reported through ErrInfo.
            For i = VersionMin To VersionMax
                If InStr(AllTextLines(0), "Referenz" & i, CompareMethod.Text) > 0 Then
                    If i <> App_Version Then AllTextLines(0) = Replace(AllTextLines(0), "Referenz" & i, "Referenz" & App_Version, , , CompareMethod.Text)
                    AllesGut = True
                    Exit For
                ElseIf InStr(AllTextLines(0), "Reference" & i, CompareMethod.Text) > 0 Then
                    If i <> App_Version Then AllTextLines(0) = Replace(AllTextLines(0), "Reference" & i, "Reference" & App_Version, , , CompareMethod.Text)
                    AllesGut = True
                    Exit For
                End If
            Next
            If Not AllesGut Then
                If ErrInfo = "" Then
                    ErrInfo = "Reference" & App_Version & "|" & "Referenz" & App_Version
                Else
                    ErrInfo &= ", " & "Reference" & App_Version & "|" & "Referenz" & App_Version
                End If
            End If
            If ErrInfo <> "" Then
                ' A comma in ErrInfo means more than one key is missing, which picks
                ' SprachInfo(43) instead of SprachInfo(42). The paired spellings are joined by |
                ' and still count as one entry.
                If InStr(ErrInfo, ",", CompareMethod.Text) = 0 Then
                    ErrInfo = SprachInfo(42) & vbNewLine & ErrInfo
                Else
                    ErrInfo = SprachInfo(43) & vbNewLine & ErrInfo
                End If
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(44) & vbNewLine & vbNewLine &
                       ErrInfo & vbNewLine & vbNewLine & SprachInfo(45) & vbNewLine & "%" & SprachInfo(46) & "%\" & App_Title & "\" & App_Title & App_Version & ".rdlc",
                       MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                File.Delete(TempPath)
                End
            End If

            ' The presence test above accepts the ID key anywhere in the header, but here it must
            ' be the very first column. Field 0 of each data line is used as the row ID in
            ' Allpl_IDs and is matched against a1.
            If Left(AllTextLines(0), AllplKey_Allright_Bauteil_ID.Length).Trim.ToLower <> AllplKey_Allright_Bauteil_ID.Trim.ToLower Then
                MsgBox("Allplan " & App_Version & ": " & SprachInfo(48), MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                File.Delete(TempPath)
                End
            End If

            nInfo.Text = "Allplan " & App_Version & ":  " & SprachInfo(48) & " ..."
            nInfo.Refresh()

            'prüfen, ob Format stimmt !!
            Dim tCheck As Integer = AllplanFileCheck(AllTextLines, App_ErrInfo)
            ' AllplanFileCheck reports through its integer result: -1 and non-negative values let
            ' loading continue, and any other negative value ends the application.
            If tCheck < 0 Then
                If tCheck <> -1 Then
                    MsgBox("Allplan " & App_Version & ": " & SprachInfo(51) & vbNewLine & Allpl_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    File.Delete(TempPath)
                    End
                End If
            End If
            ' Removes one character at a time while the header ends in two tabs, leaving at most
            ' one trailing tab; "A<tab>B<tab><tab><tab>" becomes "A<tab>B<tab>". Names appended
            ' below must follow the last real name directly, otherwise the empty field in between
            ' would stop the column loop before reaching them.
            Do While Right(AllTextLines(0), 2) = vbTab & vbTab
                AllTextLines(0) = Left(AllTextLines(0), AllTextLines(0).Length - 1)
            Loop

            ' Attr_RoomGroup is put in front of the module-level Attr_Allways. When Attr_RoomGroup
            ' is empty the list starts with a comma, and the resulting empty entry is skipped
            ' below.
            If Attr_Allways = "" Then
                Attr_Allways = Attr_RoomGroup
            Else
                Attr_Allways = Attr_RoomGroup & "," & Attr_Allways
            End If
            If Attr_Allways <> "" Then
                Dim tAttribList() As String = Split(Attr_Allways, ",", , CompareMethod.Text)
                ' Each always-wanted attribute is appended to the header only when it is not
                ' already there (tab-bounded match) and the clCheckAttributes predicate finds it
                ' in Allpl_AttributeName. Data lines have no field for it, so its rows keep the
                ' column default.
                For i As Integer = 0 To UBound(tAttribList)
                    Dim check As New clCheckAttributes(Nothing)
                    check.Attributname = tAttribList(i).Trim
                    If check.Attributname = "" Then Continue For
                    If InStr("" & vbTab & vbTab & vbTab & AllTextLines(0) & vbTab & vbTab & vbTab & "", vbTab & check.Attributname & vbTab) > 0 Then Continue For
                    If Array.FindIndex(Allpl_AttributeName, AddressOf check.AttributTest) = -1 Then Continue For

                    AllTextLines(0) &= tAttribList(i) & vbTab
                Next
            End If

            'nach Spalte 1 testen, ob der gesuchte Wert darin enthalten ist -58- oder auch nicht.
            Dim tSearch() As String = Split(AllTextLines(0), vbTab, , CompareMethod.Text)
            ' ttNam holds the lowercased names seen so far, tab-separated, for the duplicate test
            ' below.
            Dim ttNam As String = ""
            For i As Integer = 0 To UBound(tSearch)
                ' Progress is i / UBound(tSearch), so the label reaches 100% on the last header
                ' entry.
                nInfo.Text = "Allplan " & App_Version & ":  " & SprachInfo(50) & " (" & CInt(i / UBound(tSearch) * 100) & "%) ..."
                nInfo.Refresh()
                System.Diagnostics.Debug.Print(i.ToString & " : " & tSearch(i).Trim)
                ' The first empty header field ends the column definition; anything after it is
                ' ignored.
                If tSearch(i).Trim = "" Then
                    Exit For
                End If
                ' A repeated header name (case-insensitive) ends the application. Only
                ' "syroraToDelete" may repeat, because each copy gets a unique c<n> name and is
                ' removed later.
                If tSearch(i).Trim.ToLower <> "syroraToDelete".Trim.ToLower AndAlso InStr("" & vbTab & vbTab & vbTab & ttNam & vbTab & vbTab & vbTab & "", vbTab & tSearch(i).Trim.ToLower & vbTab) > 0 Then
                    MsgBox(SprachInfo(52, , tSearch(i)), MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                    File.Delete(TempPath)
                    End
                Else
                    If ttNam = "" Then
                        ttNam = tSearch(i).Trim.ToLower
                    Else
                        ttNam &= vbTab & tSearch(i).Trim.ToLower
                    End If
                End If
                ' iMaxcol counts the columns taken from the header, and a syroraToDelete column is
                ' named c plus this count, so each copy gets its own name.
                iMaxcol = iMaxcol + 1
                nCol = New System.Data.DataColumn
                ' Internal names are fixed a-names for the ID, syroraReference, SVGMAP, syroraRoom
                ' and syroraWall columns; c<n> for syroraToDelete columns, which are removed after
                ' loading; and b<ColMax> for all others. ColMax is module state and is not reset
                ' here, so b numbers continue from its current value. The ElseIf order decides the
                ' role when a name matches more than one key.
                If tSearch(i).Trim.ToLower = AllplKey_Allright_Bauteil_ID.ToLower Then
                    nCol.ColumnName = "a1"
                ElseIf tSearch(i).Trim.ToLower = "syroraReference".ToLower Then
                    nCol.ColumnName = "a2"
                    ColRef = nCol.ColumnName
                    ' LockedCol is a list of internal column names, each followed by "|", extended
                    ' here and further down.
                    LockedCol &= nCol.ColumnName & "|"
                ElseIf tSearch(i).Trim.ToLower = "SVGMAP".ToLower Then
                    nCol.ColumnName = "a3"
                    LockedCol &= nCol.ColumnName & "|"
                ElseIf tSearch(i).Trim.ToLower = "syroraRoom".ToLower Then
                    nCol.ColumnName = "a5"
                    ColRau = nCol.ColumnName
                    LockedCol &= nCol.ColumnName & "|"
                ElseIf tSearch(i).Trim.ToLower = "syroraWall".ToLower Then
                    nCol.ColumnName = "a6"
                    ColWal = nCol.ColumnName
                    LockedCol &= nCol.ColumnName & "|"
                ElseIf tSearch(i).Trim.ToLower = "syroraToDelete".ToLower Then
                    nCol.ColumnName = "c" & iMaxcol
                ElseIf tSearch(i).Trim.ToLower = AllplKey_Objektname.ToLower Then
                    ' The object name and the two object type columns get b-names like ordinary
                    ' columns, and their names are also kept in ColObj, ColIFC and ColTyp.
                    ColMax = ColMax + 1
                    nCol.ColumnName = "b" & ColMax
                    ColObj = nCol.ColumnName
                ElseIf tSearch(i).Trim.ToLower = AllplKey_ObjekttypIFC.ToLower Then
                    'Typ in englisch
                    ColMax = ColMax + 1
                    nCol.ColumnName = "b" & ColMax
                    ColIFC = nCol.ColumnName
                ElseIf tSearch(i).Trim.ToLower = AllplKey_Objekttyp.ToLower Then
                    'Typ in deutsch
                    ColMax = ColMax + 1
                    nCol.ColumnName = "b" & ColMax
                    ColTyp = nCol.ColumnName
                Else
                    ColMax = ColMax + 1
                    nCol.ColumnName = "b" & ColMax
                    ' Some ordinary columns are also remembered by role in ColMaterial,
                    ' ColBauteilnummer, ColBezeichnung and ColSchichtnummer.
                    If tSearch(i).Trim.ToLower = AllplKey_Material.ToLower Then
                        ColMaterial = nCol.ColumnName
                    ElseIf tSearch(i).Trim.ToLower = AllplKey_Bauteilnummer.ToLower Then
                        ColBauteilnummer = nCol.ColumnName
                    ElseIf tSearch(i).Trim.ToLower = AllplKey_Bezeichnung.ToLower Then
                        ColBezeichnung = nCol.ColumnName
                    ElseIf tSearch(i).Trim.ToLower = AllplKey_Schichtnummer.ToLower Then
                        ColSchichtnummer = nCol.ColumnName
                    End If
                End If
                ' The caption keeps the header text, trimmed but not lowercased, while the column
                ' name is the internal one.
                nCol.Caption = tSearch(i).Trim
                ' Array.IndexOf is an exact, case-sensitive match of the caption against
                ' Allpl_AttributeName. A hit gives the index used in Allpl_AttributEnumeration,
                ' Allpl_AttributeType, Allpl_Checkbox and Allpl_AttributModify.
                Dim checkAtt As Integer = Array.IndexOf(Allpl_AttributeName, nCol.Caption)
                If checkAtt > -1 Then
                    nCol.ExtendedProperties.Add("Enumeration", Allpl_AttributEnumeration(checkAtt))
                    If tSearch(i).Trim.ToLower = AllplKey_Layer.ToLower Then
                        ColLayerShort = nCol.ColumnName
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    ElseIf Allpl_AttributeType(checkAtt) = "E" Then
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    ElseIf Allpl_AttributeType(checkAtt) = "C" Then
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    ElseIf Allpl_AttributeType(checkAtt) = "R" Then
                        nCol.DataType = Type.GetType("System.Decimal")
                        nCol.DefaultValue = 0
                        ' The four coordinate columns are only noted here. When all four exist, an
                        ' extra column (ColWinkel) is added after loading.
                        If tSearch(i).Trim.ToLower = AllplKey_CenterX.ToLower Then
                            spCenterX = nCol.ColumnName
                        ElseIf tSearch(i).Trim.ToLower = AllplKey_CenterY.ToLower Then
                            spCenterY = nCol.ColumnName
                        ElseIf tSearch(i).Trim.ToLower = AllplKey_CordX.ToLower Then
                            spCordX = nCol.ColumnName
                        ElseIf tSearch(i).Trim.ToLower = AllplKey_CordY.ToLower Then
                            spCordY = nCol.ColumnName
                        End If
                    ElseIf Allpl_AttributeType(checkAtt) = "I" Then
                        nCol.DataType = Type.GetType("System.Int32")
                        If Allpl_Checkbox(checkAtt) Then
                            nCol.DefaultValue = -1
                        Else
                            nCol.DefaultValue = 0
                        End If
                    ElseIf Allpl_AttributeType(checkAtt) = "D" Then
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                        DateTimeSpalten &= nCol.ColumnName & "|"
                    Else
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    End If
                    ' A known attribute whose modify flag reads False, in any case, is added to
                    ' LockedCol, except the Layer column.
                    If Allpl_AttributModify(checkAtt).ToLower = "False".ToLower AndAlso InStr("|Layer|", "|" & tSearch(i).Trim.ToLower & "|", CompareMethod.Text) = 0 Then LockedCol &= nCol.ColumnName & "|"
                ElseIf tSearch(i).Trim.ToLower = AllplKey_Objekttyp.ToLower Then
                    nCol.DataType = Type.GetType("System.String")
                    nCol.DefaultValue = ""
                    LockedCol &= nCol.ColumnName & "|"
                Else
                    ' Columns unknown to Allplan take their type from Attr_String, Attr_Decimal,
                    ' Attr_Integer and Attr_Date, tested in that order; the first list containing
                    ' the caption wins. Otherwise the column is text.
                    If Attr_String.Trim <> "" AndAlso InStr(",,," & Attr_String & ",,,", nCol.Caption) > 0 Then
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    ElseIf Attr_Decimal.Trim <> "" AndAlso InStr(",,," & Attr_Decimal & ",,,", nCol.Caption) > 0 Then
                        nCol.DataType = Type.GetType("System.Decimal")
                        nCol.DefaultValue = 0
                    ElseIf Attr_Integer.Trim <> "" AndAlso InStr(",,," & Attr_Integer & ",,,", nCol.Caption) > 0 Then
                        nCol.DataType = Type.GetType("System.Int32")
                        nCol.DefaultValue = 0
                    ElseIf Attr_Date.Trim <> "" AndAlso InStr(",,," & Attr_Date & ",,,", nCol.Caption) > 0 Then
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                        DateTimeSpalten &= nCol.ColumnName & "|"
                    Else
                        nCol.DataType = Type.GetType("System.String")
                        nCol.DefaultValue = ""
                    End If

                End If
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
                SpaltenListe.Add(nCol.ColumnName)
                ' Columns named in strParent are remembered by internal name for the parent copy
                ' step after loading.
                If InStr(",,," & strParent & ",,,", "," & tSearch(i).Trim & ",", CompareMethod.Text) > 0 Then
                    AttributParent.Add(nCol.ColumnName)
                End If
            Next
            ' a7 (Allplan_Special) is not a header column; it is filled from the NUL-prefixed
            ' lines in the data.
            iMaxcol = iMaxcol + 1
            nCol = New System.Data.DataColumn
            nCol.ColumnName = "a7"
            nCol.Caption = "Allplan_Special"
            nCol.DataType = Type.GetType("System.String")
            nCol.DefaultValue = ""
            LockedCol &= nCol.ColumnName & "|"
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            SpaltenListe.Add(nCol.ColumnName)

            Dim LimitLoop As Integer = 1 'bei einer Dauer Version 1 von 25 Zeilen
            VollVersionZeilen = UBound(AllTextLines)
            If Licence = Modul_Allgemein.LicType_Basic.NOlic Then
                If VollVersionZeilen > 25 Then LimitLoop = VollVersionZeilen / 25
            End If
            Dim ii As Integer = 0
            Dim sInfo As String = SprachInfo(53)

            For j As Integer = 1 To UBound(AllTextLines) Step LimitLoop
                If Licence = Modul_Allgemein.LicType_Basic.NOlic Then
                    ' ii counts every visited line, including empty and NUL-prefixed ones, so
                    ' those also use up the 25-row allowance.
                    ii = ii + 1
                    If ii >= 26 Then Exit For 'bei der Starterversion ist bei der Zeile 25 Schluß --> dann werden keine weiteren Daten hinzugefügt
                End If
                nInfo.Text = "Allplan " & App_Version & ":  " & sInfo & " (" & CInt(j / VollVersionZeilen * 100) & "%) ..."
                nInfo.Refresh()

                Dim sLine As String = AllTextLines(j)
                If sLine = "" Then Continue For
                Dim iLine() As String = Split(sLine, vbTab, , CompareMethod.Text)

                ' A line starting with a NUL character is not a data row. Its first field, with
                ' NULs stripped, is looked up as an ID among the rows already added, and its
                ' second field is written to a7 of each match. Single quotes are doubled for the
                ' Select literal, and only rows above the line in the file can match.
                If Left(sLine, 1) = vbNullChar Then
                    Dim sFind As DataRow() = dt.Select("[a1]='" & iLine(0).Replace(vbNullChar, "").Replace("'", "''") & "'")
                    If sFind.Length > 0 Then
                        For Each row As DataRow In sFind
                            row("a7") = iLine(1)
                        Next
                    End If
                    Continue For
                End If

                ' Fields go into columns by position, field jj into column jj, and iCol caps the
                ' index at iMaxcol for lines with more fields.
                If UBound(iLine) > iMaxcol Then
                    iCol = iMaxcol
                Else
                    iCol = UBound(iLine)
                End If

                ' NewRow fills every column with its DefaultValue, so a skipped or unconvertible
                ' field keeps the default.
                dr = dt.NewRow
                dr.BeginEdit()
                ' Allpl_IDs gets field 0 of every data row, in row order.
                Allpl_IDs.Add(iLine(0))
                For jj As Integer = 0 To iCol
                    If iLine(jj) = "" Then Continue For
                    ' For date columns, a value that IsDate accepts is stored as a short date
                    ' string ("d" format, current culture); anything else leaves the default empty
                    ' string.
                    If InStr("|" & DateTimeSpalten & "|", "|" & dt.Columns(jj).ColumnName & "|", CompareMethod.Text) > 0 Then
                        Try
                            If IsDate(iLine(jj)) Then
                                dr(jj) = Format(CDate(iLine(jj)), "d")
                            End If
                        Catch ex As Exception
                            System.Diagnostics.Debug.Print("ex DateTime: " & iLine(jj))
                        End Try
                    ElseIf dt.Columns(jj).DataType = Type.GetType("System.String") Then
                        Try
                            ' For the Dimensions column each "." is replaced by the character that
                            ' GetDecimalChar(True) returns.
                            If dt.Columns(jj).Caption.ToLower = AllplKey_Dimensions.ToLower Then
                                dr(jj) = Replace(iLine(jj), ".", GetDecimalChar(True), , , CompareMethod.Text)
                            Else
                                dr(jj) = iLine(jj)
                            End If
                        Catch ex As Exception
                            System.Diagnostics.Debug.Print("ex String: " & iLine(jj))
                        End Try
                    ElseIf dt.Columns(jj).DataType = Type.GetType("System.Decimal") Then
                        Try 'Decimal
                            ' IsNumeric checks the raw text first. Then "." becomes the decimal
                            ' character, the text is converted, and the value is rounded to
                            ' DecimalRounding places with midpoints away from zero; with 2 places,
                            ' 1.005 becomes 1.01 rather than 1.00. Conversion errors only go to
                            ' the debug output and leave the default.
                            If IsNumeric(iLine(jj)) Then
                                Dim HelpAllpl As Decimal = CType(Replace(iLine(jj), ".", GetDecimalChar(True), , , CompareMethod.Text), Decimal)
                                HelpAllpl = Math.Round(HelpAllpl, DecimalRounding, MidpointRounding.AwayFromZero)
                                dr(jj) = HelpAllpl
                            End If
                        Catch ex As Exception
                            System.Diagnostics.Debug.Print("ex Decimal: " & iLine(jj))
                        End Try
                    ElseIf dt.Columns(jj).DataType = Type.GetType("System.Int32") Then
                        Try 'Integer
                            Dim checkAtt As Integer = Array.IndexOf(Allpl_AttributeName, dt.Columns(jj).Caption)
                            ' Numeric text is converted through Decimal and then to Integer, which
                            ' rounds halves to even: 2.5 gives 2 and 3.5 gives 4. Non-numeric text
                            ' gives -1 in columns whose default is -1 and for "<undefined>"; other
                            ' text keeps the default.
                            If IsNumeric(iLine(jj)) Then
                                Dim HelpAllpl As Decimal = CType(Replace(iLine(jj), ".", GetDecimalChar(True), , , CompareMethod.Text), Decimal)
                                dr(jj) = CType(HelpAllpl, Integer)
                            ElseIf dt.Columns(jj).DefaultValue = -1 Then
                                dr(jj) = -1
                            ElseIf iLine(jj).Trim.ToLower = "<undefined>".ToLower Then
                                dr(jj) = -1
                            End If

                        Catch ex As Exception
                            System.Diagnostics.Debug.Print("ex Int32: " & iLine(jj))
                        End Try
                    Else
                        System.Diagnostics.Debug.Print("was ist denn das für ein Format???")
                    End If
                Next
                dr.EndEdit()
                dt.Rows.Add(dr)
            Next
            nInfo.Text = SprachInfo(69) & " ..."
            nInfo.Refresh()
            ' Running backwards keeps the remaining indices valid while removing. The c columns
            ' and captions listed in Attr_Never are dropped only now, because rows were filled by
            ' position and needed every header column in place.
            For j As Integer = dt.Columns.Count - 1 To 0 Step -1
                If Left(dt.Columns(j).ColumnName, 1).ToLower = "c".ToLower OrElse InStr(",,," & Attr_Never & ",,,", "," & dt.Columns(j).Caption & ",") > 0 Then
                    SpaltenListe.Remove(dt.Columns(j).ColumnName)
                    dt.Columns.Remove(dt.Columns(j).ColumnName)
                End If
            Next

            'checkbox-View
            nCol = New System.Data.DataColumn
            ' Columns added after the rows exist give those rows their DefaultValue: g1 and g2
            ' start at 0, a0 (syroraEdit) at "," and a4 (syroraIcon) at 1.
            nCol.ColumnName = "g1"
            nCol.Caption = SprachInfo(54)
            nCol.DataType = Type.GetType("System.Int32")
            nCol.DefaultValue = 0
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            SpaltenListe.Add(nCol.ColumnName)
            LockedCol &= "g1|"
            nCol = New System.Data.DataColumn
            nCol.ColumnName = "g2"
            nCol.Caption = "Err."
            nCol.DataType = Type.GetType("System.Int32")
            nCol.DefaultValue = 0
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            SpaltenListe.Add(nCol.ColumnName)

            nCol = New System.Data.DataColumn
            nCol.ColumnName = "a0"
            nCol.Caption = "syroraEdit"
            nCol.DataType = Type.GetType("System.String")
            nCol.DefaultValue = ","
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            SpaltenListe.Add(nCol.ColumnName)

            nCol = New System.Data.DataColumn
            nCol.ColumnName = "a4"
            nCol.Caption = "syroraIcon"
            nCol.DataType = Type.GetType("System.Int32")
            nCol.DefaultValue = 1
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            SpaltenListe.Add(nCol.ColumnName)
            LockedCol &= "a4|"

            ' A second layer column, captioned with the Layer key plus Allpl_NAMEText, is added
            ' only when a Layer column was found; its name goes to ColLayerName.
            If Not ColLayerShort = "" Then
                nCol = New System.Data.DataColumn
                ColMax = ColMax + 1
                nCol.ColumnName = "b" & ColMax
                nCol.Caption = AllplKey_Layer & " " & Allpl_NAMEText
                nCol.DataType = Type.GetType("System.String")
                nCol.DefaultValue = ""
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
                SpaltenListe.Add(nCol.ColumnName)
                ColLayerName = nCol.ColumnName
            End If

            nInfo.Text = SprachInfo(56) & " ..."
            nInfo.Refresh()
            'GetInsertionPointAngle
            If spCenterX <> "" AndAlso spCenterY <> "" AndAlso spCordX <> "" AndAlso spCordY <> "" Then
                ' Added only when all four coordinate columns were found. It is a locked Decimal
                ' column starting at 0, named in ColWinkel.
                nCol = New System.Data.DataColumn
                ColMax = ColMax + 1
                nCol.ColumnName = "b" & ColMax
                nCol.Caption = SprachInfo(57)
                nCol.DataType = Type.GetType("System.Decimal")
                nCol.DefaultValue = 0
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
                ColWinkel = nCol.ColumnName
                SpaltenListe.Add(nCol.ColumnName)
                LockedCol &= nCol.ColumnName & "|"
            End If

            ' The column captioned Allpl_BWSText is added on every load and is locked; its name is
            ' kept in ColBWS.
            nCol = New System.Data.DataColumn
            ColMax = ColMax + 1
            nCol.ColumnName = "b" & ColMax
            nCol.Caption = Allpl_BWSText
            nCol.DataType = Type.GetType("System.String")
            nCol.DefaultValue = ""
            nCol.ReadOnly = False
            dt.Columns.Add(nCol)
            ColBWS = nCol.ColumnName
            SpaltenListe.Add(nCol.ColumnName)
            LockedCol &= nCol.ColumnName & "|"

            ' DatenKorrigieren runs once the rows and all columns above exist, including
            ' ColLayerName, ColWinkel and ColBWS when present.
            DatenKorrigieren(nInfo)

            'nicht gefundene enfernen
            nInfo.Text = SprachInfo(59) & " ..."
            nInfo.Refresh()

            ' Rows whose a2 contains xxx (Like with * wildcards) lose their reference and get icon
            ' 0; every other row still holds the a4 default of 1.
            Dim tROW As DataRow() = dt.Select("a2 like '*xxx*'")
            If tROW.Length > 0 Then
                For Each row As DataRow In tROW
                    row("a2") = ""
                    row("a4") = 0
                Next
            End If
            ' AND binds tighter than OR, so this matches rows with icon 0 and either a room or a
            ' wall value. Those rows get icon 1 back. This must run after the step above.
            ' An export without the room or the wall column leaves it out.
            Dim tFilter As String = ""
            If dt.Columns.Contains("a5") Then tFilter = "a5 <> '' and a4=0"
            If dt.Columns.Contains("a6") Then tFilter &= If(tFilter = "", "", "  or  ") & "a6 <> '' and a4=0"
            tROW = If(tFilter = "", New DataRow() {}, dt.Select(tFilter))
            If tROW.Length > 0 Then
                For Each row As DataRow In tROW
                    row("a4") = 1
                Next
            End If

            ' Each parent column gets a copy named b<ColMax>, captioned ParentCode plus the source
            ' caption, with the same type and default, recorded in dataindex and RefCol. Each row
            ' with a non-empty a1 then finds the rows whose a1 equals its own a2 and copies the
            ' parent values across, the last match winning. A row with a2 "3" takes its values
            ' from the row with a1 "3".
            If AttributParent.Count > 0 Then
                ' Any exception in the copy step is swallowed: copying stops, and loading carries
                ' on with the remaining copy values at their defaults.
                Try
                    nInfo.Text = SprachInfo(60) & " ..."
                    nInfo.Refresh()

                    For Each spnam As String In AttributParent
                        nCol = New System.Data.DataColumn
                        ColMax = ColMax + 1
                        nCol.ColumnName = "b" & ColMax
                        nCol.Caption = ParentCode & dt.Columns(spnam).Caption
                        nCol.DataType = dt.Columns(spnam).DataType
                        nCol.DefaultValue = dt.Columns(spnam).DefaultValue
                        dt.Columns.Add(nCol)
                        SpaltenListe.Add(nCol.ColumnName)
                        dataindex.Add(nCol.ColumnName)
                        RefCol &= nCol.ColumnName & "|"
                    Next
                    Dim tMinderm As DataRow() = dt.Select("a1 <> ''")
                    If tMinderm.Length > 0 Then
                        For Each rowM As DataRow In tMinderm
                            Dim rowP As DataRow() = dt.Select("a1 = '" & rowM("a2").ToString.Replace("'", "''") & "'")
                            If rowP.Length > 0 Then
                                For Each row As DataRow In rowP
                                    For i As Integer = 0 To AttributParent.Count - 1
                                        rowM(dataindex(i)) = row(AttributParent(i))
                                    Next
                                Next
                            End If
                        Next
                    End If

                Catch ex As Exception

                End Try
            End If

            'alle weiteren Col's bis MaxColString einfügen
            nInfo.Text = SprachInfo(61) & " ..."
            nInfo.Refresh()
            ' Spare b<i> columns for the string, integer, decimal, date and check-box ranges get a
            ' caption equal to their name and are not put in SpaltenListe. Columns.Add throws on a
            ' name already in dt, and the Catch below then ends the application, so these ranges
            ' must not overlap the b numbers given out above.
            For i As Integer = MinCStr To MaxCStr
                nCol = New System.Data.DataColumn
                nCol.ColumnName = "b" & i
                nCol.Caption = "b" & i
                nCol.DataType = Type.GetType("System.String")
                nCol.DefaultValue = ""
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
            Next
            'MaxColString + 1 bis MaxColInteger einfügen
            For i As Integer = MinCInt To MaxCInt
                nCol = New System.Data.DataColumn
                nCol.ColumnName = "b" & i
                nCol.Caption = "b" & i
                nCol.DataType = Type.GetType("System.Int32")
                nCol.DefaultValue = 0
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
            Next
            'MaxColInteger + 1 bis MaxColDecimal einfügen
            For i As Integer = MinCDec To MaxCDec
                nCol = New System.Data.DataColumn
                nCol.ColumnName = "b" & i
                nCol.Caption = "b" & i
                nCol.DataType = Type.GetType("System.Decimal")
                nCol.DefaultValue = 0
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
            Next

            'MaxColDecimal + 1 bis MaxColDate einfügen
            For i As Integer = MinCDate To MaxCDate
                nCol = New System.Data.DataColumn
                nCol.ColumnName = "b" & i
                nCol.Caption = "b" & i
                nCol.DataType = Type.GetType("System.String")
                nCol.DefaultValue = ""
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
                ' Spare date columns are text, like the other date columns, and are listed in
                ' DateTimeSpalten.
                DateTimeSpalten &= nCol.ColumnName & "|"
            Next

            'MaxColDate + 1 bis MaxColCheck einfügen
            For i As Integer = MinCheck To MaxCheck
                nCol = New System.Data.DataColumn
                nCol.ColumnName = "b" & i
                nCol.Caption = "b" & i
                nCol.DataType = Type.GetType("System.Int32")
                ' Spare check-box columns default to -1, like known check-box attributes.
                nCol.DefaultValue = -1
                nCol.ReadOnly = False
                dt.Columns.Add(nCol)
            Next

            ' Closes the BeginLoadData and BeginInit calls made before the header was read.
            dt.EndLoadData()
            dt.EndInit()
            ' Allpl_InfoString holds the export's file name without extension and its last write
            ' time, formatted as day.month.year hours:minutes:seconds.
            Allpl_InfoString = Path.GetFileNameWithoutExtension(Allpl_ExportFile) & "  (" & File.GetLastWriteTime(Allpl_ExportFile).ToString("dd.MM.yyyy HH:mm:ss") & ")"
        Catch ex As Exception
            MsgBox("Allplan " & App_Version & ": " & SprachInfo(51) & vbNewLine & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
            File.Delete(TempPath)
            End
        Finally
            ' This is reached on normal completion only; each End above deletes the temp copy
            ' itself.
            File.Delete(TempPath)
        End Try
    End Sub

#End Region


End Module
