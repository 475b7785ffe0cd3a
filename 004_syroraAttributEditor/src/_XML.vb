Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' Reading and writing XML by path. A path names child elements by their local name, joined with
''' "\" (e.g. "pos-eigenschaften\langtext"); names match without regard to case and namespace, and
''' the first match is taken at each step. An empty path is the node itself. A path that does not
''' resolve gives Nothing, or the caller's default.
''' </summary>
Public Module _XML

    ''' <summary>
    ''' What XML_getValueString returns of the node: its text, its inner XML, or its inner XML as
    ''' plain text (line breaks and paragraph ends become line ends, the other tags are dropped, the
    ''' entities decoded).
    ''' </summary>
    Public Enum XML_Attribut As Integer
        InnerText = 0
        InnerXML = 1
        InnerXML2Text = 2
    End Enum

    Public Function XML_getNode(nNode As XmlNode, nPath As String) As XmlNode
        If nNode Is Nothing Then Return Nothing
        Dim Knoten As XmlNode = nNode
        If nPath Is Nothing OrElse nPath.Trim = "" Then Return Knoten
        For Each Name As String In nPath.Split({"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim Gefunden As XmlNode = Nothing
            For Each Kind As XmlNode In Knoten.ChildNodes
                If Kind.NodeType = XmlNodeType.Element AndAlso String.Equals(Kind.LocalName, Name.Trim, StringComparison.OrdinalIgnoreCase) Then
                    Gefunden = Kind
                    Exit For
                End If
            Next
            If Gefunden Is Nothing Then Return Nothing
            Knoten = Gefunden
        Next
        Return Knoten
    End Function

    Public Function XML_getValueString(nNode As XmlNode, nPath As String, nArt As XML_Attribut, nDefault As String) As String
        Dim Knoten As XmlNode = XML_getNode(nNode, nPath)
        If Knoten Is Nothing Then Return nDefault
        Select Case nArt
            Case XML_Attribut.InnerXML
                Return Knoten.InnerXml
            Case XML_Attribut.InnerXML2Text
                Dim Text As String = Regex.Replace(Knoten.InnerXml, "<\s*br\s*/?\s*>|</\s*p\s*>", vbCrLf, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, "<[^>]*>", "")
                Return System.Net.WebUtility.HtmlDecode(Text).Trim
            Case Else
                Return Knoten.InnerText
        End Select
    End Function

    ''' <summary>
    ''' The node's text as a number. XML writes "." as its decimal mark; nDecimalChar is the mark of
    ''' the current culture that it is turned into before converting.
    ''' </summary>
    Public Function XML_getValueDouble(nDecimalChar As String, nNode As XmlNode, nPath As String, nDefault As Double) As Double
        Dim Knoten As XmlNode = XML_getNode(nNode, nPath)
        If Knoten Is Nothing Then Return nDefault
        Dim Text As String = Knoten.InnerText.Trim
        If Text = "" Then Return nDefault
        Dim Wert As Double
        If Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, Wert) Then Return Wert
        Text = Text.Replace(".", nDecimalChar)
        If IsNumeric(Text) Then Return CDbl(Text)
        Return nDefault
    End Function

    Public Function XML_getAttributString(nNode As XmlNode, nName As String, nDefault As String) As String
        If nNode Is Nothing OrElse nNode.Attributes Is Nothing Then Return nDefault
        For Each Attribut As XmlAttribute In nNode.Attributes
            If String.Equals(Attribut.Name, nName, StringComparison.OrdinalIgnoreCase) Then Return Attribut.Value
        Next
        Return nDefault
    End Function

    ''' <summary>
    ''' Sets the attribute, adding it when the element does not have it yet.
    ''' </summary>
    Public Sub XML_setAttributString(nNode As XmlNode, nName As String, nValue As String)
        If nNode Is Nothing OrElse nNode.NodeType <> XmlNodeType.Element Then Exit Sub
        CType(nNode, XmlElement).SetAttribute(nName, nValue)
    End Sub

End Module
