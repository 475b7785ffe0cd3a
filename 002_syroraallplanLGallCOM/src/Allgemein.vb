' Connects to a running Allplan instance through its COM server and carries out one command named
' in the INI file csp.ini, writing a status text back into that same file. Main reads the command
' from key extern in section ListenGenerator, opens the application and its active project, and
' then runs the matching branch: a connection check, export of project path settings, activation
' of drawing files with marking or import of listed elements, zooming to a component or polygon,
' or writing project attributes to an XML file. ZoomenNew does the zoom work and returns a code
' that Main turns into an INI entry. XMLSonderZeichen escapes every text written into the XML
' file.
Imports System.IO

Module Allgemein

#Disable Warning IDE0060 ' Entfernen Sie nicht verwendete Parameter
    ''' <summary>
    ''' Reads the command once, then falls through a chain of If blocks in which each matching
    ''' branch ends with Exit Sub or End, so only one command runs per start. An unrecognised
    ''' command does nothing beyond the connection checks.
    ''' </summary>
    Sub Main()
        ' The INI file is looked up next to the executable by default.
        Dim nPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' If the parent folder of the executable's folder holds csp.ini, that folder wins; for an
        ' executable in some folder ...\bin, ...\csp.ini is preferred over ...\bin\csp.ini.
        If System.IO.File.Exists(System.IO.Directory.GetParent(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)).ToString + "\csp.ini") Then
            nPath = System.IO.Directory.GetParent(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)).ToString
        End If
        ' From here on a failing statement is skipped and execution carries on, so the branches
        ' below detect failures only where they test Err.Number.
        On Error Resume Next
        Dim mpini As New INIansi(nPath + "\csp.ini")

        Dim myInput As String = ""
        Dim mApp As NALLCOMSERVERLib.allplApplication
        Dim myFSet As NALLCOMSERVERLib.allplFileSet
        Dim myFile As NALLCOMSERVERLib.allplFile
        Dim myDocument As NALLCOMSERVERLib.allplDocument
        Dim myProject As NALLCOMSERVERLib.AllplProject
        ' The command is lowercased and every comparison below lowercases its literal, so matching
        ' ignores case: "PRUEF" and "pruef" both select the check branch.
        Dim extern As String = LCase(mpini.WertLesen("ListenGenerator", "extern", "", 1024))
        ' Clears any error left over from opening or reading the INI file, so the test after
        ' creating the application reports only that creation.
        Err.Number = 0
        ' If the COM application cannot be created, a German message saying Allplan is in edit
        ' mode replaces the command in extern, and the program stops.
        mApp = New NALLCOMSERVERLib.allplApplication
        If Err.Number <> 0 Then
            mpini.WertSchreiben("ListenGenerator", "extern", "Allplan befindet sich im Bearbeitungsmodus!")
            Exit Sub
        End If
        ' A failure to read the active project is reported through extern in the same way.
        myProject = mApp.ActiveProject
        If Err.Number <> 0 Then
            mpini.WertSchreiben("ListenGenerator", "extern", "Allplan: Aktives Projekt konnte nicht ermittelt werden!")
            Exit Sub
        End If
        '
        If extern = LCase("pruef") Then
            ' The check command only confirms that the application and project could be reached.
            mpini.WertSchreiben("ListenGenerator", "extern", "ok")
            Exit Sub
        End If
        '
        If extern = LCase("PrjPfad") Then
            ' The section is removed first so that no stale keys survive; each of the seven
            ' setting keys is then written as STD and raised to PRJ below only if project.cfg says
            ' so.
            mpini.SektionLöschen("AllplanPrj")
            mpini.WertSchreiben("AllplanPrj", "Path", myProject.Path)
            mpini.WertSchreiben("AllplanPrj", "Number", myProject.Number)
            mpini.WertSchreiben("AllplanPrj", "STIFT", "STD")
            mpini.WertSchreiben("AllplanPrj", "FONTS", "STD")
            mpini.WertSchreiben("AllplanPrj", "MUSTER", "STD")
            mpini.WertSchreiben("AllplanPrj", "LISTEN", "STD")
            mpini.WertSchreiben("AllplanPrj", "LAYER", "STD")
            mpini.WertSchreiben("AllplanPrj", "ASW", "STD")
            mpini.WertSchreiben("AllplanPrj", "ATTR", "STD")
            '
            If System.IO.File.Exists(myProject.Path & "\project.cfg") Then
                ' The whole project.cfg is read as text and searched for each KEY=PRJ pair.
                Dim nTxt As String = _WriteRead.txt_ReadAll(myProject.Path & "\project.cfg", False)
                ' InStr with text comparison finds the pair anywhere in the file and ignores case,
                ' so "stift=prj" also counts, whereas "STIFT = PRJ" with spaces does not.
                If InStr(nTxt, "STIFT=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "STIFT", "PRJ")
                End If
                If InStr(nTxt, "FONTS=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "FONTS", "PRJ")
                End If
                If InStr(nTxt, "MUSTER=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "MUSTER", "PRJ")
                End If
                If InStr(nTxt, "LISTEN=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "LISTEN", "PRJ")
                End If
                If InStr(nTxt, "LAYER=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "LAYER", "PRJ")
                End If
                If InStr(nTxt, "ASW=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "ASW", "PRJ")
                End If
                If InStr(nTxt, "ATTR=PRJ", vbTextCompare) > 0 Then
                    mpini.WertSchreiben("AllplanPrj", "ATTR", "PRJ")
                End If
            End If
            ' Reaching this line means the project data was written, so extern becomes ok.
            mpini.WertSchreiben("ListenGenerator", "extern", "ok")
            Exit Sub
        End If
        '
        If extern = LCase("select") Then
            ' Without the select file in the temp folder the branch ends without writing any
            ' status, leaving extern unchanged.
            If Not System.IO.File.Exists(Path.GetTempPath() + "\select") Then
                Exit Sub
            Else
                ' With ZeName set to true, file set 0 is made active and applied before the
                ' drawing files are collected.
                If LCase(mpini.WertLesen("ListenGenerator", "ZeName", "", 1024)) = LCase("true") Then
                    If myProject.ActiveFileSet.Number <> 0 Then
                        myProject.ChangeActiveFileSet(0)
                        mApp.ApplyProject()
                    End If
                End If
                myFSet = mApp.ActiveProject.ActiveFileSet
                myDocument = mApp.ActiveDocument
                ' Existing marks are cleared so that only the IDs listed in this file end up
                ' marked.
                myDocument.CadUtility.ResetMark()
            End If
            Dim mReader As New StreamReader(Path.GetTempPath() + "\select")
            ' Holds the four-character prefixes already handled, wrapped in commas so only whole
            ' entries match; after 0012 and 0034 it reads ",0012,0034,".
            Dim fList As String = ","

            While Not mReader.EndOfStream
                myInput = Trim(mReader.ReadLine())
                ' Blank lines, lines starting with 0000 and lines whose first four characters are
                ' not numeric are skipped; the prefix is read as a drawing file number.
                If myInput <> "" And Left(myInput, 4) <> "0000" Then
                    If IsNumeric(Left(myInput, 4)) = True Then
                        ' Each prefix is handled once however many lines share it.
                        If InStr(fList, "," & Left(myInput, 4) & ",", vbTextCompare) = 0 Then
                            Dim nExist As Boolean = False
                            ' Looks for the drawing file whose number equals the prefix;
                            ' CInt("0012") gives 12.
                            For Each myFile In myFSet
                                If CInt(Left(myInput, 4)) = myFile.Number Then
                                    nExist = True
                                    fList = fList & Left(myInput, 4) & ","
                                    ' A file already in one of the four active states is left as
                                    ' it is; any other file is made active in the background and
                                    ' the change is applied at once.
                                    If myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllActiveForeground Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllBackgroundActive Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempActiveForeground Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempBackgroundActive Then
                                    Else
                                        myFSet.SetBackgroundActive(myFile.Number)
                                        mApp.ApplyProject()
                                    End If
                                    Exit For
                                End If
                            Next
                            ' A number not in the file set is attached, made active in the
                            ' background and applied.
                            If nExist = False Then
                                myFSet.Attach(CInt(Left(myInput, 4)))
                                myFSet.SetBackgroundActive(CInt(Left(myInput, 4)))
                                mApp.ApplyProject()
                                fList = fList & Left(myInput, 4) & ","
                            End If
                        End If
                    End If
                End If
            End While
            mReader.Close()
            ' The file is read a second time so that marking starts only after every listed
            ' drawing file is active; each whole trimmed line is passed as a component ID.
            Dim sReader As New StreamReader(Path.GetTempPath() + "\select")
            While Not sReader.EndOfStream
                myInput = Trim(sReader.ReadLine())
                myDocument.CadUtility.FindAndMarkElementsByComponentID(myInput, True)
            End While
            sReader.Close()
            ' The status text reports that the data was sent to the CAD system.
            mpini.WertSchreiben("ListenGenerator", "extern", "Daten wurden an das CAD-System gesendet")
            Exit Sub
        End If
        '
        If extern = LCase("senden") Then
            '
            Dim nFile As String = mpini.WertLesen("ListenGenerator", "sendFile", "", 1024)
            ' Falls back to allpl.xac and then report.xac in the temp folder when the configured
            ' send file does not exist.
            If Not System.IO.File.Exists(nFile) Then nFile = Path.GetTempPath() + "\allpl.xac"
            If Not System.IO.File.Exists(nFile) Then nFile = Path.GetTempPath() + "\report.xac"
            ' If none of the three candidates exists the branch ends without a status.
            If System.IO.File.Exists(nFile) Then
                If LCase(mpini.WertLesen("ListenGenerator", "ZeName", "", 1024)) = LCase("true") Then
                    If myProject.ActiveFileSet.Number <> 0 Then
                        myProject.ChangeActiveFileSet(0)
                        mApp.ApplyProject()
                    End If
                End If
                myFSet = mApp.ActiveProject.ActiveFileSet
                myDocument = mApp.ActiveDocument
                myDocument.CadUtility.ResetMark()
            Else
                Exit Sub
            End If
            ' The same drawing-file activation as in the select branch runs over the send file's
            ' lines.
            Dim mReader As New StreamReader(nFile)
            Dim fList As String = ","

            While Not mReader.EndOfStream
                myInput = Trim(mReader.ReadLine())
                If myInput <> "" And Left(myInput, 4) <> "0000" Then
                    If IsNumeric(Left(myInput, 4)) = True Then
                        If InStr(fList, "," & Left(myInput, 4) & ",", vbTextCompare) = 0 Then
                            Dim nExist As Boolean = False
                            For Each myFile In myFSet
                                If CInt(Left(myInput, 4)) = myFile.Number Then
                                    nExist = True
                                    fList = fList & Left(myInput, 4) & ","
                                    If myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllActiveForeground Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllBackgroundActive Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempActiveForeground Or myFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempBackgroundActive Then
                                    Else
                                        myFSet.SetBackgroundActive(myFile.Number)
                                        mApp.ApplyProject()
                                    End If
                                    Exit For
                                End If
                            Next
                            If nExist = False Then
                                myFSet.Attach(CInt(Left(myInput, 4)))
                                myFSet.SetBackgroundActive(CInt(Left(myInput, 4)))
                                mApp.ApplyProject()
                                fList = fList & Left(myInput, 4) & ","
                            End If
                        End If
                    End If
                End If
            End While
            mReader.Close()
            ' After activation the whole file is handed to the document's AVA import.
            myDocument = mApp.ActiveDocument
            myDocument.CadUtility.AVAImport(nFile, 0)
            mpini.WertSchreiben("ListenGenerator", "extern", "Daten wurden an das CAD-System gesendet")
            Exit Sub
        End If
        '
        If extern = LCase("zoomen") Then
            ' This margin is added around the zoom target by ZoomenNew.
            Dim nRand As Double = 250

            myInput = mpini.WertLesen("ListenGenerator", "Xmin", "", 1024)
            Dim nXmin As Double
            ' A missing or non-numeric value becomes 0; the same applies to the three reads below.
            If IsNumeric(myInput) = True Then nXmin = CDbl(myInput) Else nXmin = 0
            myInput = mpini.WertLesen("ListenGenerator", "Xmax", "", 1024)
            Dim nXmax As Double
            If IsNumeric(myInput) = True Then nXmax = CDbl(myInput) Else nXmax = 0
            myInput = mpini.WertLesen("ListenGenerator", "Ymin", "", 1024)
            Dim nYmin As Double
            If IsNumeric(myInput) = True Then nYmin = CDbl(myInput) Else nYmin = 0
            myInput = mpini.WertLesen("ListenGenerator", "Ymax", "", 1024)
            Dim nYmax As Double
            If IsNumeric(myInput) = True Then nYmax = CDbl(myInput) Else nYmax = 0
            Dim nbtid As String = mpini.WertLesen("ListenGenerator", "zoomid", "", 1024)
            Dim nSTR As String = mpini.WertLesen("ListenGenerator", "polygon", "", 1024)

            ' ZoomenNew returns 1, 2 or 3 when it zoomed, 0 when nothing matched and -1 for an ID
            ' it could not use.
            Dim nChk As Integer = ZoomenNew(nRand, nXmin, nXmax, nYmin, nYmax, nbtid, nSTR)
            ' Only a positive result writes ok to key zoomen; End then stops the whole process at
            ' once instead of returning from Main.
            If nChk > 0 Then mpini.WertSchreiben("ListenGenerator", "zoomen", "ok")

            End
        End If
        '
        If extern = LCase("zoomid") Then
            ' Zooms to a single component, first trying it as a smart symbol and then as a room,
            ' with a margin of 500.
            Dim btid As String = mpini.WertLesen("ListenGenerator", "zoomid", "", 1024)
            '"3, 16841"

            Dim rand As Double = 500
            Dim activeApp As NALLCOMSERVERLib.allplApplication = New NALLCOMSERVERLib.allplApplication
            Dim activeDoc As NALLCOMSERVERLib.allplDocument = New NALLCOMSERVERLib.allplDocument
            Dim nFilter As NALLCOMSERVERLib.cadElementFilter
            Dim nElements As NALLCOMSERVERLib.cadElements
            Dim nElement As NALLCOMSERVERLib.CadElement
            Dim nMakro As NALLCOMSERVERLib.smartSymbolObject
            Dim nRoom As NALLCOMSERVERLib.Room


            ' Receives the room's floor geometry as a two-row array of coordinates.
            Dim G As Object = Nothing
            Dim baut(,) As Integer
            ' A 2 by 1 array: row 0 takes the number after the seventh character and row 1 the
            ' leading four-digit number.
            ReDim baut(1, 0)

            activeApp = New NALLCOMSERVERLib.allplApplication
            activeDoc = activeApp.ActiveDocument

            nFilter = New NALLCOMSERVERLib.cadElementFilter
            ' Parsing failures are skipped here, leaving zeros in the array.
            On Error Resume Next
            ' For an ID whose first four characters are 0012 and whose characters from the eighth
            ' onward are 16841, baut(0,0) becomes 16841 and baut(1,0) becomes 12.
            baut(0, 0) = CInt(Right(btid, Len(btid) - 7))
            baut(1, 0) = CInt(Left(btid, 4))
            nFilter.SetFilterComponentIDs(baut)
            nElements = activeDoc.Select(nFilter)
            ' No matching element ends the branch without writing a status.
            If nElements.Count = 0 Then Exit Sub
            ' From here a failing cast or property read jumps to ExRoom, which is what happens
            ' when the element is not a smart symbol.
            On Error GoTo ExRoom
            For Each nElement In nElements
                nMakro = nElement

                ' Only the first element is used: its first two bounding box values are reduced
                ' and the last two enlarged by the margin, with 0 and 10000 as the remaining
                ' arguments.
                activeDoc.CadUtility.ChangeActiveViewClipping((nMakro.SmartSymbolInstance.BoundingBox(0) - rand), (nMakro.SmartSymbolInstance.BoundingBox(1) - rand), 0, (nMakro.SmartSymbolInstance.BoundingBox(2) + rand), (nMakro.SmartSymbolInstance.BoundingBox(3) + rand), 10000)
                mApp.RefreshViews()
                mpini.WertSchreiben("ListenGenerator", "zoomid", "ok")
                Exit Sub
            Next
ExRoom:
            Debug.Print("=> Kein Makro")
            '=========================================
            ' The smart symbol's error is cleared, so that ExGeo handles the room attempt's error.
            On Error GoTo -1
            On Error GoTo ExGeo
            ' Only the first element is read as a room.
            For Each nElement In nElements
                nRoom = nElement
                nRoom.GetFloorGeometry(G)
                Exit For
            Next
            Dim Xmin As Double = 0
            Dim Ymin As Double = 0
            Dim Xmax As Double = 0
            Dim Ymax As Double = 0
            ' Columns from index 1 up to the upper bound are scanned and a value of 0 counts as
            ' not yet set; Xmin ends as the smallest row-0 value, Ymin as the largest row-0 value,
            ' Xmax as the smallest row-1 value and Ymax as the largest. Row 0 holding 100, 300,
            ' 200 gives Xmin 100 and Ymin 300.
            For i = 1 To UBound(G, 2)
                If Xmin = 0 Then Xmin = G(0, i)
                If Ymin = 0 Then Ymin = G(0, i)
                If Xmin > G(0, i) Then Xmin = G(0, i)
                If Ymin < G(0, i) Then Ymin = G(0, i)
                If Xmax = 0 Then Xmax = G(1, i)
                If Ymax = 0 Then Ymax = G(1, i)
                If Xmax > G(1, i) Then Xmax = G(1, i)
                If Ymax < G(1, i) Then Ymax = G(1, i)
            Next
            ' The call therefore receives the smallest values of both rows minus the margin and
            ' the largest values plus the margin.
            activeDoc.CadUtility.ChangeActiveViewClipping((Xmin - rand), (Xmax - rand), 0, (Ymin + rand), (Ymax + rand), 10000)
            mApp.RefreshViews()
            mpini.WertSchreiben("ListenGenerator", "zoomid", "ok")
            Exit Sub

ExGeo:
            ' An element that is neither a smart symbol nor a room ends the branch without a
            ' status.
            Debug.Print("=> Kein Raum")
            '=========================================
            On Error Resume Next
            Exit Sub
        End If
        '
        If extern = LCase("PrjAttrib") Then
            ' Writes header data from the INI file and the project attributes into an XML file
            ' whose path comes from key XMLfile.
            On Error Resume Next
            '
            Dim nXMLpath As String = mpini.WertLesen("ListenGenerator", "XMLfile", "", 1024)
            ' Any earlier file is deleted first so the new one starts empty.
            If System.IO.File.Exists(nXMLpath) Then System.IO.File.Delete(nXMLpath)
            mApp = New NALLCOMSERVERLib.allplApplication
            Dim myProjekt As NALLCOMSERVERLib.AllplProject = mApp.ActiveProject
            ' Encoding.Unicode writes UTF-16 with a byte order mark, matching the encoding named
            ' in the XML declaration written next.
            Dim XMLStream As New StreamWriter(nXMLpath, False, System.Text.Encoding.Unicode)
            XMLStream.WriteLine("<?xml version=""1.0"" encoding=""utf-16"" standalone=""yes""?>")
            XMLStream.WriteLine("<attributes>")
            XMLStream.WriteLine(" <header>")
            ' The header uses the fixed tags attribute001 to attribute008, each pairing a name
            ' with an escaped INI value.
            XMLStream.WriteLine("  <attribute001>")
            XMLStream.WriteLine("   <name>HeaderName</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Address1", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute001>")
            XMLStream.WriteLine("  <attribute002>")
            XMLStream.WriteLine("   <name>HeaderAnschrift</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Address2", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute002>")
            XMLStream.WriteLine("  <attribute003>")
            XMLStream.WriteLine("   <name>HeaderStrasse</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Street", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute003>")
            XMLStream.WriteLine("  <attribute004>")
            XMLStream.WriteLine("   <name>HeaderOrt</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "ZIP", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute004>")
            XMLStream.WriteLine("  <attribute005>")
            XMLStream.WriteLine("   <name>HeaderTelefon</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Phone", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute005>")
            XMLStream.WriteLine("  <attribute006>")
            XMLStream.WriteLine("   <name>HeaderTelefax</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Fax", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute006>")
            XMLStream.WriteLine("  <attribute007>")
            XMLStream.WriteLine("   <name>HeaderInternet</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Internet", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute007>")
            XMLStream.WriteLine("  <attribute008>")
            XMLStream.WriteLine("   <name>HeaderEmail</name>")
            XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Email", "", 1024)) & "</value>")
            XMLStream.WriteLine("  </attribute008>")

            Dim nLogo As String = mpini.WertLesen("ListenGenerator", "Logo", "", 1024)
            ' The image entry appears only if the logo file exists, and it carries the file path,
            ' not the image data.
            If System.IO.File.Exists(nLogo) Then
                XMLStream.WriteLine("  <image>")
                XMLStream.WriteLine("   <name>HeaderBild</name>")
                XMLStream.WriteLine("   <value>" & XMLSonderZeichen(mpini.WertLesen("ListenGenerator", "Logo", "", 1024)) & "</value>")
                XMLStream.WriteLine("  </image>")
            End If

            XMLStream.WriteLine(" </header>")
            ' One counter numbers every entry in the replace block; Format(nr, "000") turns 1 into
            ' attribute001, so after the ten fixed entries the project attributes start at
            ' attribute011.
            Dim nr As Integer = 0
            XMLStream.WriteLine(" <replace>")
            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektName") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(myProjekt.Name.Trim) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektNummer") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(myProjekt.Number.ToString.Trim) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektPfad") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(myProjekt.Path.ToString.Trim) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_UserName") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Environment.UserName.Trim) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_ComputerName") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Environment.MachineName.Trim) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date1") & "</name>")
            ' The date and time entries use the current culture: "D" long date, "d" short date,
            ' "d.M.yy" a fixed day.month.year pattern, "T" long time and "t" short time.
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("D")) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date2") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("d")) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date3") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("d.M.yy")) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_Time1") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("T")) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            nr += 1
            XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
            XMLStream.WriteLine("  <name>" & XMLSonderZeichen("Environment_Time2") & "</name>")
            XMLStream.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("t")) & "</value>")
            XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")

            Dim ProjektAttribute = myProjekt.Attributes

            ' The attribute array holds one column per attribute, with the name in row 0 and the
            ' value in row 1.
            For i = 0 To UBound(ProjektAttribute, 2)
                nr += 1
                XMLStream.WriteLine("  <attribute" & Format(nr, "000") & ">")
                XMLStream.WriteLine("  <name>" & XMLSonderZeichen(ProjektAttribute(0, i).ToString.Trim) & "</name>")
                XMLStream.WriteLine("  <value>" & XMLSonderZeichen(ProjektAttribute(1, i).ToString.Trim) & "</value>")
                XMLStream.WriteLine("  </attribute" & Format(nr, "000") & ">")
            Next
            XMLStream.WriteLine(" </replace>")

            XMLStream.WriteLine("</attributes>")
            XMLStream.Close()

            ' This branch reports through key PrjAttrib rather than extern.
            mpini.WertSchreiben("ListenGenerator", "PrjAttrib", "ok")
            myProjekt = Nothing
            mApp = Nothing
        End If

    End Sub
#Enable Warning IDE0060 ' Entfernen Sie nicht verwendete Parameter
    ''' <summary>
    ''' Escapes the five XML special characters, replacing &amp; first so the ampersands of the
    ''' entities added later are not escaped again; a&lt;b &amp; "c" becomes a&amp;lt;b &amp;amp;
    ''' &amp;quot;c&amp;quot;. On an exception the partly replaced text is returned.
    ''' </summary>
    Private Function XMLSonderZeichen(ByVal nString As String) As String
        Dim nerg As String = nString
        Try
            nerg = Replace(nerg, "&", "&amp;", , , vbTextCompare)
            nerg = Replace(nerg, Chr(34), "&quot;", , , vbTextCompare)
            nerg = Replace(nerg, "'", "&apos;", , , vbTextCompare)
            nerg = Replace(nerg, "<", "&lt;", , , vbTextCompare)
            nerg = Replace(nerg, ">", "&gt;", , , vbTextCompare)
        Catch ex As Exception
        End Try

        Return nerg
    End Function

    ''' <summary>
    ''' Returns 1 after zooming to a smart symbol, 2 after zooming to a room, 3 after zooming to the
    ''' SVG polygon, -1 when marking by the ID throws, and 0 when nothing applies.
    ''' </summary>
    Public Function ZoomenNew(ByVal NRand As Double, ByVal NXmin As Double, ByVal NXmax As Double, ByVal NYmin As Double, ByVal NYmax As Double, ByVal NbtID As String, ByVal nSVG As String) As Integer

        Dim ret As Integer = 0

        If NbtID <> "" Then
            'BauteilID fokussieren

            Try
                Dim activeApp = New NALLCOMSERVERLib.allplApplication
                Dim nChk As Boolean = False
                ' Marking by the ID serves as a validity test: an exception returns -1 before any
                ' selection, and on success the marks are cleared again at once.
                activeApp.ActiveDocument.CadUtility.FindAndMarkElementsByComponentID(NbtID, nChk)
                activeApp.ActiveDocument.CadUtility.ResetMark()
            Catch ex As Exception
                Debug.Print("=> Keine gültige BauteilID")
                Return -1
            End Try
        End If


        Try
            If NbtID <> "" Then
                Dim stAnzahl As Integer = 0
                Dim baut(,) As Integer
                ReDim baut(1, 0)
                ' Takes up to ten characters from the eighth position as the element number and
                ' the first four characters as the drawing file number, the same layout as in
                ' Main's zoomid branch.
                baut(0, 0) = CInt(Mid(NbtID, 8, 10))
                baut(1, 0) = CInt(Left(NbtID, 4))
                Dim mApp As NALLCOMSERVERLib.allplApplication = New NALLCOMSERVERLib.allplApplication
                Dim myD As NALLCOMSERVERLib.allplDocument = mApp.ActiveDocument
                Dim nFilter = New NALLCOMSERVERLib.cadElementFilter
                Dim nElements As NALLCOMSERVERLib.cadElements
                Dim nMakro As NALLCOMSERVERLib.smartSymbolObject
                Dim nRoom As NALLCOMSERVERLib.Room

                nFilter.SetFilterComponentIDs(baut)
                nElements = myD.Select(nFilter)

                stAnzahl = nElements.Count
                If stAnzahl > 0 Then
                    'Makro
                    Try
                        For Each nElement In nElements
                            nMakro = nElement
                            ' The bounding box values go into Integer variables, so fractional
                            ' coordinates are rounded to whole numbers.
                            Dim nArray As Object = nMakro.SmartSymbolInstance.BoundingBox
                            Dim Xmin As Integer = 0
                            Dim Ymin As Integer = 0
                            Dim Xmax As Integer = 0
                            Dim Ymax As Integer = 0
                            Xmin = nArray(0)
                            Xmax = nArray(1)
                            Ymin = nArray(2)
                            Ymax = nArray(3)
                            ' Unlike Main's zoomid branch, 1000 is passed as the last argument
                            ' here.
                            mApp.ActiveDocument.CadUtility.ChangeActiveViewClipping((Xmin - NRand), (Xmax - NRand), 0, (Ymin + NRand), (Ymax + NRand), 1000)
                            ' The version checked is the major version of this program's own
                            ' assembly; 2016 or higher refreshes the views directly, and lower
                            ' versions run the Update_Label service instead.
                            If My.Application.Info.Version.Major >= 2016 Then
                                mApp.RefreshViews()
                            Else
                                Dim uActiveService = New NALLCOMSERVERLib.AllplService
                                uActiveService.Name = "Update_Label"
                                uActiveService.Execute()
                                uActiveService = Nothing
                            End If
                            ' Success jumps straight to the return, skipping the room and polygon
                            ' attempts.
                            ret = 1
                            GoTo sEnd
                        Next
                    Catch ex As Exception
                        ' A failed cast to a smart symbol lands here, and the room attempt
                        ' follows.
                        Debug.Print("=> Kein Makro")
                    End Try
                    'Raum
                    Try
                        For Each nElement In nElements
                            nRoom = nElement
                            Dim G As Object = Nothing
                            nRoom.GetFloorGeometry(G)
                            Dim Xmin As Integer = 0
                            Dim Ymin As Integer = 0
                            Dim Xmax As Integer = 0
                            Dim Ymax As Integer = 0
                            ' Same column scan and zero-as-unset rule as in Main's zoomid branch,
                            ' with whole-number results.
                            For i = 1 To UBound(G, 2)
                                If Xmin = 0 Then Xmin = G(0, i)
                                If Ymin = 0 Then Ymin = G(0, i)
                                If Xmin > G(0, i) Then Xmin = G(0, i)
                                If Ymin < G(0, i) Then Ymin = G(0, i)
                                If Xmax = 0 Then Xmax = G(1, i)
                                If Ymax = 0 Then Ymax = G(1, i)
                                If Xmax > G(1, i) Then Xmax = G(1, i)
                                If Ymax < G(1, i) Then Ymax = G(1, i)
                            Next
                            mApp.ActiveDocument.CadUtility.ChangeActiveViewClipping((Xmin - NRand), (Xmax - NRand), 0, (Ymin + NRand), (Ymax + NRand), 1000)
                            If My.Application.Info.Version.Major >= 2016 Then
                                mApp.RefreshViews()
                            Else
                                Dim uActiveService = New NALLCOMSERVERLib.AllplService
                                uActiveService.Name = "Update_Label"
                                uActiveService.Execute()
                                uActiveService = Nothing
                            End If
                            ' Success as a room jumps to the return with 2.
                            ret = 2
                            GoTo sEnd
                        Next
                    Catch ex As Exception
                        Debug.Print("=> Kein Raum")
                    End Try
                Else
                End If
            End If
        Catch ex As Exception
            ' A failure while parsing the ID or selecting lands here, and the polygon attempt
            ' still runs.
            Debug.Print("=> allgemeiner Fehler")
        End Try
        '=========================================================================================================================================================================
        'SVG-Polygon
        Try
            ' The polygon is used only when no element zoom has returned already.
            If nSVG <> "" Then
                Try
                    ' Several polygon strings can be passed, separated by Chr(0).
                    Dim nData() As String = Split(nSVG, Chr(0), -1, CompareMethod.Text)
                    Dim AktX As Integer = 0
                    Dim Xmin As Integer = 0
                    Dim Ymin As Integer = 0
                    Dim Xmax As Integer = 0
                    Dim Ymax As Integer = 0
                    For i = 0 To UBound(nData)
                        nData(i) = nData(i).Trim
                        ' Removes a leading polygon points= prefix with a single quote, backtick
                        ' or double quote, ignoring case; the next three lines remove the matching
                        ' closing /> endings.
                        If Left(nData(i), Len("<polygon points='")).ToLower = "<polygon points='".ToLower Then nData(i) = Right(nData(i), nData(i).Length - Len("<polygon points='"))
                        If Left(nData(i), Len("<polygon points=`")).ToLower = "<polygon points=`".ToLower Then nData(i) = Right(nData(i), nData(i).Length - Len("<polygon points=`"))
                        If Left(nData(i), Len("<polygon points=""")).ToLower = "<polygon points=".ToLower & Chr(34) Then nData(i) = Right(nData(i), nData(i).Length - Len("<polygon points="""))
                        If Right(nData(i), Len("' />")).ToLower = "' />".ToLower Then nData(i) = Left(nData(i), nData(i).Length - Len("' />"))
                        If Right(nData(i), Len("` />")).ToLower = "` />".ToLower Then nData(i) = Left(nData(i), nData(i).Length - Len("` />"))
                        If Right(nData(i), Len(""" />")).ToLower = """ />".ToLower Then nData(i) = Left(nData(i), nData(i).Length - Len(""" />"))
                        '
                        Dim xXy() As String = Split(nData(i), " ", -1, CompareMethod.Text)
                        ' Numeric tokens alternate between x and y, restarting with x for each
                        ' polygon; non-numeric tokens are skipped without changing the turn.
                        AktX = 0
                        For k = 0 To UBound(xXy)
                            If IsNumeric(xXy(k)) = True Then
                                If AktX = 0 Then
                                    ' While both limits are still 0 the value seeds them, so a
                                    ' first coordinate of 0 leaves the limits unseeded.
                                    If Xmin = 0 And Xmax = 0 Then
                                        Xmin = CInt(xXy(k))
                                        Xmax = CInt(xXy(k))
                                    Else
                                        If Xmin > CInt(xXy(k)) Then Xmin = CInt(xXy(k))
                                        If Xmax < CInt(xXy(k)) Then Xmax = CInt(xXy(k))
                                    End If
                                    AktX = 1
                                Else
                                    If Ymin = 0 And Ymax = 0 Then
                                        ' Y values are negated before being compared.
                                        Ymin = CInt(xXy(k)) * -1
                                        Ymax = CInt(xXy(k)) * -1
                                    Else
                                        If Ymin > CInt(xXy(k)) * -1 Then Ymin = CInt(xXy(k)) * -1
                                        If Ymax < CInt(xXy(k)) * -1 Then Ymax = CInt(xXy(k)) * -1
                                    End If
                                    AktX = 0
                                End If
                            End If
                        Next
                    Next
                    Dim activeApp = New NALLCOMSERVERLib.allplApplication
                    ' For points 100 200 300 50 and a margin of 250: x runs 100 to 300 and the
                    ' negated y runs -200 to -50, giving the arguments -150, -450, 0, 550, 200,
                    ' 1000.
                    activeApp.ActiveDocument.CadUtility.ChangeActiveViewClipping((Xmin - NRand), (Ymin - NRand), 0, (Xmax + NRand), (Ymax + NRand), 1000)
                    If My.Application.Info.Version.Major >= 2016 Then
                        activeApp.RefreshViews()
                    Else
                        Dim uActiveService = New NALLCOMSERVERLib.AllplService
                        uActiveService.Name = "Update_Label"
                        uActiveService.Execute()
                        uActiveService = Nothing
                    End If
                    ' The polygon zoom returns 3.
                    ret = 3
                    GoTo sEnd
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            Debug.Print("=> SVG Fehler")
        End Try
        '================================================================================================================================================
sEnd:
        ' Every successful zoom jumps here; otherwise ret is still 0, or -1 was returned earlier.
        Return ret
    End Function

End Module
