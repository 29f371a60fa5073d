' Stand-in for the MSXML2 COM library (ServerXMLHTTP and DOMDocument40), which cannot be had
' without COM. Only the members Shipping.ReturnUPSShipQuote calls, over System.Net and System.Xml.
Namespace MSXML2

    Public Interface IXMLDOMNode
        ReadOnly Property text As String
        Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
    End Interface

    Public Interface IXMLDOMNodeList
        Inherits IEnumerable
    End Interface

    Public Interface ServerXMLHTTP
        Sub setTimeouts(ByVal resolveTimeout As Integer, ByVal connectTimeout As Integer, ByVal sendTimeout As Integer, ByVal receiveTimeout As Integer)
        Sub open(ByVal bstrMethod As String, ByVal bstrUrl As String, ByVal varAsync As Boolean)
        Sub setRequestHeader(ByVal bstrHeader As String, ByVal bstrValue As String)
        Sub send(ByVal varBody As String)
        ReadOnly Property responseXML As Object
    End Interface

    Public Interface DOMDocument40
        Property async As Boolean
        Property validateOnParse As Boolean
        Property resolveExternals As Boolean
        Property preserveWhiteSpace As Boolean
        Function load(ByVal xmlSource As Object) As Boolean
        Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList
        Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
    End Interface

    Public Class ServerXMLHTTPClass
        Implements ServerXMLHTTP

        Private request As Net.HttpWebRequest
        Private timeout As Integer = 30000
        Private response As XmlDocument

        Public Sub setTimeouts(ByVal resolveTimeout As Integer, ByVal connectTimeout As Integer, ByVal sendTimeout As Integer, ByVal receiveTimeout As Integer) Implements ServerXMLHTTP.setTimeouts
            ' Only the larger of the connect and receive timeouts is kept, e.g. (5000, 60000,
            ' 10000, 30000) gives 60000 ms, and open reads it, so this must come first. The real
            ' ServerXMLHTTP applies each of the four timeouts separately.
            timeout = Math.Max(connectTimeout, receiveTimeout)
        End Sub

        Public Sub open(ByVal bstrMethod As String, ByVal bstrUrl As String, ByVal varAsync As Boolean) Implements ServerXMLHTTP.open
            ' varAsync is ignored and send always blocks, unlike ServerXMLHTTP, which sends
            ' asynchronously when it is True.
            request = CType(Net.WebRequest.Create(bstrUrl), Net.HttpWebRequest)
            request.Method = bstrMethod
            request.Timeout = timeout
        End Sub

        Public Sub setRequestHeader(ByVal bstrHeader As String, ByVal bstrValue As String) Implements ServerXMLHTTP.setRequestHeader
            If String.Compare(bstrHeader, "Content-Type", True) = 0 Then
                request.ContentType = bstrValue
            Else
                request.Headers(bstrHeader) = bstrValue
            End If
        End Sub

        Public Sub send(ByVal varBody As String) Implements ServerXMLHTTP.send
            Dim body As Byte() = Text.Encoding.UTF8.GetBytes(varBody)
            Using stream As IO.Stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
            ' An HTTP error status makes GetResponse throw a WebException here. ServerXMLHTTP
            ' instead completes send and reports the code in its status property.
            Using reply As Net.WebResponse = request.GetResponse()
                response = New XmlDocument
                Try
                    response.Load(reply.GetResponseStream())
                Catch ex As XmlException
                    ' Like MSXML, a body that is not XML leaves an empty document.
                    response = New XmlDocument
                End Try
            End Using
        End Sub

        Public ReadOnly Property responseXML As Object Implements ServerXMLHTTP.responseXML
            Get
                Return response
            End Get
        End Property
    End Class

    Public Class DOMDocument40Class
        Implements DOMDocument40

        Private document As New XmlDocument

        Public Property async As Boolean Implements DOMDocument40.async
        Public Property validateOnParse As Boolean Implements DOMDocument40.validateOnParse
        Public Property resolveExternals As Boolean Implements DOMDocument40.resolveExternals

        Public Property preserveWhiteSpace As Boolean Implements DOMDocument40.preserveWhiteSpace
            Get
                Return document.PreserveWhitespace
            End Get
            Set(ByVal value As Boolean)
                document.PreserveWhitespace = value
            End Set
        End Property

        ' Loads another document (a responseXML). False when it holds no XML.
        Public Function load(ByVal xmlSource As Object) As Boolean Implements DOMDocument40.load
            Try
                ' Only an XmlDocument is accepted; a URL, path or stream, which DOMDocument40.load
                ' also takes, fails the cast and gives False.
                document.LoadXml(CType(xmlSource, XmlDocument).OuterXml)
                Return document.DocumentElement IsNot Nothing
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList Implements DOMDocument40.selectNodes
            Return New NodeList(document.SelectNodes(queryString))
        End Function

        Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements DOMDocument40.selectSingleNode
            Return Node.Wrap(document.SelectSingleNode(queryString))
        End Function
    End Class

    Friend Class Node
        Implements IXMLDOMNode

        Private ReadOnly inner As XmlNode

        Private Sub New(ByVal inner As XmlNode)
            Me.inner = inner
        End Sub

        Friend Shared Function Wrap(ByVal inner As XmlNode) As IXMLDOMNode
            If inner Is Nothing Then Return Nothing
            Return New Node(inner)
        End Function

        Public ReadOnly Property text As String Implements IXMLDOMNode.text
            Get
                Return inner.InnerText
            End Get
        End Property

        Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements IXMLDOMNode.selectSingleNode
            Return Wrap(inner.SelectSingleNode(queryString))
        End Function
    End Class

    Friend Class NodeList
        Implements IXMLDOMNodeList

        Private ReadOnly inner As XmlNodeList

        Friend Sub New(ByVal inner As XmlNodeList)
            Me.inner = inner
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim nodes As New ArrayList
            For Each item As XmlNode In inner
                nodes.Add(Node.Wrap(item))
            Next
            Return nodes.GetEnumerator()
        End Function
    End Class

End Namespace
