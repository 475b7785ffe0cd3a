''' <summary>
''' Makes a copy of an XML document without namespaces, so that elements can be found by their
''' plain names: every element and attribute keeps only its local name, and the attributes whose
''' names are listed (separated by "|", e.g. "xmlns|xsi|schemaLocation") or that belong to the
''' namespace nXmlnsUri (the namespace declarations) are left out.
''' </summary>
Public Class NamespaceStripper

    Private ReadOnly XmlnsUri As String
    Private ReadOnly Weglassen As List(Of String)

    Public Sub New(nXmlnsUri As String, nAttributes As String)
        XmlnsUri = nXmlnsUri
        Weglassen = New List(Of String)(Split(nAttributes.ToLower, "|"))
    End Sub

    Public Function StripNamespace(nDoc As XmlDocument) As XmlDocument
        Dim Neu As New XmlDocument
        Neu.PreserveWhitespace = nDoc.PreserveWhitespace
        For Each Knoten As XmlNode In nDoc.ChildNodes
            If Knoten.NodeType = XmlNodeType.XmlDeclaration Then
                Neu.AppendChild(Neu.ImportNode(Knoten, False))
            ElseIf Knoten.NodeType = XmlNodeType.Element Then
                Neu.AppendChild(Kopieren(Neu, Knoten))
            End If
        Next
        Return Neu
    End Function

    Private Function Kopieren(nDoc As XmlDocument, nKnoten As XmlNode) As XmlNode
        Select Case nKnoten.NodeType
            Case XmlNodeType.Element
                Dim Element As XmlElement = nDoc.CreateElement(nKnoten.LocalName)
                For Each Attribut As XmlAttribute In nKnoten.Attributes
                    If Attribut.NamespaceURI = XmlnsUri Then Continue For
                    If Weglassen.Contains(Attribut.LocalName.ToLower) OrElse Weglassen.Contains(Attribut.Prefix.ToLower) Then Continue For
                    Element.SetAttribute(Attribut.LocalName, Attribut.Value)
                Next
                For Each Kind As XmlNode In nKnoten.ChildNodes
                    Dim Kopie As XmlNode = Kopieren(nDoc, Kind)
                    If Kopie IsNot Nothing Then Element.AppendChild(Kopie)
                Next
                Return Element
            Case XmlNodeType.Text, XmlNodeType.Whitespace, XmlNodeType.SignificantWhitespace, XmlNodeType.CDATA
                Return nDoc.ImportNode(nKnoten, False)
            Case Else
                Return Nothing
        End Select
    End Function

End Class
