Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

' The texts of the user interface, kept in this part of Modul_Allgemein (callers also write
' Modul_Allgemein.SprachInfo). They come from the language file Sprache\<SpracheXML>.xml beside
' the program (SpracheXML is the language code, e.g. "deu"), in the form
' <Sprache><T id="9">text</T>...</Sprache>, where id is a number or a name.
Partial Module Modul_Allgemein

    Private SprachTexte As Dictionary(Of String, String)
    Private SprachTexteVon As String

    ''' <summary>
    ''' Returns the text for Key (an Integer or a String). %1% to %6% in the text are replaced by
    ''' Wert1 to Wert6. A key missing from the language file gives Vorgabe, or the key itself when
    ''' Vorgabe is empty. The file is read at the first call and again only when SpracheXML changes.
    ''' </summary>
    Public Function SprachInfo(Key As Object, Optional Vorgabe As String = "",
                               Optional Wert1 As String = "", Optional Wert2 As String = "",
                               Optional Wert3 As String = "", Optional Wert4 As String = "",
                               Optional Wert5 As String = "", Optional Wert6 As String = "") As String
        If SprachTexte Is Nothing OrElse SprachTexteVon <> SpracheXML Then SprachLaden()

        Dim Text As String = Nothing
        If Not SprachTexte.TryGetValue(CStr(Key), Text) Then
            Text = If(Vorgabe <> "", Vorgabe, CStr(Key))
        End If

        ' One pass, so a value that itself holds "%2%" is not replaced again.
        Dim Werte() As String = {Wert1, Wert2, Wert3, Wert4, Wert5, Wert6}
        Return Regex.Replace(Text, "%([1-6])%", Function(m) If(Werte(CInt(m.Groups(1).Value) - 1), ""))
    End Function

    ''' <summary>
    ''' Reads the language file into SprachTexte. A missing or unreadable file leaves the table
    ''' empty, so every text shows its key.
    ''' </summary>
    Private Sub SprachLaden()
        SprachTexte = New Dictionary(Of String, String)
        SprachTexteVon = SpracheXML
        Try
            ' The program folder (also the folder of a test run), not the folder of a shadow copy.
            Dim Datei As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c) & "\Sprache\" & SpracheXML & ".xml"
            If Not File.Exists(Datei) Then Exit Sub
            Dim SprachXml As New XmlDocument
            SprachXml.Load(Datei)
            For Each Knoten As XmlNode In SprachXml.SelectNodes("/Sprache/T")
                SprachTexte(Knoten.Attributes("id").Value.Trim) = Knoten.InnerText
            Next
        Catch ex As Exception
            Debug.Print("SprachLaden: " & ex.Message)
        End Try
    End Sub

End Module
