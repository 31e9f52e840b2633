' Stand-in for MSXML's COM objects (namespaces MSXML and MSXML2), which can't be had here. It
' holds only the members SPMigration calls and hands the work on to System.Xml and System.Net.
' CreateObject finds its classes by the ProgId attributes below.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace MSXML

    Public Class IXMLDOMNode
        Friend ReadOnly Node As XmlNode

        Friend Sub New(ByVal node As XmlNode)
            Me.Node = node
        End Sub

        Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode
            Node.AppendChild(newChild.Node)
            Return newChild
        End Function

        Public ReadOnly Property firstChild() As IXMLDOMNode
            Get
                Return If(Node.FirstChild Is Nothing, Nothing, New IXMLDOMNode(Node.FirstChild))
            End Get
        End Property

        Public ReadOnly Property data() As String
            Get
                Return Node.Value
            End Get
        End Property

        Public ReadOnly Property text() As String
            Get
                Return Node.InnerText
            End Get
        End Property

        ''' <summary>Matches the element name as written, prefix included ("a:response").</summary>
        Public Function getElementsByTagName(ByVal tagName As String) As IXMLDOMNodeList
            Dim found As XmlNodeList
            If TypeOf Node Is XmlDocument Then
                found = DirectCast(Node, XmlDocument).GetElementsByTagName(tagName)
            Else
                found = DirectCast(Node, XmlElement).GetElementsByTagName(tagName)
            End If
            Return New IXMLDOMNodeList(found)
        End Function
    End Class

    Public Class IXMLDOMElement
        Inherits IXMLDOMNode

        Friend Sub New(ByVal node As XmlNode)
            MyBase.New(node)
        End Sub
    End Class

    Public Class IXMLDOMProcessingInstruction
        Inherits IXMLDOMNode

        Friend Sub New(ByVal node As XmlNode)
            MyBase.New(node)
        End Sub
    End Class

    Public Class IXMLDOMText
        Inherits IXMLDOMNode

        Friend Sub New(ByVal node As XmlNode)
            MyBase.New(node)
        End Sub
    End Class

    Public Class IXMLDOMNodeList
        Private ReadOnly nodes As XmlNodeList
        Private position As Integer

        Friend Sub New(ByVal nodes As XmlNodeList)
            Me.nodes = nodes
        End Sub

        Public ReadOnly Property length() As Integer
            Get
                Return nodes.Count
            End Get
        End Property

        Default Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
            Get
                Return If(index < nodes.Count, New IXMLDOMNode(nodes(index)), Nothing)
            End Get
        End Property

        Public Function nextNode() As IXMLDOMNode
            position += 1
            Return item(position - 1)
        End Function
    End Class

    <ProgId("Microsoft.XMLDOM")>
    Public Class DOMDocument
        Inherits IXMLDOMNode

        Public Sub New()
            MyBase.New(New XmlDocument())
        End Sub

        Private ReadOnly Property Document() As XmlDocument
            Get
                Return DirectCast(Node, XmlDocument)
            End Get
        End Property

        Public Function createProcessingInstruction(ByVal target As String, ByVal data As String) As IXMLDOMProcessingInstruction
            Return New IXMLDOMProcessingInstruction(Document.CreateProcessingInstruction(target, data))
        End Function

        ''' <summary>Type 1 is an element.</summary>
        Public Function createNode(ByVal type As Object, ByVal name As String, ByVal namespaceURI As String) As IXMLDOMNode
            ' Whatever the type, the node comes back as an IXMLDOMElement; MSXML returns an object
            ' of the kind that the type names.
            Return New IXMLDOMElement(Document.CreateNode(CType(type, XmlNodeType), name, namespaceURI))
        End Function

        Public Function createTextNode(ByVal data As String) As IXMLDOMText
            Return New IXMLDOMText(Document.CreateTextNode(data))
        End Function

        Public Property documentElement() As IXMLDOMElement
            Get
                Return If(Document.DocumentElement Is Nothing, Nothing, New IXMLDOMElement(Document.DocumentElement))
            End Get
            Set(ByVal value As IXMLDOMElement)
                If Document.DocumentElement Is Nothing Then
                    Document.AppendChild(value.Node)
                Else
                    Document.ReplaceChild(value.Node, Document.DocumentElement)
                End If
            End Set
        End Property

        Friend ReadOnly Property xml() As String
            Get
                Return Document.OuterXml
            End Get
        End Property

        ''' <summary>Like MSXML, a reply that is no XML gives an empty document.</summary>
        Friend Shared Function Parse(ByVal text As String) As DOMDocument
            Dim result As New DOMDocument
            Try
                result.Document.LoadXml(text)
            Catch ex As XmlException
            End Try
            Return result
        End Function
    End Class

    Public Class XMLHTTPRequest
        Private method, url, user, password As String
        Private ReadOnly headers As New List(Of String())
        Private responseBody As String = ""

        ''' <summary>
        ''' The async argument is never read, so send always blocks until the reply has arrived;
        ''' MSXML with async True returns at once and fills the reply later.
        ''' </summary>
        Public Sub open(ByVal method As String, ByVal url As String, Optional ByVal async As Object = False, Optional ByVal user As Object = Nothing, Optional ByVal password As Object = Nothing)
            Me.method = method
            Me.url = url
            Me.user = CStr(user)
            Me.password = CStr(password)
            headers.Clear()
        End Sub

        Public Sub setRequestHeader(ByVal header As String, ByVal value As String)
            headers.Add(New String() {header, value})
        End Sub

        ''' <summary>Sends the request; an HTTP error status is a reply like any other.</summary>
        Public Sub send(Optional ByVal body As Object = Nothing)
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = method
            If Not String.IsNullOrEmpty(user) Then request.Credentials = New NetworkCredential(user, password)
            For Each h As String() In headers
                If String.Equals(h(0), "Content-Type", StringComparison.OrdinalIgnoreCase) Then
                    request.ContentType = h(1)
                Else
                    request.Headers(h(0)) = h(1)
                End If
            Next
            Dim text As String = If(TypeOf body Is DOMDocument, DirectCast(body, DOMDocument).xml, CStr(body))
            If Not String.IsNullOrEmpty(text) Then
                Using stream As Stream = request.GetRequestStream()
                    Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
                    stream.Write(bytes, 0, bytes.Length)
                End Using
            End If
            Dim response As HttpWebResponse
            Try
                response = CType(request.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                response = CType(ex.Response, HttpWebResponse)
            End Try
            Using reader As New StreamReader(response.GetResponseStream())
                responseBody = reader.ReadToEnd()
            End Using
            response.Close()
        End Sub

        Public ReadOnly Property responseText() As String
            Get
                Return responseBody
            End Get
        End Property

        ''' <summary>
        ''' Parsed from the body whatever the reply's Content-Type is; MSXML fills responseXML only
        ''' for a reply it takes to be XML.
        ''' </summary>
        Public ReadOnly Property responseXML() As DOMDocument
            Get
                Return DOMDocument.Parse(responseBody)
            End Get
        End Property
    End Class

    <ProgId("Microsoft.XMLHTTP")>
    Public Class XMLHTTPRequestClass
        Inherits XMLHTTPRequest
    End Class

End Namespace

Namespace MSXML2

    <ProgId("Msxml2.DOMDocument.6.0")>
    Public Class DOMDocument60
        Inherits MSXML.DOMDocument
    End Class

    Public Class XMLHTTP40
        Inherits MSXML.XMLHTTPRequest
    End Class

End Namespace
