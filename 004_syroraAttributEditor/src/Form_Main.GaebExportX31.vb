' Exports the main grid's bill of quantities as a GAEB DA XML quantity-determination file. The
' routine copies the rows that qualify from AVAgrid into the scratch grid AVAexport and normalises
' their KEY values. It drops or uppercases keys containing MUM, then inserts a hidden END row
' after the last descendant of each title. A final pass over AVAexport writes the XML to
' Folder_Temp\tmp.xml and turns each END row into the closing tags of its title. The temp file is
' then copied to the target, and the result is opened according to nSaveType. ExportMengenRows is
' reset before writing, and a zero value afterwards means nothing was exported; the exp* fields
' are set before the row pass that calls the GAEB_getItemList and GAEB_EXPx31ItemInfo helpers.
Imports System.IO

Partial Public Class Form_Main
    Inherits Form

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' erstellt die GAEB-Datei über XML
    ''' </summary>
    ''' <param name="nFileName">Dateiname</param>
    Private Sub GAEB_EXPx31(ByVal nFileName As String, ByVal nFileTyp As String, ByVal nExportTyp As String, ByVal nGaebCheck() As Boolean, ByVal nGaebInfos() As String, ByVal nToExport As String, ByVal nSaveType As Integer)
        ' Any runtime error skips to the next statement, so failed deletes or grid calls don't
        ' abort the export; later checks such as File.Exists after Delete catch the failures that
        ' matter.
        On Error Resume Next

        Dim vCol1 As String
        Dim vCol2 As String
        Dim tmp As String
        Dim write1 As StreamWriter
        Dim vCount As Integer
        Dim vStartItems As Boolean
        Dim vGWerteck As String

        nFileTyp = nFileTyp.ToLower
        vCol1 = ""
        vCol2 = ""
        tmp = ""

        ' The extension is compared without its dot. For example, "Bau" with nFileTyp "X31"
        ' becomes "Bau.x31", while "Bau.x31" is left unchanged.
        If Microsoft.VisualBasic.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then
            nFileName = nFileName & "." & nFileTyp
        End If

        ' The target directory is saved under the export type's "Path" key before anything is
        ' written, so it is stored even if the export later stops.
        EXPOini.WertSchreiben(nExportTyp, "Path", System.IO.Path.GetDirectoryName(nFileName))
        If System.IO.File.Exists(nFileName) Then
            System.IO.File.Delete(nFileName)
        End If
        ' Under Resume Next a failed Delete raises nothing, so the file still existing here is how
        ' a locked target is detected before any work is done.
        If System.IO.File.Exists(nFileName) Then
            MsgBox(SprachInfo(310) & vbNewLine & nFileName, MsgBoxStyle.Information, App_Title)
            Return
        End If
        If System.IO.File.Exists(Folder_Temp & "\tmp.xml") Then System.IO.File.Delete(Folder_Temp & "\tmp.xml")
        If System.IO.File.Exists(Folder_Temp & "\tmp.xml") Then
            MsgBox(SprachInfo(310) & vbNewLine & Folder_Temp & "\tmp.xml", MsgBoxStyle.Information, App_Title)
            Return
        End If

        ' Info.Tag keeps the base status text; the writing loop appends a percentage to it for
        ' each row.
        Info.Tag = SprachInfo(364)
        If App_Debug = False Then
            FormSperren(Info.Tag.ToString)
        End If

        vCount = 0   'zählt die Items ab


        '########################################################################################################################### A ###
        Call Layout_Tabelle(False, AVAexport)

        ' The rows are copied into AVAexport so that the END rows, key changes and removals below
        ' never touch AVAgrid. In debug mode the copy is shown over the source grid.
        With AVAexport
            .SuspendLayout()

            .BeginUpdate()
            .Cols.Clear()
            .Rows.Clear()

            If App_Debug Then
                .Left = AVAgrid.Left
                .Top = AVAgrid.Top
                .Height = AVAgrid.Height
                .Width = AVAgrid.Width
                .Visible = True
            Else
                .Visible = False
            End If

            .Refresh()
            .TreeLines.Visible = True
            .ReadOnly = True
            .BackColor = Color.LemonChiffon

            ' Columns are added in the same order as AVAgrid's, so the index-based cell copy below
            ' lines up column for column.
            For i = 0 To AVAgrid.Cols.Count - 1
                .Cols.Add(AVAgrid.Cols(i).Pattern)
            Next

            '---- Start Zeilen in iGrid eintragen
            For i = 0 To AVAgrid.Rows.Count - 1
                Dim vRowExp As EvteRio.Windows.iGridLib.iGRow
                Dim vExport As Boolean = True
                ' Keeps a row when its Structure equals nToExport, starts with it (a descendant)
                ' or is a prefix of it (an ancestor), all case-insensitive. With "01.02", the rows
                ' "01.02", "01.02.0010" and "01" are kept and "01.03" is dropped. An empty
                ' nToExport keeps every row.
                If nToExport.Length <> AVAgrid.Cells(i, "Structure").Text.Length OrElse AVAgrid.Cells(i, "Structure").Text.ToLower <> nToExport.ToLower Then
                    If nToExport.Length >= AVAgrid.Cells(i, "Structure").Text.Length OrElse Microsoft.VisualBasic.Left(AVAgrid.Cells(i, "Structure").Text, nToExport.Length).ToLower <> nToExport.ToLower Then
                        If nToExport.Length <= AVAgrid.Cells(i, "Structure").Text.Length OrElse Microsoft.VisualBasic.Left(nToExport, AVAgrid.Cells(i, "Structure").Text.Length).ToLower <> AVAgrid.Cells(i, "Structure").Text.ToLower Then vExport = False
                    End If
                End If

                ' Rows whose Type contains "Text" anywhere, in any case, are never exported.
                If vExport AndAlso InStr(AVAgrid.Cells(i, "Type").Text, "Text", CompareMethod.Text) = 0 Then

                    Dim vFoundrow As Boolean = True
                    ' Only visible Item rows with a zero UnitQuantityRevit are dropped, and only
                    ' when nGaebCheck(16) is False; hidden items are copied whatever their
                    ' quantity.
                    If AVAgrid.Rows(i).Visible AndAlso AVAgrid.Cells(i, "Type").Text.ToLower = "Item".ToLower Then
                        If nGaebCheck(16) = False Then
                            If AVAgrid.Cells(i, "UnitQuantityRevit").Value = 0 Then
                                vFoundrow = False
                            End If
                        End If
                    End If

                    If vFoundrow Then
                        vCount += 1

                        vRowExp = .Rows.Add()
                        For c As Integer = 0 To AVAgrid.Cols.Count - 1
                            vRowExp.Cells(c).Value = AVAgrid.Cells(i, c).Value
                            vRowExp.Cells(c).ForeColor = AVAgrid.Cells(i, c).ForeColor
                        Next
                        vRowExp.Level = AVAgrid.Rows(i).Level
                        vRowExp.TreeButton = AVAgrid.Rows(i).TreeButton
                        vRowExp.Cells("ItemInfo").ImageIndex = AVAgrid.Cells(i, "ItemInfo").ImageIndex

                        vRowExp.Visible = AVAgrid.Rows(i).Visible
                        ' Rows are expanded so that no copied child stays collapsed under its
                        ' parent in the scratch grid.
                        vRowExp.Expanded = True
                    End If
                End If

                .Refresh()
            Next

            ' Column visibility is copied only after the rows exist. The writing pass later reads
            ' WBSzeroFalse's visibility to pick the number column.
            For i = 0 To .Cols.Count - 1
                .Cols(i).Visible = AVAgrid.Cols(i).Visible
            Next

            If .Cols("StructureZeroTrue").Visible Then
                .TreeCol = .Cols("StructureZeroTrue")
            Else
                .TreeCol = .Cols("StructureZeroFalse")
            End If

            .EndUpdate()
            .ResumeLayout()
            .Refresh()

            vStartItems = False

            '############################################################################################ B ###
            '--------------------------------------------------------------------------- KEY der Items und ihrer Titel in Kleinbuchstaben
            .BeginUpdate()
            ' Walks upward from each Item, lowercasing its KEY and then the KEY of each ancestor
            ' Title. The target level drops by one only when a Title is found at it, so an item at
            ' level 3 lowercases the nearest Title at level 2 above it, then one at level 1.
            ' Titles with no exported item below them keep their original case.
            For i = .Rows.Count - 1 To 0 Step -1
                If .Cells(i, "Type").Text.ToLower <> "Item".ToLower Then Continue For

                .Cells(i, "KEY").Value = .Cells(i, "KEY").Text.ToLower

                '---- in X nach der nächsten Row mit einem Titel suchen
                Dim vTitleN As Integer = .Rows(i).Level - 1
                For x = i - 1 To 0 Step -1
                    If .Rows(x).Level = vTitleN Then
                        If .Cells(x, "Type").Text.ToLower = "Title".ToLower Then
                            .Cells(x, "KEY").Value = .Cells(x, "KEY").Text.ToLower
                            vTitleN -= 1
                        End If
                    End If
                Next
            Next
            .EndUpdate()
            .ResumeLayout()
            .Refresh()

            '############################################################################################ B ###
            '--------------------------------------------------------------------------- MUM aus den RChnungsNr. löschen
            .BeginUpdate()
            ' Under the default binary comparison this match is case-sensitive. Because item and
            ' ancestor-title keys were just lowercased, only rows missed by that step can still
            ' hold "MUM" and be removed here.
            For i = .Rows.Count - 1 To 0 Step -1
                If .Cells(i, "Type").Text.ToLower = "Root".ToLower Then Continue For
                If InStr(.Cells(i, "KEY").Text, "MUM") = 0 Then Continue For
                .Rows.RemoveAt(i)
            Next
            .EndUpdate()
            .ResumeLayout()
            .Refresh()
            .BeginUpdate()
            ' Surviving keys containing lowercase "mum" are fully uppercased, so an item key
            ' "AbMUMx" ends as "ABMUMX" after being "abmumx".
            For i = .Rows.Count - 1 To 0 Step -1
                If .Cells(i, "Type").Text.ToLower = "Root".ToLower Then Continue For
                If InStr(.Cells(i, "KEY").Text, "mum") = 0 Then Continue For
                .Cells(i, "KEY").Value = .Cells(i, "KEY").Text.ToUpper
            Next
            .EndUpdate()
            .ResumeLayout()
            .Refresh()

            '############################################################################################ C ###
            '--------------------------------------------------------------------------- nach jedem Titel eine Ende Zeile einfügen

            Dim row As Integer = 0
            .BeginUpdate()
            ' An empty grid sets row to -1 so the loop below never runs.
            If .Rows.Count = 0 Then row = -1
            Do Until row = -1
                For i = row To .Rows.Count - 1
                    ' A Minus tree button marks a non-root row with children. After each END
                    ' insertion, scanning restarts at the row after the title, so nested titles
                    ' get their own END rows inside their parent's block.
                    If .Rows(i).TreeButton = EvteRio.Windows.iGridLib.iGTreeButtonState.Minus AndAlso .Cells(i, "Type").Text.ToLower <> "Root".ToLower Then

                        .Rows(i).Expanded = True
                        .Rows(i).CellStyle.BackColor = Color.FromArgb(200, 255, 200)

                        Dim vTitleNumber As String = .Cells(i, "Structure").Text
                        Dim vTitleLevel As Integer = .Rows(i).Level
                        Dim vTitleRowLast As Integer = -1
                        Dim vRowVisible As Boolean = .Rows(i).Visible


                        For y = i To .Rows.Count - 1
                            ' The block is the title row plus the following consecutive rows whose
                            ' Structure starts with the title number and AVAtrennerNormal. For
                            ' title "01", the rows "01", "01.10" and "01.20" match and "02" ends
                            ' the block.
                            If .Cells(y, "Structure").Text.ToLower = vTitleNumber.ToLower OrElse Microsoft.VisualBasic.Left(.Cells(y, "Structure").Text, vTitleNumber.Length + 1).ToLower = (vTitleNumber & AVAtrennerNormal).ToLower Then
                                If .Rows(y).Index > vTitleRowLast Then
                                    vTitleRowLast = .Rows(y).Index
                                End If
                            Else
                                Exit For
                            End If
                        Next


                        If vTitleRowLast > -1 Then
                            ' The END row is placed right after the block, at the title's level
                            ' and visibility. The writing pass turns it into the closing BoQBody
                            ' and BoQCtgy tags, so the title and its END row are both written or
                            ' both skipped.
                            Dim vRow As EvteRio.Windows.iGridLib.iGRow = .Rows.Insert(vTitleRowLast + 1)
                            If App_Debug = False Then
                                vRow.Height = 0
                            End If

                            vRow.CellStyle.BackColor = Color.FromArgb(255, 200, 255)
                            vRow.Cells("Structure").Value = vTitleNumber & " END"
                            vRow.Cells("Type").Value = "END"
                            vRow.Level = vTitleLevel
                            vRow.Visible = vRowVisible

                            If App_Debug Then
                                .Refresh()
                            End If
                            row = i + 1
                            Exit For
                        End If
                    End If
                    ' Reaching the last row without inserting anything ends the outer loop.
                    If i = .Rows.Count - 1 Then row = -1
                Next
            Loop

            .EndUpdate()
            .Refresh()
        End With


        '########################################################################################################################### D ###
        ExportMengenRows = 0

        ' The file is opened with overwrite (append False) and UTF-8 encoding. It is written in
        ' full before anything is copied to the chosen target.
        write1 = New StreamWriter(Folder_Temp & "\tmp.xml", False, System.Text.Encoding.UTF8)
        write1.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
        write1.WriteLine("<GAEB xmlns=""http://www.gaeb.de/GAEB_DA_XML/DA31/3.2"">")

        write1.WriteLine("<GAEBInfo>")
        write1.WriteLine("<Version>3.2</Version>")
        write1.WriteLine("<VersDate>2013-10</VersDate>")
        write1.WriteLine("<Date>" & Format(Now, "yyyy-MM-dd") & "</Date>")
        write1.WriteLine("<Time>" & Format(Now, "HH:mm:ss") & "</Time>")
        write1.WriteLine("<ProgSystem>" & My.Application.Info.AssemblyName & ".exe   " & My.Application.Info.Version.ToString & "</ProgSystem>")
        ' Underscores become spaces, so "syrora_AE" is written as "syrora AE".
        write1.WriteLine("<ProgName>" & Replace("syrora_AE " & App_Version, "_", " ", 1, -1, CompareMethod.Text) & "</ProgName>")
        write1.WriteLine("</GAEBInfo>")

        write1.WriteLine("<QtyDeterm>")
        write1.WriteLine("<QtyDetermInfo>")
        write1.WriteLine("<MethodDescription>REB23003-2009</MethodDescription>")
        ' HtmlEncode escapes ampersands, angle brackets and quotes, so free text from the
        ' attributes cannot break the XML.
        write1.WriteLine("<OrdDescr>" & System.Net.WebUtility.HtmlEncode(AVAattribute(4)) & "</OrdDescr>")
        write1.WriteLine("<ProjDescr>" & System.Net.WebUtility.HtmlEncode(AVAattribute(5)) & "</ProjDescr>")
        write1.WriteLine("</QtyDetermInfo>")
        write1.WriteLine("<DP>31</DP>")


        '------------------------------------------------------------------------------------------------------------------------
        If Ini_DEFINITION.WertLesen("Address", "Address1", "", 1024).Trim <> "" Then

            write1.WriteLine("<OWN>")
            write1.WriteLine("<Address>")

            If Ini_DEFINITION.WertLesen("Address", "Address1", "", 1024).Trim <> "" Then
                write1.WriteLine("<Name1>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Address1", "", 1024).Trim) & "</Name1>")
            End If
            If Ini_DEFINITION.WertLesen("Address", "Address2", "", 1024).Trim <> "" Then
                write1.WriteLine("<Name2>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Address2", "", 1024).Trim) & "</Name2>")
            End If
            If Ini_DEFINITION.WertLesen("Address", "Street", "", 1024).Trim <> "" Then
                write1.WriteLine("<Street>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Street", "", 1024).Trim) & "</Street>")
            End If

            ' The ZIP entry holds postcode and town together. When it starts with a digit, the
            ' text is split at the first non-digit, which is dropped: "12345 Town" gives PCode
            ' "12345" and City "Town". An all-digit value writes neither element. A value that
            ' starts with a non-digit is written whole as Name3, with empty PCode and City.
            Dim vAdressPLZ As String = Ini_DEFINITION.WertLesen("Address", "ZIP", "", 1024)
            If vAdressPLZ.Trim <> "" Then
                If IsNumeric(Microsoft.VisualBasic.Left(vAdressPLZ, 1)) = True Then
                    For ci As Integer = 1 To vAdressPLZ.Length
                        If InStr("0123456789", Mid(vAdressPLZ, ci, 1), CompareMethod.Text) = 0 Then
                            Debug.Print(vAdressPLZ)
                            Debug.Print(Microsoft.VisualBasic.Left(vAdressPLZ, ci - 1).Trim)
                            Debug.Print(Microsoft.VisualBasic.Right(vAdressPLZ, vAdressPLZ.Length - ci).Trim)
                            write1.WriteLine("<PCode>" & System.Net.WebUtility.HtmlEncode(Microsoft.VisualBasic.Left(vAdressPLZ, ci - 1).Trim) & "</PCode>")
                            write1.WriteLine("<City>" & System.Net.WebUtility.HtmlEncode(Microsoft.VisualBasic.Right(vAdressPLZ, vAdressPLZ.Length - ci).Trim) & "</City>")
                            Exit For
                        End If
                    Next
                Else
                    write1.WriteLine("<PCode></PCode>")
                    write1.WriteLine("<City></City>")
                    write1.WriteLine("<Name3>" & System.Net.WebUtility.HtmlEncode(vAdressPLZ.Trim) & "</Name3>")
                End If

            End If

            If Ini_DEFINITION.WertLesen("Address", "Phone", "", 1024).Trim <> "" Then
                write1.WriteLine("<Phone>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Phone", "", 1024).Trim) & "</Phone>")
            End If
            If Ini_DEFINITION.WertLesen("Address", "Fax", "", 1024).Trim <> "" Then
                write1.WriteLine("<Fax>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Fax", "", 1024)) & "</Fax>")
            End If
            If Ini_DEFINITION.WertLesen("Address", "Email", "", 1024).Trim <> "" Then
                write1.WriteLine("<Email>" & System.Net.WebUtility.HtmlEncode(Ini_DEFINITION.WertLesen("Address", "Email", "", 1024).Trim) & "</Email>")
            End If

            write1.WriteLine("</Address>")
            write1.WriteLine("</OWN>")
        End If
        '------------------------------------------------------------------------------------------------------------------------


        expIndex = -1
        expZeile = 1
        If IsNumeric(nGaebInfos(1)) Then expZeile = CInt(nGaebInfos(1))
        expSprung = 10
        If IsNumeric(EXPOini.WertLesen(nExportTyp, "SheetStep", "", 1024)) = True Then expSprung = CInt(EXPOini.WertLesen(nExportTyp, "SheetStep", "", 1024))
        expBuchstabe = 65


        With AVAexport
            ' vCol1 names the Structure column whose text becomes RNoPart in every Title and Item
            ' element.
            If .Cols("WBSzeroFalse").Visible Then
                vCol1 = "StructureZeroFalse"
            Else
                vCol1 = "StructureZeroTrue"
            End If

            For i = 0 To .Rows.Count - 1
                ' CInt rounds to the nearest even number on halves, so row 3 of 8 gives 37.5 and
                ' shows 38%.
                Info.Text = Info.Tag.ToString & " (" & CInt(((i + 1) / (.Rows.Count) * 100)) & "%)"
                Application.DoEvents()
                ' Hidden rows are skipped entirely, including hidden END rows, which keeps the
                ' opening and closing tags of a hidden title paired.
                If .Rows(i).Visible Then

                    If App_Debug Then
                        .Rows(i).Selected = True
                        If i + 7 < .Rows.Count - 1 Then
                            .Rows(i + 7).EnsureVisible()
                        End If
                        Application.DoEvents()
                    End If


                    If .Cells(i, "Type").Text.ToLower = "Root".ToLower Then Continue For

                    ' The BoQ header is written once, at the first visible non-root row. If no
                    ' such row exists, no BoQ element is written and the closing tags at the end
                    ' are skipped too.
                    If vStartItems = False Then
                        tmp = System.IO.File.GetLastWriteTime(AVAaktordner & "\GAEB.xml").ToString("yyMMddHHmm")
                        vGWerteck = ""
                        ' Each digit of the yyMMddHHmm timestamp of GAEB.xml becomes a letter
                        ' (Chr(65 + digit)), so 0 maps to "A" and 7 to "H". The ten digits give a
                        ' ten-letter BoQ ID.
                        For xC As Integer = 1 To tmp.Length
                            vGWerteck &= Chr(65 + CInt(Mid(tmp, xC, 1)))
                        Next

                        write1.WriteLine("<BoQ ID=""" & vGWerteck & """>")
                        '---- Hierarchy
                        For ii = 31 To 40
                            Select Case Microsoft.VisualBasic.Left(AVAattribute(ii), 1)
                                Case "1", "2", "3", "4", "5", "6", "7", "8", "9"
                                    write1.WriteLine("<BoQBkdn>")
                                    write1.WriteLine("<Type>BoQLevel</Type>")
                                    write1.WriteLine("<LblBoQBkdn>Level" & Microsoft.VisualBasic.Left(AVAattribute(ii), 1) & "</LblBoQBkdn>")
                                    write1.WriteLine("<Length>" & Trim(AVAattribute(ii)).Length & "</Length>")
                                    write1.WriteLine("<Num>Yes</Num>")
                                    write1.WriteLine("</BoQBkdn>")
                                Case "P"
                                    write1.WriteLine("<BoQBkdn>")
                                    write1.WriteLine("<Type>Item</Type>")
                                    write1.WriteLine("<Length>" & Trim(AVAattribute(ii)).Length & "</Length>")
                                    write1.WriteLine("<Num>Yes</Num>")
                                    write1.WriteLine("</BoQBkdn>")
                                Case "I"
                                    write1.WriteLine("<BoQBkdn>")
                                    write1.WriteLine("<Type>Index</Type>")
                                    write1.WriteLine("<Length>" & Trim(AVAattribute(ii)).Length & "</Length>")
                                    write1.WriteLine("<Num>No</Num>")
                                    write1.WriteLine("</BoQBkdn>")
                            End Select
                        Next
                        write1.WriteLine("<BoQBody>")

                        vStartItems = True
                    End If


                    If .Cells(i, "Type").Text.ToLower = "End".ToLower Then
                        write1.WriteLine("</BoQBody>")
                        write1.WriteLine("</BoQCtgy>")
                    ' A Title opens a BoQCtgy with its own BoQBody; the END row inserted after its
                    ' block closes both.
                    ElseIf .Cells(i, "Type").Text.ToLower = "Title".ToLower Then
                        write1.WriteLine("<BoQCtgy ID=""" & .Cells(i, "KEY").Text & """ RNoPart=""" & .Cells(i, vCol1).Text & """>")
                        write1.WriteLine("<BoQBody>")
                    ElseIf .Cells(i, "Type").Text.ToLower = "Item".ToLower Then
                        ' Helper output for the row is written before the item element and again
                        ' after it; an empty result writes no line.
                        tmp = GAEB_getItemList(True, i, False)
                        If tmp <> "" Then
                            write1.WriteLine(tmp)
                        End If

                        ' When the number contains AVAtrennerIndex, the part before it becomes
                        ' RNoPart and the part after it becomes RNoIndex. For example, "0010", the
                        ' separator and "a" give RNoPart "0010" and RNoIndex "a".
                        Dim vIndexPosition As Integer = InStr(.Cells(i, vCol1).Text, AVAtrennerIndex, CompareMethod.Text)
                        If vIndexPosition > 0 Then
                            ' The element name is the Type cell text as stored, while the test
                            ' above ignores case.
                            write1.WriteLine("<" & .Cells(i, "Type").Text & " ID=""" & .Cells(i, "KEY").Text & """ RNoPart=""" & Microsoft.VisualBasic.Left(.Cells(i, vCol1).Text, vIndexPosition - 1) & """ RNoIndex=""" & Microsoft.VisualBasic.Right(.Cells(i, vCol1).Text, .Cells(i, vCol1).Text.Length - vIndexPosition) & """>")
                        Else
                            write1.WriteLine("<" & .Cells(i, "Type").Text & " ID=""" & .Cells(i, "KEY").Text & """ RNoPart=""" & .Cells(i, vCol1).Text & """>")
                        End If

                        write1.WriteLine(GAEB_EXPx31ItemInfo(.Rows(i), nGaebCheck, nGaebInfos))
                        write1.WriteLine("</" & .Cells(i, "Type").Text & ">")

                        tmp = GAEB_getItemList(False, i, False)
                        If tmp <> "" Then
                            write1.WriteLine(tmp)
                        End If
                    End If
                End If
            Next
        End With


        ' Closes the BoQBody and BoQ opened by the header block; without it the root BoQ would
        ' stay unclosed.
        If vStartItems = True Then
            write1.WriteLine("</BoQBody>")
            write1.WriteLine("</BoQ>")
        End If


        write1.WriteLine("</QtyDeterm>")
        write1.WriteLine("</GAEB>")

        ' Closing flushes the writer, which must happen before tmp.xml is checked and copied.
        write1.Close()
        write1.Dispose()
        write1 = Nothing

        ' A zero count after all rows were written is treated as an empty export: the user is
        ' told, and both the target and tmp.xml are removed.
        If ExportMengenRows = 0 Then
            FormFrei()
            MsgBox(SprachInfo(365), MsgBoxStyle.Information, App_Title)
            If System.IO.File.Exists(nFileName) Then System.IO.File.Delete(nFileName)
            On Error Resume Next
            If System.IO.File.Exists(Folder_Temp & "\tmp.xml") Then System.IO.File.Delete(Folder_Temp & "\tmp.xml")
            Exit Sub
        Else
            If System.IO.File.Exists(Folder_Temp & "\tmp.xml") = False Then
                FormFrei()
                MsgBox(SprachInfo(366) & vbNewLine & Folder_Temp & "\tmp.xml", MsgBoxStyle.Information, App_Title)
                Exit Sub
            Else

                ' Only this copy reports its failure: an error jumps to tmpErr, which releases the
                ' form, shows the message and exits.
                On Error GoTo tmpErr
                System.IO.File.Copy(Folder_Temp & "\tmp.xml", nFileName, True)


                ' On success the jump skips the error block, and tmpErrWeiter switches back to
                ' Resume Next.
                GoTo tmpErrWeiter
tmpErr:
                FormFrei()
                MsgBox(SprachInfo(181) & vbNewLine & nFileName, MsgBoxStyle.Information, App_Title)
                Exit Sub


tmpErrWeiter:
                On Error Resume Next
                FormFrei()
                ' nSaveType picks what happens after saving: 0 does nothing more, 1 opens the file
                ' through the shell, 2 opens its folder, and 3 opens a copy of it in a browser.
                If nSaveType = 0 Then
                    Exit Sub

                ElseIf nSaveType = 1 Then
                    System.Diagnostics.Process.Start(nFileName)

                ElseIf nSaveType = 2 Then
                    System.Diagnostics.Process.Start(System.IO.Path.GetDirectoryName(nFileName))

                ElseIf nSaveType = 3 Then
                    ' Keeps a failure while opening the browser from being reported as a failed
                    ' copy.
                    On Error Resume Next
                    ' The copy takes the target's base name with an .xml extension in Folder_Temp,
                    ' so "Bau.x31" becomes Folder_Temp\Bau.xml.
                    Dim vTempPDFonline As String = Folder_Temp & "\" & System.IO.Path.GetFileNameWithoutExtension(nFileName) & ".xml"
                    If System.IO.File.Exists(vTempPDFonline) Then System.IO.File.Delete(vTempPDFonline)
                    ' If an older copy could not be deleted, the routine exits quietly instead of
                    ' overwriting it.
                    If System.IO.File.Exists(vTempPDFonline) Then Exit Sub

                    System.IO.File.Copy(nFileName, vTempPDFonline, True)
                    Dim vStartInfo As New System.Diagnostics.ProcessStartInfo()
                    vStartInfo.FileName = "iexplore.exe"
                    vStartInfo.Arguments = """" & vTempPDFonline & """"
                    ' With UseShellExecute set, the browser executable is found through the shell,
                    ' and the quoted argument keeps a path with spaces in one piece.
                    vStartInfo.UseShellExecute = True
                    vStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Dim p As Process = Process.Start(vStartInfo)

                End If

            End If

        End If

    End Sub

End Class
