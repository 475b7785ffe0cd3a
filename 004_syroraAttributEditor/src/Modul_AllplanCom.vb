Imports System.IO
Imports System.Drawing.Drawing2D

''' <summary>
''' The editor's talk with Allplan through its COM server (NALLCOMSERVERLib), as the Allplan bridge
''' does: marking elements by their component ID, handing an attribute file to Allplan's import,
''' the number and attributes of the active project; and the pictures of rooms and room groups,
''' drawn from the outline the export file carries for each element (SVGMAP, column a3).
''' </summary>
Public Module Modul_AllplanCom

    Private Function Allplan(ByRef nErr As String) As NALLCOMSERVERLib.AllplApplication
        Try
            Return New NALLCOMSERVERLib.AllplApplication
        Catch ex As Exception
            nErr = "Allplan: " & ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Marks the element with component ID nID in Allplan, or with nID "" clears the marks. As
    ''' the Allplan bridge does, the drawing file named by the first four characters of the ID is
    ''' loaded (background-active, attached to the file set first when it is not there) before
    ''' the element is marked. 1: done; 0: Allplan cannot be reached (nErr); -2: Allplan runs
    ''' without an open project; -1: the element is not found, nErr then names it with nInfo1
    ''' and nInfo2.
    ''' </summary>
    Public Function SetAllplanSelect(nID As String, ByRef nErr As String, nInfo1 As String, nInfo2 As String) As Integer
        nErr = ""
        Dim App As NALLCOMSERVERLib.AllplApplication = Allplan(nErr)
        If App Is Nothing Then Return 0
        Try
            If App.ActiveProject Is Nothing Then Return -2
        Catch ex As Exception
            nErr = ex.Message
            Return -2
        End Try
        Try
            If nID.Trim = "" Then
                App.ActiveDocument.CadUtility.ResetMark()
            Else
                DateiLaden(App, nID.Trim)
                App.ActiveDocument.CadUtility.FindAndMarkElementsByComponentID(nID.Trim, True)
            End If
            App.RefreshViews()
            Return 1
        Catch ex As Exception
            nErr = nInfo1 & " " & nID & vbNewLine & nInfo2 & vbNewLine & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Hands the attribute file nFile (allpl.xac: the ID key and the attribute name, then
    ''' component ID and value per line) to Allplan's attribute import, after loading the drawing
    ''' files of its IDs as the Allplan bridge does. 1: sent; 0: Allplan cannot be reached or
    ''' refused it (nErr).
    ''' </summary>
    Public Function SetAllplanValueString(nFile As String, ByRef nErr As String) As Integer
        nErr = ""
        If Not File.Exists(nFile) Then
            nErr = nFile
            Return 0
        End If
        Dim App As NALLCOMSERVERLib.AllplApplication = Allplan(nErr)
        If App Is Nothing Then Return 0
        Try
            For Each Zeile As String In File.ReadAllLines(nFile, System.Text.Encoding.Default)
                DateiLaden(App, Zeile.Trim)
            Next
            App.ActiveDocument.CadUtility.AVAImport(nFile, 0)
            App.RefreshViews()
            Return 1
        Catch ex As Exception
            nErr = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the drawing file whose number starts nID ("0012..." is file 12) into the active file
    ''' set: a file that is passive there becomes background-active, a file not there is attached
    ''' first. IDs without a file number (not numeric, "0000") load nothing.
    ''' </summary>
    Private Sub DateiLaden(App As NALLCOMSERVERLib.AllplApplication, nID As String)
        If nID.Length < 4 OrElse Left(nID, 4) = "0000" OrElse Not IsNumeric(Left(nID, 4)) Then Exit Sub
        Dim Nummer As Integer = CInt(Left(nID, 4))
        Dim Satz As NALLCOMSERVERLib.AllplFileSet = App.ActiveProject.ActiveFileSet
        For Each Datei As NALLCOMSERVERLib.AllplFile In Satz
            If Datei.Number = Nummer Then
                If Datei.SelectedState = NALLCOMSERVERLib.AllSelectionState.AllPassive Then
                    Satz.SetBackgroundActive(Nummer)
                    App.ApplyProject()
                End If
                Exit Sub
            End If
        Next
        Satz.Attach(Nummer)
        Satz.SetBackgroundActive(Nummer)
        App.ApplyProject()
    End Sub

    ''' <summary>
    ''' The number of Allplan's active project, -1 when Allplan cannot be reached or the number is
    ''' not a whole number.
    ''' </summary>
    Public Function GetAllplanComPrjID() As Long
        Dim Fehler As String = ""
        Dim App As NALLCOMSERVERLib.AllplApplication = Allplan(Fehler)
        If App Is Nothing Then Return -1
        Try
            Dim Nummer As String = App.ActiveProject.Number.ToString.Trim
            If IsNumeric(Nummer) Then Return CLng(Nummer)
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Writes the attributes file of the list generator (nFile, UTF-16) as the Allplan bridge's
    ''' PrjAttrib does: the header (address lines, phone, fax, internet, e-mail from nHeader(1) to
    ''' nHeader(8), the logo nHeader(9) when the file exists), then the replace list: the active
    ''' project's name, number and path (when Allplan can be reached), user, computer, date and
    ''' time, the entries of nExtra ("name|value"), and the project's attributes.
    ''' </summary>
    Public Sub GetAllplanComPrjAttrib(nFile As String, nHeader() As String, nExtra() As String)
        Dim Kopf(9) As String
        For i As Integer = 0 To 9
            Kopf(i) = If(nHeader IsNot Nothing AndAlso i <= UBound(nHeader) AndAlso nHeader(i) IsNot Nothing, nHeader(i).Trim, "")
        Next
        Dim Liste As New List(Of String())
        Dim Fehler As String = ""
        Dim App As NALLCOMSERVERLib.AllplApplication = Allplan(Fehler)
        Dim Projekt As NALLCOMSERVERLib.AllplProject = Nothing
        If App IsNot Nothing Then
            Try
                Projekt = App.ActiveProject
            Catch ex As Exception
            End Try
        End If
        If Projekt IsNot Nothing Then
            Liste.Add({"Allplan_ProjektName", Projekt.Name.Trim})
            Liste.Add({"Allplan_ProjektNummer", Projekt.Number.ToString.Trim})
            Liste.Add({"Allplan_ProjektPfad", Projekt.Path.ToString.Trim})
        End If
        Liste.Add({"Environment_UserName", Environment.UserName.Trim})
        Liste.Add({"Environment_ComputerName", Environment.MachineName.Trim})
        Liste.Add({"Environment_Date1", Now.ToString("D")})
        Liste.Add({"Environment_Date2", Now.ToString("d")})
        Liste.Add({"Environment_Date3", Now.ToString("d.M.yy")})
        Liste.Add({"Environment_Time1", Now.ToString("T")})
        Liste.Add({"Environment_Time2", Now.ToString("t")})
        If nExtra IsNot Nothing Then
            For Each Eintrag As String In nExtra
                If Eintrag Is Nothing OrElse Not Eintrag.Contains("|") Then Continue For
                Liste.Add({Eintrag.Substring(0, Eintrag.IndexOf("|"c)), Eintrag.Substring(Eintrag.IndexOf("|"c) + 1)})
            Next
        End If
        If Projekt IsNot Nothing Then
            Try
                Dim Attribute As Object = Projekt.Attributes
                For i As Integer = 0 To UBound(Attribute, 2)
                    Liste.Add({Attribute(0, i).ToString.Trim, Attribute(1, i).ToString.Trim})
                Next
            Catch ex As Exception
            End Try
        End If

        If File.Exists(nFile) Then File.Delete(nFile)
        Using w As New StreamWriter(nFile, False, System.Text.Encoding.Unicode)
            w.WriteLine("<?xml version=""1.0"" encoding=""utf-16"" standalone=""yes""?>")
            w.WriteLine("<attributes>")
            w.WriteLine(" <header>")
            Dim Namen() As String = {"", "HeaderName", "HeaderAnschrift", "HeaderStrasse", "HeaderOrt", "HeaderTelefon", "HeaderTelefax", "HeaderInternet", "HeaderEmail"}
            For i As Integer = 1 To 8
                w.WriteLine("  <attribute" & Format(i, "000") & ">")
                w.WriteLine("   <name>" & Namen(i) & "</name>")
                w.WriteLine("   <value>" & XmlText(Kopf(i)) & "</value>")
                w.WriteLine("  </attribute" & Format(i, "000") & ">")
            Next
            If Kopf(9) <> "" AndAlso File.Exists(Kopf(9)) Then
                w.WriteLine("  <image>")
                w.WriteLine("   <name>HeaderBild</name>")
                w.WriteLine("   <value>" & XmlText(Kopf(9)) & "</value>")
                w.WriteLine("  </image>")
            End If
            w.WriteLine(" </header>")
            w.WriteLine(" <replace>")
            For i As Integer = 0 To Liste.Count - 1
                w.WriteLine("  <attribute" & Format(i + 1, "000") & ">")
                w.WriteLine("  <name>" & XmlText(Liste(i)(0)) & "</name>")
                w.WriteLine("  <value>" & XmlText(Liste(i)(1)) & "</value>")
                w.WriteLine("  </attribute" & Format(i + 1, "000") & ">")
            Next
            w.WriteLine(" </replace>")
            w.WriteLine("</attributes>")
        End Using
    End Sub

    ''' <summary>
    ''' The picture of a room for the list generator: its outline (nSvg, the room's SVGMAP) filled
    ''' in Allplan colour nColor (0 to 255), with nSurroundings the outlines of the other rooms of
    ''' its drawing file around it, written as LG_Referenz\&lt;ID&gt;.png in the temporary folder. The
    ''' picture is drawn from the outline, so Allplan's view needs no time to settle (nWait1,
    ''' nWait2). nErr names an outline that cannot be read.
    ''' </summary>
    Public Sub GetImageFromRoom(nSvg As String, nID As String, nColor As Integer, nSurroundings As Boolean, nWait1 As Integer, nWait2 As Integer, ByRef nErr As String)
        Dim Umgebung As New List(Of PointF())
        If nSurroundings AndAlso dt IsNot Nothing AndAlso nID.Length >= 4 Then
            For Each Zeile As DataRow In dt.Select("a1 like '" & Left(nID, 4).Replace("'", "''") & "*' and a1 like '*" & SprachInfo("Comp_ID_Room") & "*' and a1 <> '" & nID.Replace("'", "''") & "'")
                Umgebung.AddRange(SvgPolygone(Zeile("a3").ToString))
            Next
        End If
        BildSchreiben(nID, SvgPolygone(nSvg), Umgebung, AllplanFarbe(nColor), nErr)
    End Sub

    ''' <summary>
    ''' The picture of a room group: the outlines of its rooms (nSvgs, joined by Chr(0)) filled in
    ''' one colour, written as LG_Referenz\&lt;ID&gt;.png in the temporary folder.
    ''' </summary>
    Public Sub GetImageFromRoomGroup(nSvgs As String, nID As String, nWait As Integer, ByRef nErr As String)
        Dim Polygone As New List(Of PointF())
        For Each Svg As String In Split(nSvgs, Chr(0))
            Polygone.AddRange(SvgPolygone(Svg))
        Next
        BildSchreiben(nID, Polygone, New List(Of PointF()), Color.FromArgb(120, 170, 220), nErr)
    End Sub

    Private Function SvgPolygone(nSvg As String) As List(Of PointF())
        Dim Liste As New List(Of PointF())
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(nSvg, ""), "points\s*=\s*['""`]([^'""`]*)['""`]", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim Punkte As New List(Of PointF)
            For Each Paar As String In m.Groups(1).Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim xy() As String = Paar.Split(","c)
                Dim x, y As Single
                If xy.Length = 2 AndAlso Single.TryParse(xy(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x) AndAlso Single.TryParse(xy(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, y) Then Punkte.Add(New PointF(x, y))
            Next
            If Punkte.Count >= 3 Then Liste.Add(Punkte.ToArray)
        Next
        Return Liste
    End Function

    ''' <summary>
    ''' An Allplan colour number (0 to 255) as colour: 0 black, 1 to 255 round the colour wheel.
    ''' </summary>
    Private Function AllplanFarbe(nColor As Integer) As Color
        If nColor <= 0 Then Return Color.Black
        Dim h As Double = (nColor Mod 256) / 256.0 * 6
        Dim i As Integer = CInt(Math.Floor(h)) Mod 6
        Dim f As Double = h - Math.Floor(h)
        Dim q As Integer = CInt(255 * (1 - f)), t As Integer = CInt(255 * f)
        Select Case i
            Case 0 : Return Color.FromArgb(255, t, 0)
            Case 1 : Return Color.FromArgb(q, 255, 0)
            Case 2 : Return Color.FromArgb(0, 255, t)
            Case 3 : Return Color.FromArgb(0, q, 255)
            Case 4 : Return Color.FromArgb(t, 0, 255)
            Case Else : Return Color.FromArgb(255, 0, q)
        End Select
    End Function

    Private Sub BildSchreiben(nID As String, nPolygone As List(Of PointF()), nUmgebung As List(Of PointF()), nFarbe As Color, ByRef nErr As String)
        If nPolygone.Count = 0 Then
            nErr = nID & ": SVGMAP"
            Exit Sub
        End If
        Dim Alle As New List(Of PointF)
        For Each p As PointF() In nPolygone.Concat(nUmgebung)
            Alle.AddRange(p)
        Next
        Dim minX As Single = Alle.Min(Function(p) p.X), maxX As Single = Alle.Max(Function(p) p.X)
        Dim minY As Single = Alle.Min(Function(p) p.Y), maxY As Single = Alle.Max(Function(p) p.Y)
        Const Groesse As Integer = 400, Rand As Integer = 10
        Dim Massstab As Single = (Groesse - 2 * Rand) / Math.Max(Math.Max(maxX - minX, maxY - minY), 0.001F)
        Dim Ordner As String = Folder_Temp & "\" & LG_Referenz
        If Not Directory.Exists(Ordner) Then Directory.CreateDirectory(Ordner)
        Using Bild As New Bitmap(Groesse, Groesse), g As Graphics = Graphics.FromImage(Bild)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(Color.White)
            Dim Umrechnen = Function(p As PointF()) p.Select(Function(q) New PointF(Rand + (q.X - minX) * Massstab, Groesse - Rand - (q.Y - minY) * Massstab)).ToArray
            For Each p As PointF() In nUmgebung
                g.DrawPolygon(Pens.Gray, Umrechnen(p))
            Next
            Using Pinsel As New SolidBrush(nFarbe)
                For Each p As PointF() In nPolygone
                    g.FillPolygon(Pinsel, Umrechnen(p))
                    g.DrawPolygon(Pens.Black, Umrechnen(p))
                Next
            End Using
            Dim Name As String = nID
            For Each c As Char In Path.GetInvalidFileNameChars
                Name = Name.Replace(c, "_"c)
            Next
            Using Datei As New FileStream(Ordner & "\" & Name & ".png", FileMode.Create)
                Bild.Save(Datei, Imaging.ImageFormat.Png)
            End Using
        End Using
    End Sub

End Module
