' Writes the visible item rows of AVAgrid whose structure code starts with a chosen prefix into a
' fixed-width text file, in a "d11" layout or in a "d11s" layout framed by an "S0" header line and
' an "S9" trailer line. Each row gives one quantity line taken from the grid, or, when flag 2 is
' off, one quantity line per matching record of dm, each of which can be preceded by info lines
' split by GAEB_InfoZeile. Every line ends with the result of GAEB_BlattNr, called with 0 for the
' first line and while the item number repeats, and with expSprung when it changes. Option Compare
' Text makes the = and <> tests on strings ignore case, so "D11S" takes the same branches as
' "d11s".
Option Compare Text

Imports syroraXLSX.syroraCOM
Imports syroraXLSX.syroraDAT
Imports syroraXLSX.syroraWRK
Imports syroraXLSX.syroraMATH
Imports syroraXLSX.syroraALL
Imports System.Runtime.InteropServices

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "----------------------------------------------------------------------AVA"


#Region "----------------------------------------------------------------------EXPO"

#End Region


    ''' <summary>
    ''' Text inside an item number that is replaced by the fill character FuellZeichen before the
    ''' number is padded; it is only read in this method.
    ''' </summary>
    Private AVAfillLeer As String

    ''' <summary>
    ''' Writes the qualifying grid rows to nFileName as "d11" or "d11s" lines, replacing any
    ''' existing file. nGaebCheck flags read here are 2, 3 to 9, 10, 11 and 16; nGaebInfos entries
    ''' read are 1 to 9. The file is appended line by line; a failed write or conversion ends the
    ''' export with message 310, and the partial file is deleted.
    ''' </summary>
    Private Sub GAEB_EXPda11(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String,
                             ByVal nGaebCheck() As Boolean, ByVal nGaebInfos() As String, ByVal nToExport As String,
                             ByVal nSaveType As Integer)
        ' Until the lines are written, a runtime error is skipped and the next statement runs.
        On Error Resume Next

        'nSaveType: 0-Nothing, 1-Start, 2-Folder, 3-Editor

        nFileTyp = nFileTyp.ToLower
        ' Leistung is the padded item number of the current row, and LeistungBefore is the trimmed
        ' number of the last line written, which decides the argument passed to GAEB_BlattNr.
        Dim Leistung As String = ""
        Dim LeistungBefore As String = ""
        Dim LeistungCount As Integer = 0

        Dim artNr As String = ""
        Dim Bezeichnung As String = ""
        Dim Zeile As String = ""
        Dim menge As String = ""

        ' The extension is added only when the name does not already end with the type, so "plan"
        ' becomes "plan.d11" but "plan.d11" is kept as it is.
        If Microsoft.VisualBasic.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then
            nFileName = nFileName & "." & nFileTyp
        End If

        ' This runs after the extension was added, so a "d11e" export keeps its ".d11e" file name
        ' but is written in the "d11s" layout.
        If nFileTyp = "d11e" Then nFileTyp = "d11s"
        ' The chosen folder is stored under the export type's section, key "Path", before the file
        ' is touched.
        EXPOini.WertSchreiben(nExportTyp, "Path", IO.Path.GetDirectoryName(nFileName))

        If IO.File.Exists(nFileName) Then
            IO.File.Delete(nFileName)
        End If
        ' Under Resume Next a failed delete raises nothing, so the file is checked again; if it is
        ' still there the export stops before the form is locked, which is why no FormFrei is
        ' needed on this path.
        If IO.File.Exists(nFileName) Then
            MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & vbNewLine & nFileName,
                   MsgBoxStyle.Information, App_Title)
            Exit Sub
        End If

        ' A failed write or conversion while the lines are written ends the export at ExportFehler.
        On Error GoTo ExportFehler
        ' Info.Tag keeps the base progress text, and the loop appends the percentage to it.
        Info.Tag = SprachInfo(364, "", AVAbereich, "", "", "", "", "")
        FormSperren(Info.Tag.ToString, Nothing, False, False)

        ' These fields are reset on every export: expZeile takes nGaebInfos(1) when it is numeric,
        ' for example "12" gives 12, and otherwise stays 1.
        expIndex = -1
        expZeile = 1
        If IsNumeric(nGaebInfos(1)) = True Then
            expZeile = CInt(nGaebInfos(1))
        End If
        expSprung = 10
        ' The sheet step comes from the export type's "SheetStep" key; a missing or non-numeric
        ' value keeps the default of 10.
        If IsNumeric(EXPOini.WertLesen(nExportTyp, "SheetStep", "", 1024)) Then
            expSprung = CInt(EXPOini.WertLesen(nExportTyp, "SheetStep", "", 1024))
        End If
        expBuchstabe = 65

        ' The header is 2 + 8 + 30 + 14 + 60 = 114 characters wide. The project attribute loses
        ' separators and spaces and is cut to 14 characters, and the project name is cut to 60, so
        ' both paddings stay non-negative.
        If nFileTyp = "d11s" Then
            artNr = AVAattribute(29)
            artNr = Replace(artNr, AVAtrennerNormal, "")
            artNr = Replace(artNr, AVAtrennerIndex, "")
            artNr = Replace(artNr, " ", "")
            artNr = Microsoft.VisualBasic.Left(artNr, 14)

            Bezeichnung = Microsoft.VisualBasic.Left(AVAprj, 60)
            ' Title and version together must fit in 30 characters; a longer text gives New String
            ' a negative count, which raises and ends the export at ExportFehler.
            txt_WriteAll(nFileName, "S0" & "DA11S" & New String(" "c, 8 - "DA11S".Length) &
                         App_Title & " " & App_Version & New String(" "c, 30 - (App_Title & " " & App_Version).Length) &
                         artNr & New String(" "c, 14 - artNr.Length) &
                         Bezeichnung & New String(" "c, 60 - Bezeichnung.Length) & vbNewLine, True, False)
        End If

        ' ExportMengenRows counts only quantity lines, and it decides at the end whether the file
        ' is kept.
        LeistungCount = 0
        ExportMengenRows = 0


        ' The value is trimmed on reading, so a setting of a single space ends up empty; only the
        ' word "#empty#" yields a space as fill character.
        Dim FuellZeichen As String = Ini_DEFINITION.WertLesen("Settings", "GAEBFillEmptyTitle", "", 1024).Trim
        If FuellZeichen.ToLower = "#empty#".ToLower Then
            FuellZeichen = " "
        Else
            FuellZeichen = Microsoft.VisualBasic.Left(FuellZeichen, 1).Trim
        End If
        ' Unless the export type enables "FillEmptyTitle", the fill character is empty, so
        ' AVAfillLeer is simply removed from the item number.
        If EXPOini.WertLesen(nExportTyp, "FillEmptyTitle", "", 1024) <> "1" Then
            FuellZeichen = ""
        End If
        With AVAgrid
            For row As Integer = 0 To .Rows.Count - 1
                ' CInt rounds half to even, so row index 49 of 200 rows gives 50 / 200 * 100 = 25
                ' and shows "(25%)".
                Info.Text = Info.Tag.ToString & " (" & CInt((row + 1) / .Rows.Count * 100) & "%)"

                ' Lets the label repaint and lets the form handle input while the export runs.
                Application.DoEvents()

                ' Only visible rows of type "Item" whose structure code begins with nToExport are
                ' written; the comparison ignores case.
                If .Rows(row).Visible = True _
                       AndAlso .Cells(row, "Type").Text.ToLower = "Item".ToLower _
                        AndAlso Microsoft.VisualBasic.Left(.Cells(row, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower Then

                    'Menge=0
                    If .Cells(row, "UnitQuantityRevit").Value = 0 AndAlso nGaebCheck(16) = True Then

                        ' A zero quantity is written only when flag 16 is set; it gives one line
                        ' with quantity "0" and never consults dm, and the article number stays
                        ' blank when flag 2 is off.
                        Leistung = .Cells(row, "WBSzeroTrue").Text

                        ' Dots and both separators are removed, for example "01.02.0030" becomes
                        ' "01020030", which is then padded to 9 characters for "d11" or 14 for
                        ' "d11s", and a longer number is cut.
                        Leistung = Replace(Leistung, ".", "")
                        Leistung = Replace(Leistung, AVAtrennerNormal, "")
                        Leistung = Replace(Leistung, AVAtrennerIndex, "")
                        Leistung = Replace(Leistung, AVAfillLeer, FuellZeichen)

                        If nFileTyp = "d11" Then
                            Leistung = Microsoft.VisualBasic.Left(Leistung, 9)
                            Do Until Leistung.Length >= 9
                                Leistung = Leistung & " "
                            Loop

                        ElseIf nFileTyp = "d11s" Then
                            Leistung = Microsoft.VisualBasic.Left(Leistung, 14)
                            Do Until Leistung.Length >= 14
                                Leistung = Leistung & " "
                            Loop

                        End If

                        ' A number that is blank after trimming skips the row without a line or
                        ' count.
                        If Leistung.Trim <> "" Then

                            LeistungCount = LeistungCount + 1

                            ' "d11" puts the number after "11", while "d11s" puts 9 spaces after
                            ' "S4" and appends the number at the end; both prefixes are 11
                            ' characters wide.
                            If nFileTyp = "d11" Then
                                Zeile = "11"
                                Zeile = Zeile & Leistung
                            ElseIf nFileTyp = "d11s" Then
                                Zeile = "S4"
                                Zeile = Zeile & New String(" "c, 9)
                            End If

                            Zeile = Zeile & " "
                            Zeile = Zeile & " "

                            If nGaebCheck(2) = True Then
                                artNr = Microsoft.VisualBasic.Left(nGaebInfos(2), 9)
                            Else
                                artNr = ""
                            End If

                            ' Left has already limited the article number to 9 characters, so the
                            ' padding count is never negative.
                            artNr = artNr & New String(" "c, 9 - artNr.Length)
                            Zeile = Zeile & artNr
                            Zeile = Zeile & " "
                            Zeile = Zeile & New String(" "c, 6)
                            Zeile = Zeile & "91"
                            menge = "0"
                            ' Quantity, "=" and padding always take 38 characters, so the line
                            ' reaches column 69 before the sheet value: 11 + 2 + 9 + 1 + 6 + 2 +
                            ' 38.
                            Zeile = Zeile & menge & "=" & New String(" "c, 37 - menge.Length)
                            ' The first line written and any line with the same number as the one
                            ' before it pass 0; a new item number passes expSprung.
                            If LeistungBefore = "" Or LeistungBefore.Trim = Leistung.Trim Then
                                Zeile = Zeile & GAEB_BlattNr(0)
                            Else
                                Zeile = Zeile & GAEB_BlattNr(expSprung)
                            End If
                            LeistungBefore = Leistung.Trim

                            Zeile = Zeile & New String(" "c, 5)

                            ' In "d11s" the line ends with the 14-character number and 40 spaces.
                            If nFileTyp = "d11s" Then
                                Zeile = Zeile & Leistung
                                Zeile = Zeile & New String(" "c, 40)
                            End If

                            txt_WriteAll(nFileName, Zeile & vbNewLine, True, False)
                            ExportMengenRows = ExportMengenRows + 1

                        End If

                    ' A zero quantity with flag 16 off fails both conditions, so such a row writes
                    ' nothing.
                    ElseIf .Cells(row, "UnitQuantityRevit").Value <> 0 Then

                        Leistung = .Cells(row, "WBSzeroTrue").Text

                        Leistung = Replace(Leistung, ".", "")
                        Leistung = Replace(Leistung, AVAtrennerNormal, "")
                        Leistung = Replace(Leistung, AVAtrennerIndex, "")
                        Leistung = Replace(Leistung, AVAfillLeer, FuellZeichen)

                        If nFileTyp = "d11" Then
                            Leistung = Microsoft.VisualBasic.Left(Leistung, 9)
                            Do Until Leistung.Length >= 9
                                Leistung = Leistung & " "
                            Loop

                        ElseIf nFileTyp = "d11s" Then
                            Leistung = Microsoft.VisualBasic.Left(Leistung, 14)
                            Do Until Leistung.Length >= 14
                                Leistung = Leistung & " "
                            Loop

                        End If

                        If Leistung.Trim <> "" Then

                            ' With flag 2 set, the row gives one line with the grid quantity and
                            ' the article number from nGaebInfos(2); otherwise the lines come from
                            ' the dm records of this row.
                            If nGaebCheck(2) = True Then
                                LeistungCount = LeistungCount + 1

                                If nFileTyp = "d11" Then
                                    Zeile = "11"
                                    Zeile = Zeile & Leistung
                                ElseIf nFileTyp = "d11s" Then
                                    Zeile = "S4"
                                    Zeile = Zeile & New String(" "c, 9)
                                End If

                                Zeile = Zeile & " "
                                Zeile = Zeile & " "

                                artNr = Microsoft.VisualBasic.Left(nGaebInfos(2), 9)
                                artNr = artNr & New String(" "c, 9 - artNr.Length)
                                Zeile = Zeile & artNr
                                Zeile = Zeile & " "
                                Zeile = Zeile & New String(" "c, 6)
                                Zeile = Zeile & "91"

                                If .Cells(row, "UnitQuantityRevit").Value = 0 Then
                                    menge = "0"
                                Else
                                    ' "###0.000" always gives at least one integer digit and three
                                    ' decimals without thousands grouping, so only the decimal
                                    ' separator is swapped: 1234.5 becomes "1234.500" with flag 11
                                    ' and "1234,500" without it.
                                    If nGaebCheck(11) = True Then
                                        menge = Replace(Format(.Cells(row, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, ".")
                                    Else
                                        menge = Replace(Format(.Cells(row, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, ",")
                                    End If
                                End If

                                Zeile = Zeile & menge & "=" & New String(" "c, 37 - menge.Length)
                                If LeistungBefore = "" Or LeistungBefore.Trim = Leistung.Trim Then
                                    Zeile = Zeile & GAEB_BlattNr(0)
                                Else
                                    Zeile = Zeile & GAEB_BlattNr(expSprung)
                                End If
                                LeistungBefore = Leistung.Trim

                                Zeile = Zeile & New String(" "c, 5)

                                If nFileTyp = "d11s" Then
                                    Zeile = Zeile & Leistung
                                    Zeile = Zeile & New String(" "c, 40)
                                End If

                                txt_WriteAll(nFileName, Zeile & vbNewLine, True, False)
                                ExportMengenRows = ExportMengenRows + 1

                            Else
                                ' Selects dm records whose column b6 equals the row's WBSzeroFalse
                                ' text; single quotes are doubled so that a value like O'Neil
                                ' stays inside the quoted filter literal.
                                Dim dr() As DataRow = dm.Select("([b6] = '" & Replace(.Cells(row, "WBSzeroFalse").Text, "'", "''") & "')")
                                If dr.Length > 0 Then
                                    For Each xDR As DataRow In dr
                                        ' expFields(0) names the quantity column of dm; a record
                                        ' with quantity 0 is written only when flag 16 is set.
                                        If xDR.Item(expFields(0)) <> 0 _
                                        OrElse (xDR.Item(expFields(0)) = 0 AndAlso nGaebCheck(16) = True) Then

                                            LeistungCount = LeistungCount + 1

                                            ' Flags 3 to 9 each add info lines. For 3 and 4 the
                                            ' text is the expFields entry itself, for 5 to 9 it is
                                            ' the record's value in the column that entry names,
                                            ' and a non-blank nGaebInfos entry is put in front
                                            ' with a space.
                                            For i As Integer = 3 To 9
                                                If nGaebCheck(i) = True Then

                                                    Dim ZEILEN As Array
                                                    If nGaebInfos(i).Trim = "" Then
                                                        If i <= 4 Then
                                                            ZEILEN = GAEB_InfoZeile(expFields(i).ToString, 56)
                                                        Else
                                                            ZEILEN = GAEB_InfoZeile(xDR.Item(expFields(i)).ToString, 56)
                                                        End If
                                                    Else
                                                        If i <= 4 Then
                                                            ZEILEN = GAEB_InfoZeile(nGaebInfos(i).Trim & " " & expFields(i), 56)
                                                        Else
                                                            ZEILEN = GAEB_InfoZeile(nGaebInfos(i).Trim & " " & xDR.Item(expFields(i)).ToString, 56)
                                                        End If
                                                    End If

                                                    ' Entries are written from index 1 up and index 0 is
                                                    ' skipped, so a result with only index 0 adds no
                                                    ' line; each entry must fit in 56 characters for its
                                                    ' padding.
                                                    If UBound(ZEILEN) > 0 Then
                                                        For k As Integer = 1 To UBound(ZEILEN)

                                                            If nFileTyp = "d11" Then
                                                                Zeile = "11"
                                                                Zeile = Zeile & Leistung
                                                            ElseIf nFileTyp = "d11s" Then
                                                                Zeile = "S4"
                                                                Zeile = Zeile & New String(" "c, 9)
                                                            End If

                                                            Zeile = Zeile & " "
                                                            ' An info line is "*" plus its 56-character text
                                                            ' after 12 characters of prefix, so it also reaches
                                                            ' column 69 before the sheet value, like a quantity
                                                            ' line.
                                                            Zeile = Zeile & "*"

                                                            Zeile = Zeile & ZEILEN(k).ToString & New String(" "c, 56 - ZEILEN(k).ToString.Length)

                                                            If LeistungBefore = "" Or LeistungBefore.Trim = Leistung.Trim Then
                                                                Zeile = Zeile & GAEB_BlattNr(0)
                                                            Else
                                                                Zeile = Zeile & GAEB_BlattNr(expSprung)
                                                            End If
                                                            LeistungBefore = Trim(Leistung)

                                                            Zeile = Zeile & New String(" "c, 5)

                                                            If nFileTyp = "d11s" Then
                                                                Zeile = Zeile & Leistung
                                                                Zeile = Zeile & New String(" "c, 40)
                                                            End If

                                                            ' Info lines are not counted in ExportMengenRows;
                                                            ' each record's info lines are followed by its
                                                            ' quantity line.
                                                            txt_WriteAll(nFileName, Zeile & vbNewLine, True, False)

                                                        Next
                                                    End If
                                                End If
                                            Next

                                            'Menge eintragen

                                            If nFileTyp = "d11" Then
                                                Zeile = "11"
                                                Zeile = Zeile & Leistung
                                            ElseIf nFileTyp = "d11s" Then
                                                Zeile = "S4"
                                                Zeile = Zeile & New String(" "c, 9)
                                            End If

                                            Zeile = Zeile & " "
                                            Zeile = Zeile & " "

                                            ' Flag 10 takes the article number from the record's
                                            ' column named by expFields(9), cut and padded to 9
                                            ' characters; otherwise the field is left blank.
                                            If nGaebCheck(10) = True Then
                                                artNr = Microsoft.VisualBasic.Left(xDR.Item(expFields(9)).ToString, 9)
                                                artNr = artNr & New String(" "c, 9 - artNr.Length)
                                                Zeile = Zeile & artNr
                                            Else
                                                Zeile = Zeile & New String(" "c, 9)
                                            End If

                                            Zeile = Zeile & " "
                                            Zeile = Zeile & New String(" "c, 6)
                                            Zeile = Zeile & "91"

                                            ' A zero quantity reaches this point only when flag 16
                                            ' is set, and it is written as "0" without decimals.
                                            If xDR.Item(expFields(0)) = 0 _
                                            Then
                                                menge = "0"
                                            Else
                                                If nGaebCheck(11) = True Then
                                                    menge = Replace(Format(xDR.Item(expFields(0)), "###0.000").ToString, DecimalSeparator, ".")
                                                Else
                                                    menge = Replace(Format(xDR.Item(expFields(0)), "###0.000").ToString, DecimalSeparator, ",")
                                                End If
                                            End If

                                            Zeile = Zeile & menge & "=" & New String(" "c, 37 - menge.Length)
                                            If LeistungBefore = "" Or LeistungBefore.Trim = Leistung.Trim Then
                                                Zeile = Zeile & GAEB_BlattNr(0)
                                            Else
                                                Zeile = Zeile & GAEB_BlattNr(expSprung)
                                            End If
                                            LeistungBefore = Leistung.Trim

                                            Zeile = Zeile & New String(" "c, 5)

                                            If nFileTyp = "d11s" Then
                                                Zeile = Zeile & Leistung
                                                Zeile = Zeile & New String(" "c, 40)
                                            End If

                                            ' Every record that passes the quantity test adds one
                                            ' counted line, so a row can yield several quantity
                                            ' lines in dm order.
                                            txt_WriteAll(nFileName, Zeile & vbNewLine, True, False)
                                            ExportMengenRows = ExportMengenRows + 1
                                        End If
                                    Next xDR
                                End If
                            End If
                        End If

                    End If

                End If
            Next
        End With

        ' The "d11s" trailer is written after all rows, still under the error handler.
        If nFileTyp = "d11s" Then
            txt_WriteAll(nFileName, "S9" & New String(" "c, 30) & vbNewLine, True, False)
        End If
        ' From here on a failing call is skipped, so a failed open or delete cannot reach
        ' ExportFehler.
        On Error Resume Next

        ' With no quantity line counted, the file (for "d11s" only header and trailer) is deleted
        ' and message 365 is shown.
        If ExportMengenRows = 0 Then
            FormFrei()
            MsgBox(SprachInfo(365, "", "", "", "", "", "", ""), MsgBoxStyle.Information, App_Title)
            If IO.File.Exists(nFileName) Then IO.File.Delete(nFileName)

            Exit Sub
        End If

        'nSaveType: 0-Nothing, 1-Start, 2-Folder, 3-Editor

        FormFrei()

        ' nSaveType picks the follow-up once the file is written: 0 nothing, 1 open the file, 2
        ' open its folder, 3 open it in Notepad.
        If nSaveType = 0 Then
            'Nichts

        ElseIf nSaveType = 1 Then
            ' Opens the file through its associated program; under Resume Next a failure to start
            ' it is ignored.
            Process.Start(nFileName)

        ElseIf nSaveType = 2 Then
            Process.Start(IO.Path.GetDirectoryName(nFileName))


        ElseIf nSaveType = 3 Then

            Dim si As New ProcessStartInfo()
            si.FileName = "notepad.exe"
            ' The path is quoted so that a name with spaces reaches Notepad as one argument.
            si.Arguments = Chr(34) & nFileName & Chr(34)
            si.UseShellExecute = True
            si.WindowStyle = ProcessWindowStyle.Normal
            Dim notepadProcess As Process = Process.Start(si)

        End If
        ' Leaves before the label, so a successful export never runs the clean-up below.
        Exit Sub

ExportFehler:
        ' The error is cleared, so that the clean-up runs under Resume Next.
        On Error GoTo -1
        On Error Resume Next
        ' Unlocks the form as on the other exit paths, shows message 310 and removes the partially
        ' written file.
        FormFrei()
        MsgBox(SprachInfo(310, "", "", "", "", "", "", "") & vbNewLine & nFileName, MsgBoxStyle.Information, App_Title)
        If IO.File.Exists(nFileName) Then IO.File.Delete(nFileName)


    End Sub

#Region "----------------------------------------------------------------------EXPO"
    ''' <summary>
    ''' expIndex starts each export at -1.
    ''' </summary>
    Private expIndex As Integer
    ''' <summary>
    ''' expZeile is the start value taken from nGaebInfos(1), 1 by default.
    ''' </summary>
    Private expZeile As Integer
    ''' <summary>
    ''' expBuchstabe starts each export at 65.
    ''' </summary>
    Private expBuchstabe As Integer
    ''' <summary>
    ''' expSprung is the step passed to GAEB_BlattNr when the item number changes.
    ''' </summary>
    Private expSprung As Integer
    ''' <summary>
    ''' Ten entries, 0 to 9: entry 0 names the quantity column of dm, entries 3 to 9 give info texts
    ''' or column names, and entry 9 also names the article number column used with flag 10.
    ''' </summary>
    Private expFields(9) As String

#End Region

#End Region

End Class
