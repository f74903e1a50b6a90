' Stand-in for OneSource.File.XML from the maker's shared OneSource library, which no registry
' serves. It holds only the members that ReportPackage.vb calls, and works on a real XML file:
' every change is written to disk at once, so callers never call a save method.
Namespace OneSource.File

    Public Class XML
        Private m_FileName As String
        Private m_NamespaceURI As String
        Private m_Document As New XmlDocument

        ''' <summary>
        ''' Opens FileName when it exists. NamespaceURI is the namespace of the elements this
        ''' instance creates; "" creates them in no namespace.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal NamespaceURI As String)
            m_FileName = FileName
            m_NamespaceURI = NamespaceURI
            m_Document.PreserveWhitespace = True
            If IO.File.Exists(FileName) Then m_Document.Load(FileName)
        End Sub

        ''' <summary>
        ''' Starts the file anew with an empty root element.
        ''' </summary>
        Public Sub Create(ByVal RootName As String)
            m_Document.RemoveAll()
            m_Document.AppendChild(m_Document.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            m_Document.AppendChild(m_Document.CreateElement(RootName, m_NamespaceURI))
            Write()
        End Sub

        ''' <summary>
        ''' Adds an element NodeName under the node at ParentXPath, with the attribute
        ''' AttributeName set to AttributeValue unless AttributeName is "".
        ''' </summary>
        Public Sub CreateXPath(ByVal NodeName As String, ByVal ParentXPath As String, ByVal AttributeName As String, ByVal AttributeValue As String)
            Dim Element As XmlElement = m_Document.CreateElement(NodeName, m_NamespaceURI)
            If AttributeName <> "" Then Element.SetAttribute(AttributeName, AttributeValue)
            XPathQuery(ParentXPath).AppendChild(Element)
            Write()
        End Sub

        ''' <summary>
        ''' Appends Text to the text of the node at XPath.
        ''' </summary>
        Public Sub AppendNode(ByVal XPath As String, ByVal Text As String)
            XPathQuery(XPath).AppendChild(m_Document.CreateTextNode(Text))
            Write()
        End Sub

        ''' <summary>
        ''' Sets the attribute AttributeName of the node at XPath, adding it when missing.
        ''' </summary>
        Public Sub CreateAttribute(ByVal XPath As String, ByVal AttributeName As String, ByVal Value As String)
            CType(XPathQuery(XPath), XmlElement).SetAttribute(AttributeName, Value)
            Write()
        End Sub

        ''' <summary>
        ''' The first node that XPath selects, or Nothing.
        ''' </summary>
        Public Function XPathQuery(ByVal XPath As String) As XmlNode
            Return m_Document.SelectSingleNode(XPath)
        End Function

        ''' <summary>
        ''' The value of the attribute AttributeName on the node at XPath, or DefaultValue when the
        ''' node or the attribute is missing.
        ''' </summary>
        Public Function GetConfigValue(ByVal XPath As String, ByVal AttributeName As String, ByVal DefaultValue As String) As String
            Dim Node As XmlNode = XPathQuery(XPath)
            If Node Is Nothing OrElse Node.Attributes.ItemOf(AttributeName) Is Nothing Then Return DefaultValue
            Return Node.Attributes.ItemOf(AttributeName).Value
        End Function

        ''' <summary>
        ''' Drops the characters that an XML 1.0 file cannot hold. Everything else is kept as it
        ''' is: the writer escapes markup, ampersands and quotes, and the reader restores them.
        ''' </summary>
        Public Shared Function MakeSafeXML(ByVal Text As String) As String
            Dim Safe As New System.Text.StringBuilder(Text.Length)
            For Index As Integer = 0 To Text.Length - 1
                If XmlConvert.IsXmlChar(Text(Index)) OrElse Char.IsSurrogatePair(Text, Index) OrElse (Index > 0 AndAlso Char.IsSurrogatePair(Text, Index - 1)) Then Safe.Append(Text(Index))
            Next
            Return Safe.ToString()
        End Function

        ' Line breaks are written as character references so that reading the file back keeps
        ' carriage returns, which a reader would otherwise turn into plain line feeds.
        Private Sub Write()
            Dim Settings As New XmlWriterSettings
            Settings.NewLineHandling = NewLineHandling.Entitize
            Using Writer As XmlWriter = XmlWriter.Create(m_FileName, Settings)
                m_Document.Save(Writer)
            End Using
        End Sub
    End Class

End Namespace
