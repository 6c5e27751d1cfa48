' Stand-in for the search web service that MyEbaySearch1.Service1 calls (SOAP 1.1, document/literal
' wrapped) and for the host of its listings' pictures. Every answer is worked out from the call's
' arguments and catalogue.xml, read at start from beside this program.
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Answers SOAP calls and picture requests on one background thread, one request at a time. A POST
''' goes to Answer, which reads the call's name and arguments, lets Dispatch build the result from
''' the catalogue, and wraps it in a response envelope, or in a fault with status 500 when building
''' it throws. Any other request is served a PNG from the pictures folder under /ebay/pictures/,
''' else a 404. Hit counts live only in memory, so they grow over the life of the process and start
''' again at each run.
''' </summary>
Public Class SearchServer
    Private Const SERVICE_NS As String = "http://tempuri.org/Search/Service1"
    Private Const SOAP_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const PICTURES As String = "http://search.example/ebay/pictures/"

    Private mFolder As String
    Private mCatalogue As New DataSet
    Private mHits As New Dictionary(Of String, Integer)
    Private mListener As New HttpListener

    Public Sub New(ByVal Port As Integer)
        mFolder = Path.GetDirectoryName(GetType(SearchServer).Assembly.Location)
        mCatalogue.ReadXml(Path.Combine(mFolder, "catalogue.xml"))
        ' Requests come through a proxy with the service's own host name, so any host is taken.
        mListener.Prefixes.Add("http://*:" & Port & "/")
    End Sub

    Public Sub Start()
        mListener.Start()
        Dim t As New Threading.Thread(AddressOf Serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim ctx As HttpListenerContext = mListener.GetContext()
            Try
                If ctx.Request.HttpMethod = "POST" Then
                    Answer(ctx)
                Else
                    SendPicture(ctx)
                End If
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Private Sub SendPicture(ByVal ctx As HttpListenerContext)
        Dim file As String = Path.Combine(mFolder, "pictures", Path.GetFileName(ctx.Request.Url.AbsolutePath))
        If Not ctx.Request.Url.AbsolutePath.StartsWith("/ebay/pictures/") OrElse Not IO.File.Exists(file) Then
            ctx.Response.StatusCode = 404
            Exit Sub
        End If
        Dim bytes() As Byte = IO.File.ReadAllBytes(file)
        ctx.Response.ContentType = "image/png"
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    ' The call is the element inside the envelope's Body and its arguments are that element's children.
    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim request As New XmlDocument
        request.Load(ctx.Request.InputStream)
        Dim ns As New XmlNamespaceManager(request.NameTable)
        ns.AddNamespace("soap", SOAP_NS)
        Dim operation As XmlNode = request.SelectSingleNode("/soap:Envelope/soap:Body/*", ns)
        Dim args As New Dictionary(Of String, String)
        For Each arg As XmlNode In operation.ChildNodes
            args(arg.LocalName) = arg.InnerText
        Next

        Dim result As Object = Nothing
        Dim fault As String = Nothing
        Try
            result = Dispatch(operation, args)
        Catch ex As Exception
            fault = ex.Message
        End Try

        ctx.Response.ContentType = "text/xml; charset=utf-8"
        If fault IsNot Nothing Then ctx.Response.StatusCode = 500
        Dim w As XmlWriter = XmlWriter.Create(ctx.Response.OutputStream, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
        w.WriteStartElement("soap", "Envelope", SOAP_NS)
        w.WriteStartElement("soap", "Body", SOAP_NS)
        If fault Is Nothing Then
            w.WriteStartElement(operation.LocalName & "Response", SERVICE_NS)
            w.WriteStartElement(operation.LocalName & "Result", SERVICE_NS)
            If TypeOf result Is DataSet Then
                ' Schema then diffgram, the way XmlSerializer writes a DataSet.
                CType(result, IXmlSerializable).WriteXml(w)
            Else
                w.WriteString(CStr(result))
            End If
            w.WriteEndElement()
            w.WriteEndElement()
        Else
            w.WriteStartElement("soap", "Fault", SOAP_NS)
            w.WriteElementString("faultcode", "soap:Client")
            w.WriteElementString("faultstring", fault)
            w.WriteEndElement()
        End If
        w.WriteEndElement()
        w.WriteEndElement()
        w.Close()
    End Sub

    Private Function Dispatch(ByVal operation As XmlNode, ByVal args As Dictionary(Of String, String)) As Object
        If operation.NamespaceURI <> SERVICE_NS Then Throw New ArgumentException("Unknown namespace " & operation.NamespaceURI)
        Select Case operation.LocalName
            Case "SearchEBay"
                Return SearchEBay(args("QueryString"), args("SiteID"))
            Case "GetItem"
                Return GetItem(args("id"))
            Case "GetSites"
                Dim ds As New DataSet
                ds.Tables.Add(mCatalogue.Tables("Site").Copy())
                Return ds
            Case "ReturnOK"
                Return "OK"
            Case "CheckValidity"
                ' The licence server's stand-in never finds a valid user.
                Return "Invalid"
            Case Else
                Throw New ArgumentException("Unknown call " & operation.LocalName)
        End Select
    End Function

    Private Function PictureURLs(ByVal listing As DataRow) As String()
        Dim names() As String = listing("Pictures").ToString.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Return Array.ConvertAll(names, Function(name) PICTURES & name)
    End Function

    ' The listings of the site whose title holds every word of the query, case ignored; table 1
    ' holds the number of matches.
    Private Function SearchEBay(ByVal QueryString As String, ByVal SiteID As String) As DataSet
        Dim words() As String = QueryString.ToLower.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim ds As New DataSet
        Dim items As DataTable = ds.Tables.Add("Items")
        For Each column As String In New String() {"a", "b", "h", "i", "j"}
            items.Columns.Add(column)
        Next
        For Each listing As DataRow In mCatalogue.Tables("Listing").Rows
            Dim title As String = listing("Title").ToString.ToLower
            If listing("SiteID").ToString = SiteID AndAlso Array.TrueForAll(words, Function(word) title.Contains(word)) Then
                Dim urls() As String = PictureURLs(listing)
                items.Rows.Add(listing("ItemID"), listing("Title"), listing("Bids"), listing("Price"), If(urls.Length > 0, urls(0), ""))
            End If
        Next
        ds.Tables.Add("Total").Columns.Add("Count", GetType(Integer))
        ds.Tables("Total").Rows.Add(items.Rows.Count)
        Return ds
    End Function

    ' The listing with that id on any site; each call counts as a hit.
    Private Function GetItem(ByVal id As String) As DataSet
        For Each listing As DataRow In mCatalogue.Tables("Listing").Rows
            If listing("ItemID").ToString = id Then
                Dim hits As Integer = 0
                mHits.TryGetValue(id, hits)
                mHits(id) = hits + 1
                Dim ds As New DataSet
                Dim item As DataTable = ds.Tables.Add("Item")
                For Each column As String In New String() {"Title", "SubTitle", "CurrentPrice", "HitCount", "BidCount", "TimeLeft", "BuyItNow", "Description", "PictureURL"}
                    item.Columns.Add(column)
                Next
                Dim urls As String = String.Concat(Array.ConvertAll(PictureURLs(listing), Function(url) url & "|"))
                item.Rows.Add(listing("Title"), listing("SubTitle"), listing("Price"), hits + 1, listing("Bids"), listing("TimeLeft"), listing("BuyItNow"), listing("Description"), urls)
                Return ds
            End If
        Next
        Throw New ArgumentException("No item " & id)
    End Function

End Class
