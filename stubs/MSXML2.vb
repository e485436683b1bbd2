' Stand-in for MSXML 6.0 (COM library MSXML2), which this machine does not have: only the members
' that the program calls, done over System.Xml.
Imports System.Net.Http
Imports System.Xml

Namespace MSXML2

    Public Class IXMLDOMNode
        Friend ReadOnly Node As XmlNode

        Friend Sub New(Node As XmlNode)
            Me.Node = Node
        End Sub

        Friend Shared Function Wrap(Node As XmlNode) As IXMLDOMNode
            If Node Is Nothing Then Return Nothing
            ' Only attributes get a wrapper of their own type; an element or text node comes back
            ' as a plain IXMLDOMNode. MSXML instead gives each node the interface of its kind.
            If TypeOf Node Is XmlAttribute Then Return New IXMLDOMAttribute(Node)
            Return New IXMLDOMNode(Node)
        End Function

        Public ReadOnly Property text As String
            Get
                Return Node.InnerText
            End Get
        End Property

        Public ReadOnly Property nodeName As String
            Get
                Return Node.Name
            End Get
        End Property

        Public Property nodeValue As Object
            Get
                Return Node.Value
            End Get
            Set(value As Object)
                Node.Value = CStr(value)
            End Set
        End Property

        Public ReadOnly Property parentNode As IXMLDOMNode
            Get
                Return Wrap(Node.ParentNode)
            End Get
        End Property

        Public ReadOnly Property childNodes As IXMLDOMNodeList
            Get
                Return New IXMLDOMNodeList(Node.ChildNodes)
            End Get
        End Property

        Public ReadOnly Property hasChildNodes As Boolean
            Get
                Return Node.HasChildNodes
            End Get
        End Property

        Public ReadOnly Property attributes As IXMLDOMNamedNodeMap
            Get
                If Node.Attributes Is Nothing Then Return Nothing
                Return New IXMLDOMNamedNodeMap(Node.Attributes)
            End Get
        End Property

        Public Function selectSingleNode(queryString As String) As IXMLDOMNode
            Return Wrap(Node.SelectSingleNode(queryString))
        End Function

        Public Function selectNodes(queryString As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(Node.SelectNodes(queryString))
        End Function

        Public Function appendChild(newChild As IXMLDOMNode) As IXMLDOMNode
            Return Wrap(Node.AppendChild(newChild.Node))
        End Function
    End Class

    Public Class IXMLDOMAttribute
        Inherits IXMLDOMNode

        Friend Sub New(Node As XmlNode)
            MyBase.New(Node)
        End Sub
    End Class

    Public Class IXMLDOMNamedNodeMap
        Private ReadOnly Map As XmlAttributeCollection

        Friend Sub New(Map As XmlAttributeCollection)
            Me.Map = Map
        End Sub

        Public Function getNamedItem(name As String) As IXMLDOMNode
            Return IXMLDOMNode.Wrap(Map.GetNamedItem(name))
        End Function

        Public Function setNamedItem(newItem As IXMLDOMNode) As IXMLDOMNode
            Return IXMLDOMNode.Wrap(Map.SetNamedItem(newItem.Node))
        End Function
    End Class

    Public Class IXMLDOMNodeList
        Implements IEnumerable(Of IXMLDOMNode)
        Private ReadOnly List As XmlNodeList

        Friend Sub New(List As XmlNodeList)
            Me.List = List
        End Sub

        Public ReadOnly Property length As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property item(index As Integer) As IXMLDOMNode
            Get
                Return IXMLDOMNode.Wrap(List(index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IXMLDOMNode) Implements IEnumerable(Of IXMLDOMNode).GetEnumerator
            Return List.Cast(Of XmlNode).Select(AddressOf IXMLDOMNode.Wrap).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class DOMDocument60
        Inherits IXMLDOMNode

        Public Property async As Boolean = True

        Public Sub New()
            MyBase.New(New XmlDocument())
        End Sub

        Private ReadOnly Property Document As XmlDocument
            Get
                Return DirectCast(Node, XmlDocument)
            End Get
        End Property

        ''' <summary>
        ''' As in MSXML, text that is not XML leaves the document empty and returns False.
        ''' </summary>
        Public Function loadXML(bstrXML As String) As Boolean
            Try
                Document.LoadXml(bstrXML)
                Return True
            Catch ex As XmlException
                Document.RemoveAll()
                Return False
            End Try
        End Function

        Public Function getElementsByTagName(tagName As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(Document.GetElementsByTagName(tagName))
        End Function

        Public Function createAttribute(name As String) As IXMLDOMAttribute
            Return New IXMLDOMAttribute(Document.CreateAttribute(name))
        End Function

        Public Function importNode(node As IXMLDOMNode, deep As Boolean) As IXMLDOMNode
            Return Wrap(Document.ImportNode(node.Node, deep))
        End Function

        Public ReadOnly Property xml As String
            Get
                Return Document.OuterXml
            End Get
        End Property
    End Class

    Public Class XMLHTTP60
        Private Request As HttpRequestMessage
        Private Response As String

        ''' <summary>
        ''' varAsync is ignored, and send always blocks until the whole answer has been read. In
        ''' MSXML, an omitted or True varAsync makes send return at once.
        ''' </summary>
        Public Sub open(bstrMethod As String, bstrUrl As String, Optional varAsync As Object = Nothing)
            Request = New HttpRequestMessage(New HttpMethod(bstrMethod), bstrUrl)
        End Sub

        Public Sub send()
            Using client As New HttpClient()
                Response = client.SendAsync(Request).Result.Content.ReadAsStringAsync().Result
            End Using
        End Sub

        Public ReadOnly Property responseText As String
            Get
                Return Response
            End Get
        End Property
    End Class

End Namespace
