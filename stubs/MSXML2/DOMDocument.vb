' Stand-in for the MSXML2 COM library, which is not to be had under Mono: its DOM over System.Xml.
Imports System.Xml

''' <summary>The kind of a node (as MSXML numbers them).</summary>
Public Enum DOMNodeType
    NODE_ELEMENT = 1
End Enum

''' <summary>A node of the DOM: its name, kind, text and XML; children added and found by XPath.</summary>
Public Interface IXMLDOMNode
    ReadOnly Property nodeName As String
    ReadOnly Property baseName As String
    ReadOnly Property nodeType As DOMNodeType
    Property text As String
    ReadOnly Property xml As String
    ReadOnly Property ownerDocument As DOMDocument
    Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode
    ''' <summary>The first node the path finds (Nothing when none).</summary>
    Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
    Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList
End Interface

''' <summary>An element of the DOM.</summary>
Public Interface IXMLDOMElement
    Inherits IXMLDOMNode
End Interface

''' <summary>The nodes a path found, in document order.</summary>
Public Interface IXMLDOMNodeList
    Inherits IEnumerable
    ReadOnly Property length As Integer
    Default ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
End Interface

''' <summary>Why the last loadXML failed ("" and 0 when it did not).</summary>
Public Class IXMLDOMParseError
    Public Property reason As String = ""
    Public Property errorCode As Integer
End Class

''' <summary>The MSXML DOMDocument: loadXML reads a text (a fault goes to parseError), createElement
''' makes an element, documentElement is the root, xml the whole text.</summary>
<VBLibrary.VB6Object("MSXML2.DOMDocument")>
Public Class DOMDocument
    Implements IXMLDOMNode

    Friend ReadOnly Documento As New XmlDocument()

    Public Property async As Boolean = True
    ''' <summary>
    ''' Never read: loadXML checks only that the text is well formed, unlike MSXML, which with this
    ''' set also validates against a DTD the document declares.
    ''' </summary>
    Public Property validateOnParse As Boolean = True
    ''' <summary>With False, no external DTD or entity is fetched.</summary>
    Public Property resolveExternals As Boolean = True
    Public ReadOnly Property parseError As New IXMLDOMParseError()

    ''' <summary>Reads the XML text; False (with parseError) when it is not well formed.</summary>
    Public Function loadXML(ByVal bstrXML As String) As Boolean
        _parseError = New IXMLDOMParseError()
        Documento.XmlResolver = If(resolveExternals, New XmlUrlResolver(), Nothing)
        Try
            Documento.LoadXml(bstrXML)
            Return True
        Catch ex As XmlException
            Documento.RemoveAll()
            _parseError.reason = ex.Message
            ' Every failure gets this same code, unlike MSXML, whose errorCode varies with the
            ' kind of parse fault.
            _parseError.errorCode = -1072896760
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Read-only here, unlike MSXML, where documentElement can also be assigned to replace the
    ''' root.
    ''' </summary>
    Public ReadOnly Property documentElement As IXMLDOMElement
        Get
            Return No.De(Me, Documento.DocumentElement)
        End Get
    End Property

    Public Function createElement(ByVal tagName As String) As IXMLDOMElement
        Return No.De(Me, Documento.CreateElement(tagName))
    End Function

    Public ReadOnly Property nodeName As String Implements IXMLDOMNode.nodeName
        Get
            Return Documento.Name
        End Get
    End Property

    Public ReadOnly Property baseName As String Implements IXMLDOMNode.baseName
        Get
            Return Documento.LocalName
        End Get
    End Property

    Public ReadOnly Property nodeType As DOMNodeType Implements IXMLDOMNode.nodeType
        Get
            Return CType(XmlNodeType.Document, DOMNodeType)
        End Get
    End Property

    Public Property text As String Implements IXMLDOMNode.text
        Get
            Return Documento.InnerText
        End Get
        Set(value As String)
            Documento.InnerText = value
        End Set
    End Property

    Public ReadOnly Property xml As String Implements IXMLDOMNode.xml
        Get
            Return Documento.OuterXml
        End Get
    End Property

    Public ReadOnly Property ownerDocument As DOMDocument Implements IXMLDOMNode.ownerDocument
        Get
            Return Nothing
        End Get
    End Property

    Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNode.appendChild
        Return No.Acrescenta(Me, Documento, newChild)
    End Function

    Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements IXMLDOMNode.selectSingleNode
        Return No.De(Me, Documento.SelectSingleNode(queryString))
    End Function

    Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList Implements IXMLDOMNode.selectNodes
        Return New ListaNos(Me, Documento.SelectNodes(queryString))
    End Function
End Class

''' <summary>A node of a DOMDocument (over its XmlNode).</summary>
Friend NotInheritable Class No
    Implements IXMLDOMElement

    Private ReadOnly _documento As DOMDocument
    Friend ReadOnly NoXml As XmlNode

    Private Sub New(ByVal documento As DOMDocument, ByVal xml As XmlNode)
        _documento = documento
        NoXml = xml
    End Sub

    Friend Shared Function De(ByVal documento As DOMDocument, ByVal xml As XmlNode) As No
        Return If(xml Is Nothing, Nothing, New No(documento, xml))
    End Function

    Friend Shared Function Acrescenta(ByVal documento As DOMDocument, ByVal pai As XmlNode, ByVal filho As IXMLDOMNode) As IXMLDOMNode
        Dim no = TryCast(filho, No)
        If no Is Nothing Then Throw New ArgumentException("O nó a acrescentar não é deste DOM.", NameOf(filho))
        Dim acrescentado = pai.AppendChild(If(no.NoXml.OwnerDocument Is documento.Documento, no.NoXml, documento.Documento.ImportNode(no.NoXml, True)))
        Return De(documento, acrescentado)
    End Function

    Public ReadOnly Property nodeName As String Implements IXMLDOMNode.nodeName
        Get
            Return NoXml.Name
        End Get
    End Property

    Public ReadOnly Property baseName As String Implements IXMLDOMNode.baseName
        Get
            Return NoXml.LocalName
        End Get
    End Property

    Public ReadOnly Property nodeType As DOMNodeType Implements IXMLDOMNode.nodeType
        Get
            Return CType(NoXml.NodeType, DOMNodeType)
        End Get
    End Property

    Public Property text As String Implements IXMLDOMNode.text
        Get
            Return NoXml.InnerText
        End Get
        Set(value As String)
            NoXml.InnerText = value
        End Set
    End Property

    Public ReadOnly Property xml As String Implements IXMLDOMNode.xml
        Get
            Return NoXml.OuterXml
        End Get
    End Property

    Public ReadOnly Property ownerDocument As DOMDocument Implements IXMLDOMNode.ownerDocument
        Get
            Return _documento
        End Get
    End Property

    Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNode.appendChild
        Return Acrescenta(_documento, NoXml, newChild)
    End Function

    Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements IXMLDOMNode.selectSingleNode
        Return De(_documento, NoXml.SelectSingleNode(queryString))
    End Function

    Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList Implements IXMLDOMNode.selectNodes
        Return New ListaNos(_documento, NoXml.SelectNodes(queryString))
    End Function
End Class

Friend NotInheritable Class ListaNos
    Implements IXMLDOMNodeList

    Private ReadOnly _nos As List(Of IXMLDOMNode)

    Friend Sub New(ByVal documento As DOMDocument, ByVal nos As XmlNodeList)
        _nos = nos.Cast(Of XmlNode)().Select(Function(n) CType(No.De(documento, n), IXMLDOMNode)).ToList()
    End Sub

    Public ReadOnly Property length As Integer Implements IXMLDOMNodeList.length
        Get
            Return _nos.Count
        End Get
    End Property

    Default Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode Implements IXMLDOMNodeList.item
        Get
            Return If(index >= 0 AndAlso index < _nos.Count, _nos(index), Nothing)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _nos.GetEnumerator()
    End Function
End Class
