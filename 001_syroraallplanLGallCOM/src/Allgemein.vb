' Reads a command word from the csp.ini file, connects to the CAD program's COM server and carries
' out that one command before Main returns. The ini file is both input and output: its
' ListenGenerator section supplies file paths, bounds and component IDs, and each branch writes a
' status value back there for the calling program to read. The select and senden commands share a
' first pass that attaches and background-activates the drawing files named by the first four
' characters of each input line, and only then mark or import elements. The zoomen command hands
' its work to ZoomenNew, which tries a component ID first and an SVG polygon list second.
' XMLSonderZeichen escapes the text written into the project attribute XML export.
Imports System.IO
Module Allgemein
    Sub Main()
        ' The ini folder defaults to the executable's own folder, but a csp.ini in the parent
        ' folder takes priority. For an executable in C:\tools\bin, C:\tools\csp.ini is used if it
        ' exists, otherwise C:\tools\bin\csp.ini.
        Dim nList As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If System.IO.File.Exists(Directory.GetParent(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)).ToString & "\csp.ini") = True Then
            nList = Directory.GetParent(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)).ToString
        End If
        ' From here on, every runtime error just continues with the next statement, so a failing
        ' COM call or file access never ends Main with an exception. Only the check after the
        ' connection looks at Err, and the status messages below are written even when calls
        ' inside a branch failed.
        On Error Resume Next
        Dim inidatei As New INIansi(nList & "\csp.ini")

        Dim AllplAppl As NALLCOMSERVERLib.AllplApplication
        Dim ActiveDoc As NALLCOMSERVERLib.AllplDocument
        Dim aktFile As NALLCOMSERVERLib.AllplFile
        Dim FileSet As NALLCOMSERVERLib.AllplFileSet
        Dim aktProject As NALLCOMSERVERLib.AllplProject

        Dim befehlsZeile As String = ""
        Dim Ergebnis As Long = 0

        ' The command is lowercased and each branch compares it against LCase of its keyword, so
        ' matching ignores case. An empty or unknown value runs no branch, and Main ends without
        ' writing any status.
        Dim Befehl As String = LCase(inidatei.WertLesen("ListenGenerator", "extern", "", 1024))
        ' Clearing Err here makes the test below react only to failures while creating the
        ' application object or reading its active project, not to anything left over from the ini
        ' access.
        Err.Number = 0
        AllplAppl = New NALLCOMSERVERLib.AllplApplication
        aktProject = AllplAppl.ActiveProject

        ' When the COM server cannot be reached or gives no active project, this message is
        ' written into the same extern key that held the command, and no command runs.
        If Err.Number <> 0 Then
            inidatei.WertSchreiben("ListenGenerator", "extern", "Allplan befindet sich im Bearbeitungsmodus!")
            Exit Sub
        End If

        ' pruef only confirms that the connection above succeeded; it touches no drawing data.
        If Befehl = LCase("pruef") Then
            inidatei.WertSchreiben("ListenGenerator", "extern", "ok")
            Exit Sub
        ElseIf Befehl = LCase("select") Then
            Ergebnis = 0
            Dim Sr As System.IO.StreamReader
            ' The selection list is a file named select in the temp folder; without it the branch
            ' exits silently and extern keeps the command word.
            If File.Exists(Path.GetTempPath() & "\select") = False Then Exit Sub
            ' When ZeName is true, fileset 0 is made the active fileset before any file is looked
            ' up, and ApplyProject commits the change so that the FileSet read next reflects it.
            If LCase(inidatei.WertLesen("ListenGenerator", "ZeName", "", 1024)) = LCase("true") Then
                If aktProject.ActiveFileSet.Number <> 0 Then
                    aktProject.ChangeActiveFileSet(0)
                    AllplAppl.ApplyProject()
                End If
            End If
            FileSet = AllplAppl.ActiveProject.ActiveFileSet
            ActiveDoc = AllplAppl.ActiveDocument
            ' Marks left from earlier runs are cleared so that only the IDs listed in the file end
            ' up marked.
            ActiveDoc.CadUtility.ResetMark()
            ' selectionChar records which four-digit file numbers were already handled, as a
            ' comma-wrapped list. After lines starting with 0012 and 0345 it reads ",0012,0345,",
            ' and searching for ",0012," matches only a whole entry, so each file is attached or
            ' activated at most once per run.
            Dim selectionChar As String = ","
            Sr = New StreamReader(Path.GetTempPath() & "\select")
            Do Until Sr.EndOfStream = True
                befehlsZeile = Trim(Sr.ReadLine)
                ' The first four characters of a line are taken as the drawing file number; blank
                ' lines and lines starting with 0000 are skipped in this pass. A line starting
                ' with "0012" refers to file 12, since CInt drops the leading zeros.
                If befehlsZeile <> "" And Left(befehlsZeile, 4) <> "0000" Then
                    If IsNumeric(Left(befehlsZeile, 4)) = True Then
                        If InStr(selectionChar, "," & Left(befehlsZeile, 4) & ",", CompareMethod.Text) = 0 Then
                            Dim Gefunden As Boolean = False
                            ' The file is searched for in the active fileset. If it is already
                            ' foreground or background active, permanently or temporarily, it is
                            ' left alone; otherwise it is switched to background active and the
                            ' project is applied at once.
                            For Each aktFile In FileSet
                                If CInt(Left(befehlsZeile, 4)) = aktFile.Number Then
                                    Gefunden = True
                                    selectionChar = selectionChar & Left(befehlsZeile, 4) & ","
                                    If aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllActiveForeground Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllBackgroundActive Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempActiveForeground Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempBackgroundActive Then
                                    Else
                                        FileSet.SetBackgroundActive(aktFile.Number)
                                        AllplAppl.ApplyProject()
                                    End If
                                    Exit For
                                End If
                            Next
                            ' A file number missing from the fileset is attached first, then made
                            ' background active and applied, and is recorded in selectionChar just
                            ' like a found one.
                            If Gefunden = False Then
                                FileSet.Attach(CInt(Left(befehlsZeile, 4)))
                                FileSet.SetBackgroundActive(CInt(Left(befehlsZeile, 4)))
                                AllplAppl.ApplyProject()
                                selectionChar = selectionChar & Left(befehlsZeile, 4) & ","
                            End If
                        End If
                    End If
                End If
            Loop
            Sr.Close()
            ' The reader is reopened because the first pass consumed the stream. This pass runs
            ' only after every listed file has been attached and activated, and it hands each
            ' trimmed line, blank and 0000 lines included, to the marking call unchanged.
            Sr = New StreamReader(Path.GetTempPath() & "\select")
            Do Until Sr.EndOfStream = True
                befehlsZeile = Trim(Sr.ReadLine)
                ActiveDoc.CadUtility.FindAndMarkElementsByComponentID(befehlsZeile)
            Loop
            Sr.Close()
            ' The success message is written even when single attach or marking calls failed,
            ' because errors are resumed.
            inidatei.WertSchreiben("ListenGenerator", "extern", "Daten wurden an das CAD-System gesendet")
            Exit Sub
        ElseIf Befehl = LCase("senden") Then
            Ergebnis = 0
            Dim SendeDatei As String
            Dim Sr As System.IO.StreamReader
            ' A file named in sendFile takes priority, and that key is blanked once the file is
            ' found, so a later senden without a new path falls back to allpl.xac in the temp
            ' folder. When neither file exists, the branch exits without a status.
            SendeDatei = inidatei.WertLesen("ListenGenerator", "sendFile", "", 1024)
            If File.Exists(SendeDatei) = True Then
                inidatei.WertSchreiben("ListenGenerator", "sendFile", "")
            Else
                SendeDatei = Path.GetTempPath() & "\allpl.xac"
            End If
            If File.Exists(SendeDatei) = False Then Exit Sub
            If LCase(inidatei.WertLesen("ListenGenerator", "ZeName", "", 1024)) = LCase("true") Then
                If aktProject.ActiveFileSet.Number <> 0 Then
                    aktProject.ChangeActiveFileSet(0)
                    AllplAppl.ApplyProject()
                End If
            End If
            FileSet = AllplAppl.ActiveProject.ActiveFileSet
            ActiveDoc = AllplAppl.ActiveDocument
            ActiveDoc.CadUtility.ResetMark()
            ' The same activation pass as in select runs over the send file, so every drawing file
            ' its lines refer to is attached and active before the import.
            Dim selectionChar As String = ","
            Sr = New StreamReader(SendeDatei)
            Do Until Sr.EndOfStream = True
                befehlsZeile = Trim(Sr.ReadLine)
                If befehlsZeile <> "" And Left(befehlsZeile, 4) <> "0000" Then
                    If IsNumeric(Left(befehlsZeile, 4)) = True Then
                        If InStr(selectionChar, "," & Left(befehlsZeile, 4) & ",", CompareMethod.Text) = 0 Then
                            Dim Gefunden As Boolean = False
                            For Each aktFile In FileSet
                                If CInt(Left(befehlsZeile, 4)) = aktFile.Number Then
                                    Gefunden = True
                                    selectionChar = selectionChar & Left(befehlsZeile, 4) & ","
                                    If aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllActiveForeground Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllBackgroundActive Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempActiveForeground Or aktFile.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllTempBackgroundActive Then
                                    Else
                                        FileSet.SetBackgroundActive(aktFile.Number)
                                        AllplAppl.ApplyProject()
                                    End If
                                    Exit For
                                End If
                            Next
                            If Gefunden = False Then
                                FileSet.Attach(CInt(Left(befehlsZeile, 4)))
                                FileSet.SetBackgroundActive(CInt(Left(befehlsZeile, 4)))
                                AllplAppl.ApplyProject()
                                selectionChar = selectionChar & Left(befehlsZeile, 4) & ","
                            End If
                        End If
                    End If
                End If
            Loop
            Sr.Close()
            ' The document is fetched again after the ApplyProject calls, and the whole file is
            ' then imported in one AVAImport call.
            ActiveDoc = AllplAppl.ActiveDocument
            ActiveDoc.CadUtility.AVAImport(SendeDatei)
            inidatei.WertSchreiben("ListenGenerator", "extern", "Daten wurden an das CAD-System gesendet")
            Exit Sub
        ElseIf Befehl = LCase("zoomen") Then
            ' 250 is the margin handed to ZoomenNew for every side of the zoom area. Bound keys
            ' that are missing or not numeric count as 0.
            Dim nRand As Double = 250
            Dim xmin As Double
            Dim ymin As Double
            Dim xmax As Double
            Dim ymax As Double
            Dim nZoomID As String
            Dim nPolygon As String
            Dim nText As String = inidatei.WertLesen("ListenGenerator", "Xmin", "", 1024)
            If IsNumeric(nText) = True Then
                xmin = CDbl(nText)
            Else
                xmin = 0
            End If
            nText = inidatei.WertLesen("ListenGenerator", "Xmax", "", 1024)
            If IsNumeric(nText) = True Then
                xmax = CDbl(nText)
            Else
                xmax = 0
            End If
            nText = inidatei.WertLesen("ListenGenerator", "Ymin", "", 1024)
            If IsNumeric(nText) = True Then
                ymin = CDbl(nText)
            Else
                ymin = 0
            End If
            nText = inidatei.WertLesen("ListenGenerator", "Ymax", "", 1024)
            If IsNumeric(nText) = True Then
                ymax = CDbl(nText)
            Else
                ymax = 0
            End If
            ' Both zoomid and polygon are passed on; ZoomenNew tries the component ID first and
            ' uses the polygon text only when no element was zoomed to.
            nZoomID = inidatei.WertLesen("ListenGenerator", "zoomid", "", 1024)
            nPolygon = inidatei.WertLesen("ListenGenerator", "polygon", "", 1024)
            Dim nReturnZoomen As Integer
            nReturnZoomen = ZoomenNew(nRand, xmin, xmax, ymin, ymax, nZoomID, nPolygon)
            ' ZoomenNew returns 1, 2 or 3 after a zoom and 0 or -1 otherwise, so "ok" reaches the
            ' zoomen key only on success and nothing is written on failure. The End that follows
            ' terminates the process at once.
            If nReturnZoomen > 0 Then
                inidatei.WertSchreiben("ListenGenerator", "zoomen", "ok")
            End If
            End
        ElseIf Befehl = LCase("zoomid") Then
            Dim componentID As String = inidatei.WertLesen("ListenGenerator", "zoomid", "", 1024)
            ' Margin of 500 added on each side of the element's extent.
            Dim nRand As Double = 500

            Dim zoomAppl As NALLCOMSERVERLib.AllplApplication
            Dim zoomDoc As NALLCOMSERVERLib.AllplDocument
            zoomAppl = New NALLCOMSERVERLib.AllplApplication
            zoomDoc = New NALLCOMSERVERLib.AllplDocument
            Dim support As NALLCOMSERVERLib.CadElement
            Dim support2 As NALLCOMSERVERLib.Room
            Dim support3 As NALLCOMSERVERLib.SmartSymbolObject
            Dim supportResult As Object = Nothing
            Dim filter(,) As Integer = New Integer(1, 0) {}
            Dim ObjectFilter As NALLCOMSERVERLib.CadElementFilter
            Dim ObjectsResult As NALLCOMSERVERLib.CadElements
            Dim bla As Integer
            Dim blubb As Object

            zoomAppl = New NALLCOMSERVERLib.AllplApplication
            zoomDoc = zoomAppl.ActiveDocument

            ObjectFilter = New NALLCOMSERVERLib.CadElementFilter
            On Error Resume Next
            ' The first four characters of the component ID give the file number and everything
            ' after the seventh character gives the element number. For "0012xyz345", Right keeps
            ' "345" and Left keeps "0012", so filter(0,0) = 345 and filter(1,0) = 12, which is the
            ' element-then-file layout passed to SetFilterComponentIDs.
            filter(0, 0) = CInt(Right(componentID, Len(componentID) - 7))
            filter(1, 0) = CInt(Left(componentID, 4))
            ObjectFilter.SetFilterComponentIDs(filter)
            ObjectsResult = zoomDoc.Select(ObjectFilter)
            ' When nothing matches, the branch exits without a status and the zoomid key keeps its
            ' ID.
            If ObjectsResult.Count = 0 Then Exit Sub
            ' From here a failure jumps to label 11. Assigning an element that is not a smart
            ' symbol to support3 raises an error, and that error leads into the room handling
            ' below.
            On Error GoTo 11
            For Each support In ObjectsResult
                support3 = support
                ' Only the first matching element is used. Its bounding box entries 0 and 1 are
                ' lowered by 500 and entries 2 and 3 raised by 500 before they become the new view
                ' clipping. The refresh goes through the AllplAppl created at the start of Main,
                ' not through zoomAppl.
                zoomDoc.CadUtility.ChangeActiveViewClipping(support3.SmartSymbolInstance.BoundingBox(0) - nRand, support3.SmartSymbolInstance.BoundingBox(1) - nRand, 0, support3.SmartSymbolInstance.BoundingBox(2) + nRand, support3.SmartSymbolInstance.BoundingBox(3) + nRand, 10000)
                AllplAppl.RefreshViews()
                inidatei.WertSchreiben("ListenGenerator", "zoomid", "ok")
                Exit Sub
            Next
11:
            ' If the element is not a room either, the error jumps to label 12, which exits
            ' without writing a status. The smart symbol's error is cleared first, so that label 12
            ' handles it.
            On Error GoTo -1
            On Error GoTo 12
            For Each support In ObjectsResult
                ' GetFloorGeometry fills blubb with a two-dimensional array. The loop below reads
                ' rows 0 and 1 from column 1 up to the last column, and a bound that is still 0 is
                ' overwritten by the next value it sees.
                support2 = support
                support2.GetFloorGeometry(blubb)
                Exit For
            Next
            Dim minx As Double = 0
            Dim miny As Double = 0
            Dim maxx As Double = 0
            Dim maxy As Double = 0
            For bla = 1 To UBound(blubb, 2)
                If minx = 0 Then minx = blubb(0, bla)
                If miny = 0 Then miny = blubb(0, bla)
                If minx > blubb(0, bla) Then minx = blubb(0, bla)
                If miny < blubb(0, bla) Then miny = blubb(0, bla)
                If maxx = 0 Then maxx = blubb(1, bla)
                If maxy = 0 Then maxy = blubb(1, bla)
                If maxx > blubb(1, bla) Then maxx = blubb(1, bla)
                If maxy < blubb(1, bla) Then maxy = blubb(1, bla)
            Next
            zoomDoc.CadUtility.ChangeActiveViewClipping(minx - nRand, maxx - nRand, 0, miny + nRand, maxy + nRand, 10000)
            AllplAppl.RefreshViews()
            inidatei.WertSchreiben("ListenGenerator", "zoomid", "ok")
            Exit Sub
12:
            On Error Resume Next
            Exit Sub
        ElseIf Befehl = LCase("PrjAttrib") Then
            Dim activeProject As NALLCOMSERVERLib.AllplProject
            Dim XMLProjektAttribut As String
            Dim SchreiberXMLProjektAttribut As StreamWriter
            Dim LaufXMLProjektAttribut As Integer
            On Error Resume Next
            ' The target path comes from XMLfile; an existing file is deleted first and the new
            ' one is written from scratch.
            XMLProjektAttribut = inidatei.WertLesen("ListenGenerator", "XMLfile", "", 1024)
            If File.Exists(XMLProjektAttribut) = True Then
                File.Delete(XMLProjektAttribut)
            End If

            AllplAppl = New NALLCOMSERVERLib.AllplApplication()
            activeProject = AllplAppl.ActiveProject()
            ' The writer encodes as UTF-16, which matches the encoding named in the XML
            ' declaration on the next line.
            SchreiberXMLProjektAttribut = New StreamWriter(XMLProjektAttribut, False, System.Text.Encoding.Unicode)
            SchreiberXMLProjektAttribut.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-16" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>")
            SchreiberXMLProjektAttribut.WriteLine("<attributes>")
            SchreiberXMLProjektAttribut.WriteLine(" <header>")
            ' The header section holds eight fixed attributes taken straight from ini keys, each
            ' escaped by XMLSonderZeichen.
            SchreiberXMLProjektAttribut.WriteLine("  <attribute001>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderName</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Address1", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute001>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute002>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderAnschrift</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Address2", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute002>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute003>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderStrasse</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Street", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute003>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute004>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderOrt</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "ZIP", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute004>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute005>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderTelefon</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Phone", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute005>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute006>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderTelefax</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Fax", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute006>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute007>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderInternet</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Internet", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute007>")
            SchreiberXMLProjektAttribut.WriteLine("  <attribute008>")
            SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderEmail</name>")
            SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Email", "", 1024)) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute008>")
            ' The logo entry is written only when the Logo key names an existing file, and it
            ' stores the path rather than the image data.
            If File.Exists(inidatei.WertLesen("ListenGenerator", "Logo", "", 1024)) Then
                SchreiberXMLProjektAttribut.WriteLine("  <image>")
                SchreiberXMLProjektAttribut.WriteLine("   <name>HeaderBild</name>")
                SchreiberXMLProjektAttribut.WriteLine("   <value>" & XMLSonderZeichen(inidatei.WertLesen("ListenGenerator", "Logo", "", 1024)) & "</value>")
                SchreiberXMLProjektAttribut.WriteLine("  </image>")
            End If
            SchreiberXMLProjektAttribut.WriteLine(" </header>")
            ' Entries in the replace section are numbered by LaufXMLProjektAttribut, formatted to
            ' three digits in both the opening and closing tag. The project name becomes
            ' attribute001, the number 002, the path 003, the user 004, the computer 005, the
            ' three dates 006 to 008 and the two times 009 and 010, and the project's own
            ' attributes follow from 011.
            LaufXMLProjektAttribut = 0
            SchreiberXMLProjektAttribut.WriteLine(" <replace>")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektName") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(activeProject.Name.Trim) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektNummer") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(activeProject.Number.ToString.Trim) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Allplan_ProjektPfad") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(activeProject.Path.ToString.Trim()) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_UserName") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(System.Environment.UserName.Trim()) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_ComputerName") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(System.Environment.MachineName.Trim()) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date1") & "</name>")
            ' "D", "d", "T" and "t" are standard .NET formats whose output follows the current
            ' culture (long date, short date, long time, short time). "d.M.yy" is a fixed pattern:
            ' day and month without leading zeros, followed by a two-digit year.
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("D")) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date2") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("d")) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_Date3") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("d.M.yy")) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_Time1") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("T")) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
            SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen("Environment_Time2") & "</name>")
            SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(Now.ToString("t")) & "</value>")
            SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")

            Dim s As Object
            ' Attributes is read as a two-dimensional array with names in row 0 and values in row
            ' 1, one column per attribute; each column becomes one numbered entry.
            s = activeProject.Attributes
            For i = 0 To UBound(s, 2)
                LaufXMLProjektAttribut = LaufXMLProjektAttribut + 1
                SchreiberXMLProjektAttribut.WriteLine("  <attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
                SchreiberXMLProjektAttribut.WriteLine("  <name>" & XMLSonderZeichen(s(0, i).ToString.Trim) & "</name>")
                SchreiberXMLProjektAttribut.WriteLine("  <value>" & XMLSonderZeichen(s(1, i).ToString.Trim) & "</value>")
                SchreiberXMLProjektAttribut.WriteLine("  </attribute" & Format(LaufXMLProjektAttribut, "000") & ">")
            Next
            SchreiberXMLProjektAttribut.WriteLine(" </replace>")
            SchreiberXMLProjektAttribut.WriteLine("</attributes>")
            SchreiberXMLProjektAttribut.Close()
            ' "ok" goes to the PrjAttrib key only after the writer has been closed, so the file is
            ' complete when the status appears. Under Resume Next it is written even if a step
            ' above failed.
            inidatei.WertSchreiben("ListenGenerator", "PrjAttrib", "ok")
            activeProject = Nothing
            AllplAppl = Nothing
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Escapes the five XML special characters in text placed between tags. For example, a&lt;b
    ''' &amp; "c" becomes a&amp;lt;b &amp;amp; &amp;quot;c&amp;quot;. The function's own name holds
    ''' the running result, so if a replacement throws, the text escaped up to that point is
    ''' returned.
    ''' </summary>
    Private Function XMLSonderZeichen(ByVal nString As String) As String
        XMLSonderZeichen = nString
        Try
            ' Ampersands must be escaped first. Otherwise the entities produced by the later
            ' replacements would be escaped again, so "<" would become "&amp;lt;" instead of
            ' "&lt;".
            XMLSonderZeichen = Replace(XMLSonderZeichen, "&", "&amp;", 1, -1, CompareMethod.Text)
            XMLSonderZeichen = Replace(XMLSonderZeichen, Chr(34), "&quot;", 1, -1, CompareMethod.Text)
            XMLSonderZeichen = Replace(XMLSonderZeichen, "'", "&apos;", 1, -1, CompareMethod.Text)
            XMLSonderZeichen = Replace(XMLSonderZeichen, "<", "&lt;", 1, -1, CompareMethod.Text)
            XMLSonderZeichen = Replace(XMLSonderZeichen, ">", "&gt;", 1, -1, CompareMethod.Text)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Zooms the active view to an element or to a polygon outline and tells the caller which way
    ''' it went. 0 means nothing was zoomed, -1 that marking by the component ID failed, 1 a smart
    ''' symbol, 2 a room and 3 the polygon text. Label 10 is the single exit, reached by GoTo as
    ''' soon as one zoom succeeds.
    ''' </summary>
    Public Function ZoomenNew(ByVal NRand As Double, ByVal NXmin As Double, ByVal NXmax As Double, ByVal NYmin As Double, ByVal NYmax As Double, ByVal NbtID As String, ByVal nSVG As String) As Integer
        Dim erg As Integer = 0
        ' The ID is first tried with the marking call and the mark is cleared right away. An
        ' exception here returns -1 at once, without trying the polygon.
        If NbtID <> "" Then
            Try
                Dim AllplAppl As NALLCOMSERVERLib.AllplApplication
                Dim Include As Boolean
                AllplAppl = New NALLCOMSERVERLib.AllplApplication
                AllplAppl.ActiveDocument.CadUtility.FindAndMarkElementsByComponentID(NbtID, Include)
                AllplAppl.ActiveDocument.CadUtility.ResetMark()
            Catch ex As Exception
                erg = -1
                GoTo 10
            End Try
        End If
        Try
            If NbtID <> "" Then
                Dim AllplAppl As NALLCOMSERVERLib.AllplApplication
                Dim ActiveDoc As NALLCOMSERVERLib.AllplDocument
                Dim support As Object
                Dim suupport2 As NALLCOMSERVERLib.Room
                Dim support3 As NALLCOMSERVERLib.SmartSymbolObject
                Dim filter(,) As Integer = New Integer(1, 0) {}
                Dim ObjectFilter As NALLCOMSERVERLib.CadElementFilter
                Dim ObjectsResult As NALLCOMSERVERLib.CadElements
                Dim gef As Integer
                gef = 0
                ' Mid takes up to ten characters from the eighth on as the element number, and
                ' Left takes the first four as the file number. For "0012xyz345" that gives 345
                ' and 12.
                filter(0, 0) = CInt(Mid(NbtID, 8, 10))
                filter(1, 0) = CInt(Left(NbtID, 4))

                AllplAppl = New NALLCOMSERVERLib.AllplApplication
                ActiveDoc = AllplAppl.ActiveDocument
                ObjectFilter = New NALLCOMSERVERLib.CadElementFilter
                ObjectFilter.SetFilterComponentIDs(filter)
                ObjectsResult = ActiveDoc.Select(ObjectFilter)
                gef = ObjectsResult.Count
                If gef > 0 Then
                    Try
                        Dim minx As Integer = 0
                        Dim maxx As Integer = 0
                        Dim miny As Integer = 0
                        Dim maxy As Integer = 0
                        ' Only the first element is used. Casting it to SmartSymbolObject throws
                        ' for other element kinds, and the Catch below swallows that so the room
                        ' attempt runs next.
                        For Each support In ObjectsResult
                            support3 = support
                            Dim xy
                            xy = support3.SmartSymbolInstance.BoundingBox

                            minx = 0
                            maxx = 0
                            miny = 0
                            maxy = 0
                            ' CInt rounds the bounding box values to whole numbers before the
                            ' margin is applied.
                            minx = CInt(xy(0))
                            miny = CInt(xy(1))
                            maxx = CInt(xy(2))
                            maxy = CInt(xy(3))

                            AllplAppl.ActiveDocument.CadUtility.ChangeActiveViewClipping(minx - NRand, miny - NRand, 0, maxx + NRand, maxy + NRand, 1000)
                            Dim support2 As NALLCOMSERVERLib.AllplService
                            ' After the clipping changes, the Update_Label service runs and the
                            ' views are refreshed before returning 1.
                            support2 = New NALLCOMSERVERLib.AllplService
                            support2.Name = "Update_Label"
                            support2.Execute()
                            AllplAppl.RefreshViews()
                            erg = 1
                            GoTo 10
                        Next
                    Catch ex As Exception

                    End Try
                    Try
                        For Each support In ObjectsResult
                            ' Casting to Room throws for other element kinds; this Catch swallows
                            ' that too, and the polygon text is tried next.
                            suupport2 = support
                            Dim xyz
                            xyz = Nothing
                            suupport2.GetFloorGeometry(xyz)
                            Dim minx As Integer = 0
                            Dim maxx As Integer = 0
                            Dim miny As Integer = 0
                            Dim maxy As Integer = 0
                            ' Row 0 feeds the x bounds and row 1 the y bounds, starting at column
                            ' 1. A bound still at 0 takes the value in hand, and the comparisons
                            ' after it widen the range.
                            For bla = 1 To UBound(xyz, 2)
                                If minx = 0 Then minx = xyz(0, bla)
                                If maxx = 0 Then maxx = xyz(0, bla)
                                If minx > xyz(0, bla) Then minx = xyz(0, bla)
                                If maxx < xyz(0, bla) Then maxx = xyz(0, bla)
                                If miny = 0 Then miny = xyz(1, bla)
                                If maxy = 0 Then maxy = xyz(1, bla)
                                If miny > xyz(1, bla) Then miny = xyz(1, bla)
                                If maxy < xyz(1, bla) Then maxy = xyz(1, bla)
                            Next
                            AllplAppl.ActiveDocument.CadUtility.ChangeActiveViewClipping(minx - NRand, miny - NRand, 0, maxx + NRand, maxy + NRand, 1000)
                            Dim support2 As NALLCOMSERVERLib.AllplService
                            support2 = New NALLCOMSERVERLib.AllplService
                            support2.Name = "Update_Label"
                            support2.Execute()
                            AllplAppl.RefreshViews()
                            ' Reaching this line means a room floor outline was used, reported as
                            ' 2.
                            erg = 2
                            GoTo 10
                        Next
                    Catch ex As Exception

                    End Try
                Else
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            ' The polygon path runs when no ID was given, when the ID matched nothing, or when
            ' neither cast worked.
            If nSVG <> "" Then
                Try
                    Dim nSplitArry() As String
                    ' nSVG holds one or more polygon elements separated by null characters. Each
                    ' one is trimmed, an opening <polygon points= followed by a single quote,
                    ' backtick or double quote is cut off, and a closing quote followed by " />"
                    ' is removed, leaving only the coordinate list.
                    nSplitArry = Split(nSVG, vbNullChar, -1, CompareMethod.Text)
                    Dim point As Integer = 0
                    Dim minx As Integer = 0
                    Dim maxx As Integer = 0
                    Dim miny As Integer = 0
                    Dim maxy As Integer = 0
                    For i As Integer = 0 To UBound(nSplitArry)
                        nSplitArry(i) = nSplitArry(i).Trim
                        If Left(nSplitArry(i), "<polygon points='".Length).ToLower = "<polygon points='".ToLower Then nSplitArry(i) = Right(nSplitArry(i), nSplitArry(i).Length - "<polygon points='".Length)
                        If Left(nSplitArry(i), "<polygon points=`".Length).ToLower = "<polygon points=`".ToLower Then nSplitArry(i) = Right(nSplitArry(i), nSplitArry(i).Length - "<polygon points=`".Length)
                        If Left(nSplitArry(i), ("<polygon points=" & Chr(34)).Length).ToLower = "<polygon points=".ToLower & Chr(34) Then nSplitArry(i) = Right(nSplitArry(i), nSplitArry(i).Length - ("<polygon points=" & Chr(34)).Length)
                        If Right(nSplitArry(i), "' />".Length).ToLower = "' />".ToLower Then nSplitArry(i) = Left(nSplitArry(i), nSplitArry(i).Length - "' />".Length)
                        If Right(nSplitArry(i), "` />".Length).ToLower = "` />".ToLower Then nSplitArry(i) = Left(nSplitArry(i), nSplitArry(i).Length - "` />".Length)
                        If Right(nSplitArry(i), (Chr(34) & " />").Length).ToLower = (Chr(34) & " />").ToLower Then nSplitArry(i) = Left(nSplitArry(i), nSplitArry(i).Length - (Chr(34) & " />").Length)

                        Dim nSplitArry1() As String
                        ' The coordinates are split on single spaces and alternate between x and
                        ' y. point tracks which one comes next and restarts at x for each polygon,
                        ' while the bounds collect across all polygons. Tokens that are not
                        ' numeric are skipped without changing the alternation.
                        nSplitArry1 = Split(nSplitArry(i), " ", -1, CompareMethod.Text)
                        point = 0
                        For i1 As Integer = 0 To UBound(nSplitArry1)
                            If IsNumeric(nSplitArry1(i1)) = True Then
                                If point = 0 Then
                                    ' Two zero bounds mean unset, so the first value seeds both. y
                                    ' values are negated before they are compared. For "<polygon
                                    ' points='10 20 30 40' />", x runs from 10 to 30 and y from
                                    ' -40 to -20, so with NRand 250 the clipping becomes -240,
                                    ' -290, 0, 280, 230, 1000.
                                    If minx = 0 And maxx = 0 Then
                                        minx = CInt(nSplitArry1(i1))
                                        maxx = CInt(nSplitArry1(i1))
                                    Else
                                        If minx > CInt(nSplitArry1(i1)) Then minx = CInt(nSplitArry1(i1))
                                        If maxx < CInt(nSplitArry1(i1)) Then maxx = CInt(nSplitArry1(i1))
                                    End If
                                    point = 1
                                Else
                                    If miny = 0 And maxy = 0 Then
                                        miny = CInt(nSplitArry1(i1)) * -1
                                        maxy = CInt(nSplitArry1(i1)) * -1
                                    Else
                                        If miny > CInt(nSplitArry1(i1)) * -1 Then miny = CInt(nSplitArry1(i1)) * -1
                                        If maxy < CInt(nSplitArry1(i1)) * -1 Then maxy = CInt(nSplitArry1(i1)) * -1
                                    End If
                                    point = 0
                                End If

                            End If
                        Next
                    Next

                    Dim AllplAppl As NALLCOMSERVERLib.AllplApplication
                    AllplAppl = New NALLCOMSERVERLib.AllplApplication
                    ' The polygon zoom uses the same Update_Label service and refresh as the ID
                    ' paths, then returns 3.
                    AllplAppl.ActiveDocument.CadUtility.ChangeActiveViewClipping(minx - NRand, miny - NRand, 0, maxx + NRand, maxy + NRand, 1000)
                    Dim support2 As NALLCOMSERVERLib.AllplService
                    support2 = New NALLCOMSERVERLib.AllplService
                    support2.Name = "Update_Label"
                    support2.Execute()
                    support2 = Nothing
                    AllplAppl.RefreshViews()
                    erg = 3
                    GoTo 10
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
10:
        Return erg
    End Function

End Module
