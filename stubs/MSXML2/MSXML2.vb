' Stand-in for the MSXML DOM (MSXML2, a Windows COM component that cannot be had here): a small
' working replacement over System.Xml, holding only the members that Migrate and DrateZa call.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Xsl

Namespace MSXML2

    Public Interface IXMLDOMNode
        ReadOnly Property attributes As IXMLDOMNamedNodeMap
        ReadOnly Property firstChild As IXMLDOMNode
        Property text As String
        ReadOnly Property nodeValue As String
        ReadOnly Property xml As String
        Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode
        Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
        Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList
    End Interface

    Public Interface IXMLDOMElement
        Inherits IXMLDOMNode
    End Interface

    Public Interface IXMLDOMAttribute
        Inherits IXMLDOMNode
    End Interface

    Public Interface IXMLDOMNodeList
        ReadOnly Property length As Integer
        Function item(ByVal index As Integer) As IXMLDOMNode
        Function nextNode() As IXMLDOMNode
    End Interface

    Public Interface IXMLDOMNamedNodeMap
        Function getNamedItem(ByVal name As String) As IXMLDOMNode
        Function setNamedItem(ByVal newItem As IXMLDOMNode) As IXMLDOMNode
    End Interface

    ''' <summary>A node of the DOM, over the System.Xml node it wraps.</summary>
    Public Class XMLDOMNode
        Implements IXMLDOMElement, IXMLDOMAttribute

        Friend ReadOnly Node As XmlNode

        Friend Sub New(ByVal node As XmlNode)
            Me.Node = node
        End Sub

        Friend Shared Function Wrap(ByVal node As XmlNode) As IXMLDOMNode
            If node Is Nothing Then Return Nothing
            Return New XMLDOMNode(node)
        End Function

        Public ReadOnly Property attributes As IXMLDOMNamedNodeMap Implements IXMLDOMNode.attributes
            Get
                If TypeOf Node Is XmlDeclaration Then Return New DeclarationAttributes(DirectCast(Node, XmlDeclaration))
                If Node.Attributes Is Nothing Then Return Nothing
                Return New XMLDOMNamedNodeMap(Node.Attributes)
            End Get
        End Property

        Public ReadOnly Property firstChild As IXMLDOMNode Implements IXMLDOMNode.firstChild
            Get
                Return Wrap(Node.FirstChild)
            End Get
        End Property

        Public Overridable Property text As String Implements IXMLDOMNode.text
            Get
                Return Node.InnerText
            End Get
            Set(ByVal value As String)
                Node.InnerText = value
            End Set
        End Property

        Public ReadOnly Property nodeValue As String Implements IXMLDOMNode.nodeValue
            Get
                Return Node.Value
            End Get
        End Property

        Public ReadOnly Property xml As String Implements IXMLDOMNode.xml
            Get
                Return Node.OuterXml
            End Get
        End Property

        Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNode.appendChild
            Node.AppendChild(DirectCast(newChild, XMLDOMNode).Node)
            Return newChild
        End Function

        ''' <summary>
        ''' Queries always run as XPath through System.Xml, whereas an MSXML2.DOMDocument reads them
        ''' as XSLPattern unless its SelectionLanguage is set to XPath.
        ''' </summary>
        Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements IXMLDOMNode.selectSingleNode
            Return Wrap(Node.SelectSingleNode(queryString))
        End Function

        Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList Implements IXMLDOMNode.selectNodes
            Return New XMLDOMNodeList(Node.SelectNodes(queryString))
        End Function
    End Class

    ''' <summary>A list of nodes, read by index or one after another with nextNode.</summary>
    Public Class XMLDOMNodeList
        Implements IXMLDOMNodeList

        Private ReadOnly nodes As New List(Of XmlNode)
        Private position As Integer = 0

        Friend Sub New(ByVal list As XmlNodeList)
            For Each node As XmlNode In list
                nodes.Add(node)
            Next
        End Sub

        Public ReadOnly Property length As Integer Implements IXMLDOMNodeList.length
            Get
                Return nodes.Count
            End Get
        End Property

        Public Function item(ByVal index As Integer) As IXMLDOMNode Implements IXMLDOMNodeList.item
            If index < 0 OrElse index >= nodes.Count Then Return Nothing
            Return XMLDOMNode.Wrap(nodes(index))
        End Function

        Public Function nextNode() As IXMLDOMNode Implements IXMLDOMNodeList.nextNode
            position += 1
            Return item(position - 1)
        End Function
    End Class

    ''' <summary>The attributes of an element.</summary>
    Public Class XMLDOMNamedNodeMap
        Implements IXMLDOMNamedNodeMap

        Private ReadOnly map As XmlAttributeCollection

        Friend Sub New(ByVal map As XmlAttributeCollection)
            Me.map = map
        End Sub

        Public Function getNamedItem(ByVal name As String) As IXMLDOMNode Implements IXMLDOMNamedNodeMap.getNamedItem
            Return XMLDOMNode.Wrap(map.GetNamedItem(name))
        End Function

        Public Function setNamedItem(ByVal newItem As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNamedNodeMap.setNamedItem
            map.SetNamedItem(DirectCast(newItem, XMLDOMNode).Node)
            Return newItem
        End Function
    End Class

    ''' <summary>
    ''' The pseudo-attributes of the XML declaration (version, encoding, standalone), which System.Xml
    ''' keeps as properties. Setting the encoding sets the one that save writes.
    ''' </summary>
    Friend Class DeclarationAttributes
        Implements IXMLDOMNamedNodeMap

        Private ReadOnly declaration As XmlDeclaration

        Friend Sub New(ByVal declaration As XmlDeclaration)
            Me.declaration = declaration
        End Sub

        Public Function getNamedItem(ByVal name As String) As IXMLDOMNode Implements IXMLDOMNamedNodeMap.getNamedItem
            ' Any name gives a node here, even one for a pseudo-attribute the declaration does not
            ' have, unlike MSXML, which returns null for an absent attribute.
            Return New DeclarationAttribute(declaration, name)
        End Function

        Public Function setNamedItem(ByVal newItem As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNamedNodeMap.setNamedItem
            Throw New NotSupportedException()
        End Function
    End Class

    Friend Class DeclarationAttribute
        Inherits XMLDOMNode

        Private ReadOnly declaration As XmlDeclaration
        Private ReadOnly name As String

        Friend Sub New(ByVal declaration As XmlDeclaration, ByVal name As String)
            MyBase.New(declaration)
            Me.declaration = declaration
            Me.name = name
        End Sub

        Public Overrides Property text As String
            Get
                Select Case name
                    Case "version" : Return declaration.Version
                    Case "encoding" : Return declaration.Encoding
                    Case Else : Return declaration.Standalone
                End Select
            End Get
            Set(ByVal value As String)
                Select Case name
                    Case "encoding" : declaration.Encoding = value
                    Case "standalone" : declaration.Standalone = value
                End Select
            End Set
        End Property
    End Class

    ''' <summary>An MSXML document: loads, builds, transforms and saves XML.</summary>
    <ProgId("MSXML2.DOMDocument")>
    Public Class DOMDocument
        Inherits XMLDOMNode

        ''' <summary>
        ''' async and resolveExternals are only stored and never read: load always parses
        ''' synchronously, and with XmlResolver set to Nothing no external resource is ever
        ''' resolved. MSXML instead returns from load before parsing ends when async is True, and
        ''' resolves external definitions when resolveExternals is True.
        ''' </summary>
        Public Property async As Boolean = True
        Public Property resolveExternals As Boolean = False

        Public Sub New()
            MyBase.New(New XmlDocument With {.XmlResolver = Nothing})
        End Sub

        Private ReadOnly Property Document As XmlDocument
            Get
                Return DirectCast(Node, XmlDocument)
            End Get
        End Property

        ''' <summary>Returns whether the file parsed; a document that does not parse is left empty.</summary>
        Public Function load(ByVal path As String) As Boolean
            Return Parse(Sub() Document.Load(path))
        End Function

        ''' <summary>Returns whether the text parsed; a document that does not parse is left empty.</summary>
        Public Function loadXML(ByVal bstrXML As String) As Boolean
            Return Parse(Sub() Document.LoadXml(bstrXML))
        End Function

        Private Function Parse(ByVal loader As Action) As Boolean
            ' Only XmlException is caught, so a missing file or another I/O error throws out of
            ' load, unlike MSXML, where load returns False and records the error in parseError.
            Try
                loader()
                Return True
            Catch ex As XmlException
                Document.RemoveAll()
                Return False
            End Try
        End Function

        ''' <summary>Writes the document in the encoding that its declaration names.</summary>
        Public Sub save(ByVal destination As String)
            Document.Save(destination)
        End Sub

        Public Function getElementsByTagName(ByVal tagName As String) As IXMLDOMNodeList
            Return New XMLDOMNodeList(Document.GetElementsByTagName(tagName))
        End Function

        Public Function createElement(ByVal tagName As String) As IXMLDOMElement
            Return New XMLDOMNode(Document.CreateElement(tagName))
        End Function

        Public Function createAttribute(ByVal name As String) As IXMLDOMAttribute
            Return New XMLDOMNode(Document.CreateAttribute(name))
        End Function

        ''' <summary>
        ''' Transforms this document with the stylesheet and loads the result into outputObject, as
        ''' written under the stylesheet's output settings: its first child is then the XML
        ''' declaration, and its white space is kept.
        ''' </summary>
        Public Sub transformNodeToObject(ByVal stylesheet As DOMDocument, ByVal outputObject As DOMDocument)
            Dim transform As New XslCompiledTransform()
            transform.Load(stylesheet.Document)
            Dim output As New StringWriter()
            Using writer As XmlWriter = XmlWriter.Create(output, transform.OutputSettings)
                transform.Transform(Document, writer)
            End Using
            outputObject.Document.PreserveWhitespace = True
            outputObject.Document.LoadXml(output.ToString())
        End Sub
    End Class

    <ProgId("MSXML2.DOMDocument.4.0")>
    Public Class DOMDocument40
        Inherits DOMDocument
    End Class

End Namespace
