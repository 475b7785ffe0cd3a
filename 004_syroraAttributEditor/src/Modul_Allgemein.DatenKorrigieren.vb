' Corrects the values in the shared DataTable dt after it is filled, and sets the licence level at
' startup. DatenKorrigieren runs a fixed series of steps in order. It resolves column names from
' captions, then fills layer names, clears one column on room rows, sums child glass areas into
' their room and builds group texts. It then recomputes angles, fills BWS values, merges
' caret-suffixed duplicate columns, translates type codes and applies per-column .map files. Each
' step has its own Try block, so an exception ends only that step, and rows are linked by a
' child's a2 holding its parent's a1. LicenseCheck sets Licence and LicenceAVA and ends the
' program when the basic licence call returns a negative code.
Imports System.IO
Imports System.Data.SqlClient
Imports EvteRio.Windows.iGridLib
Imports System.Xml
Imports System.Text
Imports Microsoft.Win32
Imports System.Management
Imports System.Security.Cryptography


Partial Module Modul_Allgemein
    ''' <summary>
    ''' Working table that every step of DatenKorrigieren edits in place; column a1 holds a row's
    ''' identifier, a2 the a1 of its parent row and a3 a text value.
    ''' </summary>
    Public dt As DataTable

    Public Licence As LicType_Basic
    ''' <summary>
    ''' Compared in LicenseCheck: "SERVER" in any case gives the server AVA level, while blank or
    ''' "---" gives none.
    ''' </summary>
    Public licAT_CAL As String



    ''' <summary>
    ''' Holds the column names of dt in ordinal order, so an entry is read by a column's Ordinal and
    ''' removed by its ColumnName; it must change whenever dt's columns are renamed or removed.
    ''' </summary>
    Public SpaltenListe As ArrayList

        Public App_ErrInfo As String

    'Spalten
    Public ColLayerShort As String
    Public ColLayerName As String
    Public ColRef As String
    Public ColRau As String
    Public ColTyp As String
    Public ColWinkel As String
    Public ColBWS As String

    ''' <summary>
    ''' Names of columns that had a .map file, each followed by "|", for example "a7|a9|";
    ''' DatenKorrigieren only appends to it.
    ''' </summary>
    Public LockedCol As String

    ''Allplan Layer/ Layertexte
    Public Allpl_LayerAbbreviation() As String
    ''' <summary>
    ''' Parallel to Allpl_LayerAbbreviation and Allpl_LayerNumber: the same index describes the same
    ''' layer.
    ''' </summary>
    Public Allpl_LayerFullName() As String
    Public Allpl_LayerNumber() As Integer
    ''' <summary>
    ''' Indexed by the numeric value of the first four characters of a row's a1.
    ''' </summary>
    Public Allpl_BWS() As String

    'Sprachdaten


    Public LicenceAVA As LicType_AVA

    ''' <summary>
    ''' Korrigierung der Attribute
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DatenKorrigieren(nInfo As Label)


        Dim spGlasBereich As String = ""
        Dim spGlaAnteil As String = ""
        Dim spRaumBereich As String = ""
        Dim spBezeichnung As String = ""
        Dim spGruppe As String = ""
        Dim spCenterX As String = ""
        Dim spCenterY As String = ""
        Dim spCordX As String = ""
        Dim spCordY As String = ""

        Try
            ' Captions are compared in lower case, so the lookup ignores case; any key that
            ' matches no caption leaves its variable empty, and each later step then skips its
            ' work.
            For i As Integer = 0 To dt.Columns.Count - 1
                If dt.Columns(i).Caption.ToLower = AllplKey_GlassArea.ToLower Then
                    spGlasBereich = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_GlassPart.ToLower Then
                    spGlaAnteil = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = Attr_RoomAreaGlassPart.ToLower Then
                    spRaumBereich = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_Description.ToLower Then
                    spBezeichnung = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = Attr_RoomGroup.ToLower Then
                    spGruppe = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_CenterX.ToLower Then
                    spCenterX = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_CenterY.ToLower Then
                    spCenterY = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_CordX.ToLower Then
                    spCordX = dt.Columns(i).ColumnName
                ElseIf dt.Columns(i).Caption.ToLower = AllplKey_CordY.ToLower Then
                    spCordY = dt.Columns(i).ColumnName
                End If
            Next
        Catch ex As Exception

        End Try


        Try
            If ColLayerShort <> "" Then
                nInfo.Text = SprachInfo(63) & " ..."
                nInfo.Refresh()


                'Ref und/oder layershort in Räumen mit leeren layershort aktualisieren (aus Iteration entstanden)
                If ColRef <> "" Then
                    ' A room row with layer short '0' is taken as having none; its reference
                    ' points at another row whose a1 equals that reference.
                    Dim tmpR() As DataRow = dt.Select(ColLayerShort & " = '0' and " & ColRef & " like '*" & SprachInfo("Comp_ID_Room") & "*'")
                    If tmpR.Length > 0 Then
                        For Each rowRaum As DataRow In tmpR
                            Dim tmp() As DataRow = dt.Select("a1 = '" & rowRaum(ColRef).ToString & "'")
                            ' The layer short is copied only if exactly one row has that
                            ' identifier; no match or several matches leave the room unchanged.
                            If tmp.Length = 1 Then
                                rowRaum(ColLayerShort) = tmp(0)(ColLayerShort)
                            End If
                        Next
                    End If
                End If

                If ColLayerName <> "" Then
                    Dim rootNode As String = SprachInfo("LayerRootName") 'Rootnode in Info config.xml eintragen
                    Dim tmp() As DataRow = dt.Select(ColLayerShort & " <> '" & rootNode.ToLower & "'")
                    If tmp.Length > 0 Then
                        For Each zeile As DataRow In tmp
                            ' A short name found in Allpl_LayerAbbreviation only sets the full
                            ' name; the short value is kept.
                            Dim nr As Integer = Array.IndexOf(Allpl_LayerAbbreviation, zeile(ColLayerShort))
                            If nr > -1 Then 'kurzname gefunden z.B. Wände
                                zeile(ColLayerName) = Allpl_LayerFullName(nr)
                            ElseIf Not IsNothing(zeile(ColLayerShort)) AndAlso zeile(ColLayerShort).ToString.Trim = "0" Then 'wenn leerwert
                                zeile(ColLayerShort) = rootNode
                            ElseIf Not IsNothing(zeile(ColLayerShort)) AndAlso zeile(ColLayerShort).ToString.Trim <> "" AndAlso IsNumeric(zeile(ColLayerShort).ToString.Trim) Then 'Wenn Layer short als Zahl vorliegt
                                nr = Array.IndexOf(Allpl_LayerNumber, CInt(zeile(ColLayerShort).ToString.Trim))
                                If nr > -1 Then 'Kurz- und Vollname eintragen
                                    zeile(ColLayerName) = Allpl_LayerFullName(nr)
                                    zeile(ColLayerShort) = Allpl_LayerAbbreviation(nr)
                                End If


                            End If

                        Next
                    End If

                End If

            End If

        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try

        Try
            If ColRau <> "" Then
                nInfo.Text = SprachInfo(64) & " ..."
                nInfo.Refresh()
                ' On every room row that has a value in ColRau, that value is blanked.
                Dim tmpR() As DataRow = dt.Select(ColRau & " <> '' and a1 like '*" & SprachInfo("Comp_ID_Room") & "*'")
                If tmpR.Length > 0 Then
                    For Each rowRaum As DataRow In tmpR
                        rowRaum(ColRau) = ""
                    Next
                End If

            End If
        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try


        'Berechung der Scheibenflaeche von Achsen {e} abgezogen
        Try
            '1210 Scheiben Flaechen aktualisieren
            If spGlasBereich <> "" Then

                If spGlaAnteil <> "" Then

                    If spRaumBereich <> "" Then

                        nInfo.Text = SprachInfo(66) & " ..."
                        nInfo.Refresh()

                        Dim tmpR() As DataRow = dt.Select("a1 like '*" & SprachInfo("Comp_ID_Room") & "*'")
                        Dim tmpCount As Integer = 0
                        If tmpR.Length > 0 Then
                            For Each rowRaum As DataRow In tmpR
                                Dim tmpJoinFlaeche As Double = 0
                                ' Children of the room are rows whose a2 equals the room's a1 and
                                ' that have both a positive glass area and a positive share.
                                Dim tmpScheiben() As DataRow = dt.Select("a2 = '" & rowRaum.Item("a1") & "' and " & spGlasBereich & " >0 and " & spGlaAnteil & " >0")
                                For Each rowScheibe As DataRow In tmpScheiben
                                    ' Each child adds area times share percent, for example 4 * 50
                                    ' / 100 = 2.
                                    tmpJoinFlaeche = tmpJoinFlaeche + ((rowScheibe(spGlasBereich) * rowScheibe(spGlaAnteil)) / 100)
                                Next

                                ' The room's own area must be non-zero, because it is the divisor
                                ' of the share on the next line.
                                If tmpJoinFlaeche <> 0 AndAlso rowRaum(spRaumBereich) <> 0 Then
                                    rowRaum.Item(spGlasBereich) = Math.Round(tmpJoinFlaeche, DecimalRounding, MidpointRounding.AwayFromZero)
                                    ' The share is a whole percentage of the room area, for
                                    ' example 2 / 20 * 100 = 10.
                                    rowRaum.Item(spGlaAnteil) = CInt((tmpJoinFlaeche / rowRaum(spRaumBereich)) * 100)
                                Else
                                    ' A room with no qualifying children, or with zero area, has
                                    ' both values reset to 0.
                                    rowRaum.Item(spGlasBereich) = 0
                                    rowRaum.Item(spGlaAnteil) = 0
                                End If
                            Next
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try

        'Gruppenbezeichnungen einfügen
        Try
            '1250 Wenn Gruppen aufgeführt sind Gruppennamen aktualisieren
            Dim tmpGruppen() As DataRow = dt.Select("[a1] like '*" & SprachInfo("Comp_ID_RoomGroup") & "*'")
            If tmpGruppen.Length > 0 Then
                nInfo.Text = SprachInfo(65) & " ..."
                nInfo.Refresh()
                For Each rowGruppe As DataRow In tmpGruppen
                    Dim tmpGruppenWert As String = ""
                    ' Rooms of a group are room rows whose a2 equals the group's a1.
                    Dim tmpGruppen2() As DataRow = dt.Select("[a1] like '*" & SprachInfo("Comp_ID_Room") & "*' and [a2] = '" & rowGruppe.Item("a1") & "'")

                    If tmpGruppen2.Length > 0 Then
                        For Each rowRaum As DataRow In tmpGruppen2
                            Dim tmpEntry = rowRaum("a3").ToString
                            If tmpGruppenWert = "" Then
                                tmpGruppenWert = tmpEntry
                            Else
                                ' Room a3 texts are joined with a null character, for example
                                ' "R1", null, "R2".
                                tmpGruppenWert = tmpGruppenWert & vbNullChar & tmpEntry
                            End If

                            ' A room's empty group column is filled with the group row's
                            ' description; a non-empty value is kept.
                            If spBezeichnung <> "" AndAlso spGruppe <> "" AndAlso rowRaum(spGruppe).ToString.Trim = "" Then 'orginal aus allplan (Gruppenspalte) in bez. mit gleicher Gruppe kopieren
                                rowRaum(spGruppe) = rowGruppe(spBezeichnung)
                            End If

                        Next

                    End If
                    ' Set for every group, so a group without rooms gets an empty a3.
                    rowGruppe("a3") = tmpGruppenWert
                Next
            End If
        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try

        'Winkel anpassen
        Try
            If ColWinkel <> "" AndAlso spCenterX <> "" AndAlso spCenterY <> "" AndAlso spCordX <> "" AndAlso spCordY <> "" Then ' meist räume mit teilen 

                nInfo.Text = SprachInfo(67) & " ..."
                nInfo.Refresh()

                'wenn in raum klassifiziert spn
                Dim rowsParent() As DataRow = dt.Select("a1 like '*" & SprachInfo("Comp_ID_Room") & "*' and " & spCenterX & " <>0 and " & spCenterY & " <>0")
                If rowsParent.Length > 0 Then
                    For Each rowParent As DataRow In rowsParent
                        ' The inner Try makes one failing room skip only that room; the others are
                        ' still processed.
                        Try
                            'achse im raum grenzen
                            'wenn geloest aber nicht richtig winklelgleich. aenderung 1371
                            Dim rowsChild() As DataRow = dt.Select("a2 = '" & rowParent.Item("a1") & "' and " & spCordX & " <>0 and " & spCordY & " <>0")
                            For Each rowChild As DataRow In rowsChild
                                'Winkel der Achsen wird der Drehwinkel der Raum
                                rowChild.Item(ColWinkel) = GetAngleByCord(rowParent.Item(spCenterX), rowParent.Item(spCenterY), rowChild.Item(spCordX), rowChild.Item(spCordY))
                            Next
                            ''Raumwinkel anpassen
                            rowParent.Item(ColWinkel) = GetAngleByCord(0, 0, rowParent.Item(spCenterX), rowParent.Item(spCenterY))
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try

        ''BWS
        Try
            nInfo.Text = SprachInfo(68) & " ..."
            nInfo.Refresh()
            ' Only rows whose BWS value is an empty string are filled.
            Dim Zeilen() As DataRow = dt.Select("[" & ColBWS & "] = ''")
            For Each zeile As DataRow In Zeilen
                ' The first four characters of a1 select the entry, for example "0012..." gives
                ' index 12; a non-numeric prefix leaves the row unchanged.
                Dim Layer As String = Left(zeile("a1"), 4)
                If IsNumeric(Layer) Then
                    zeile.Item(ColBWS) = Allpl_BWS(Layer)
                End If
            Next
        Catch ex As Exception
            Debug.Print("DatenKorrigieren " & nInfo.Text)
        End Try


        Try

            ''doppelte spalten aufloesen.
            ''serie werte eintragen in pset  aber eliminieren in attr


            nInfo.Text = SprachInfo(69) & " ..."
            nInfo.Refresh()
            ''doppelte + key beheben
            Dim tmpspaltenliste As String = ""
            For i = 0 To dt.Columns.Count - 1
                ' A caption ending in "^" marks a duplicate of the column whose caption is the
                ' same text without the caret.
                If Right(dt.Columns(i).Caption, 1) = "^".ToLower Then
                    For j As Integer = 0 To dt.Columns.Count - 1
                        ' Both columns must be of type String, and the captions match without
                        ' regard to case.
                        If dt.Columns(j).Caption.ToLower = Left(dt.Columns(i).Caption, dt.Columns(i).Caption.Length - 1).ToLower AndAlso dt.Columns(j).DataType = Type.GetType("System.String") AndAlso dt.Columns(i).DataType = Type.GetType("System.String") Then
                            nInfo.Text = SprachInfo(70) & " ..."
                            nInfo.Refresh()
                            ' Values move only into rows where the base column is empty and the
                            ' caret column is not, so existing base values win.
                            Dim zeilen() As DataRow = dt.Select(dt.Columns(i).ColumnName & " <> ''   and   " & dt.Columns(j).ColumnName & " = ''")
                            If zeilen.Length > 0 Then
                                For Each zeile As DataRow In zeilen
                                    zeile(dt.Columns(j).ColumnName) = zeile(dt.Columns(i).ColumnName)
                                Next
                            End If
                            ''spalten merken cal.
                            tmpspaltenliste = tmpspaltenliste & "," & dt.Columns(i).Caption   'liste wird spaeter von pset spalten caption gesaeubert um richtige spalten ColumnName zu finden
                        End If
                    Next
                End If
            Next

            ''doppelte attr weghaun
            If tmpspaltenliste <> "" Then
                ' Columns are removed from the end backwards, so removing one does not shift the
                ' indexes still to be visited.
                For j As Integer = dt.Columns.Count - 1 To 0 Step -1
                    ' Padding with commas makes every collected caption sit between two commas, so
                    ' only whole captions match.
                    If InStr(",,," & tmpspaltenliste & ",,,", "," & dt.Columns(j).Caption & ",") > 0 Then
                        SpaltenListe.Remove(dt.Columns(j).ColumnName)
                        ' The column is removed from SpaltenListe first, then from dt, which keeps
                        ' both lists in step.
                        dt.Columns.Remove(dt.Columns(j).ColumnName)
                    End If
                Next
            End If

        Catch
        End Try

        'syroraspezifisch

        Try
            If ColTyp <> "" Then
                ''Wenn Typ keine Zahl ist, List aus BWS\std\objekt.000 versuchen zu entschluesseln
                nInfo.Text = SprachInfo(71) & " ..."
                nInfo.Refresh()

                'Wenn Netzpfad = C, wurde abgefragt
                If Not File.Exists(Allpl_PathNet & "\std\objekt.000") Then

                    ' The replacement is case-insensitive and covers every occurrence, so both "b"
                    ' and "B" become "c" in the list entry and in the column name.
                    SpaltenListe(dt.Columns(ColTyp).Ordinal) = Replace(SpaltenListe(dt.Columns(ColTyp).Ordinal), "b", "c", 1, -1, CompareMethod.Text)
                    'colTyp wird auch in AE_MDB als Quelle für Spaltennamen benötigt
                    dt.Columns(ColTyp).ColumnName = Replace(ColTyp, "b", "c", 1, -1, CompareMethod.Text)
                    ' Clearing ColTyp lets any code that checks ColTyp <> "" treat the type column
                    ' as absent.
                    ColTyp = ""

                Else
                    ' Read with the system's default ANSI encoding.
                    Dim tmpTyp() As String = File.ReadAllLines(Allpl_PathNet & "\std\objekt.000", System.Text.Encoding.Default)
                    ' Entries start on the third line. Characters 13 to 17 hold the numeric type
                    ' code and the text follows from character 19. A line shorter than 19
                    ' characters has no text and is skipped.
                    For h As Integer = 2 To UBound(tmpTyp)
                        Dim tmpType As String = Mid(tmpTyp(h), 13, 5).Trim
                        Dim tmpWert As String = Mid(tmpTyp(h), 19).Trim
                        If tmpType <> "" AndAlso tmpWert <> "" Then
                            If IsNumeric(tmpType) Then
                                ' Cells are matched as text after trimming, so "12" matches a cell
                                ' holding "12" but not one holding "012".
                                Dim rows() As DataRow = dt.Select(ColTyp & "='" & tmpType & "'")
                                If rows.Length > 0 Then
                                    For Each row As DataRow In rows
                                        row(ColTyp) = tmpWert
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If

            End If

        Catch
        End Try

        ''load map values
        Try
            For i = 0 To dt.Columns.Count - 1
                ' Only String columns are checked; the map file is named after the column caption
                ' in Folder_Setting.
                If dt.Columns(i).DataType = Type.GetType("System.String") Then
                    If File.Exists(Folder_Setting & "\" & dt.Columns(i).Caption & ".map") Then
                        ' ReadLines streams the file as UTF-8 rather than loading it whole.
                        For Each line As String In File.ReadLines(Folder_Setting & "\" & dt.Columns(i).Caption & ".map", System.Text.Encoding.UTF8)
                            If Trim(line) <> "" Then
                                Dim lineSplited() As String = Split(line, vbTab, -1, CompareMethod.Text)
                                ' A line must have exactly one tab, with the old value left and
                                ' the new value right; other lines are skipped.
                                If lineSplited.Length = 2 Then
                                    ' Single quotes are doubled so that the value can sit inside
                                    ' the quoted filter expression.
                                    Dim rows() As DataRow = dt.Select(dt.Columns(i).ColumnName & " = '" & lineSplited(0).Replace("'", "''") & "'")
                                    If rows.Length > 0 Then
                                        For Each row As DataRow In rows
                                            row(dt.Columns(i).ColumnName) = lineSplited(1)
                                        Next
                                    End If
                                End If
                            End If
                        Next
                        'fill locked col
                        LockedCol = LockedCol & dt.Columns(i).ColumnName & "|"
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills Licence and LicenceAVA; an exception anywhere leaves them as they were at that point.
    ''' </summary>
    Public Sub LicenseCheck()
        Try
            'ProMan Lizenz
            Dim licString As String = ""
            Dim licInfo As String = ""
            Dim licErrInfo As String = ""

            ' A positive code is taken directly as the LicType_Basic value, zero means no licence,
            ' and a negative code shows App_ErrInfo and stops the application through End.
            Dim licCode As Integer = LicenseBasic(App_ErrInfo, licString, licInfo, licErrInfo)
            If licCode > 0 Then
                Licence = licCode
            ElseIf licCode = 0 Then
                Licence = Modul_Allgemein.LicType_Basic.NOlic
            Else
                MsgBox(SprachInfo(12) & App_ErrInfo, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, App_Title)
                End
            End If

            'lic syroraAva GAEB
            LicenceAVA = LicType_AVA.NOlic
            If App_Type = App_TypeName.syrora Then
                ' The server check runs first, so a server licence takes precedence over a local
                ' one.
                If LicenseInterface(True) Then
                    LicenceAVA = LicType_AVA.GAEBserver
                ElseIf LicenseInterface(False) Then
                    LicenceAVA = LicType_AVA.GAEBlocal
                End If
            ElseIf App_Type = App_TypeName.AllplanAT Then
                ' For this application type the AVA level comes only from the licAT_CAL text, not
                ' from LicenseInterface.
                If licAT_CAL.ToLower = "SERVER".ToLower Then
                    LicenceAVA = LicType_AVA.GAEBserver
                ElseIf licAT_CAL.Trim <> "" AndAlso licAT_CAL.Trim <> "---" Then
                    LicenceAVA = LicType_AVA.GAEBlocal
                End If

            End If

            ' Writes the names of both chosen licence levels to the debug output.
            Debug.Print("Licence AE: " & [Enum].GetName(GetType(LicType_Basic), Licence) & vbNewLine & "Licence AVA: " & [Enum].GetName(GetType(LicType_AVA), LicenceAVA))

        Catch ex As Exception

        End Try

    End Sub

End Module
