' Stand-in for the meeting server (the PHP server that the meeting program and the Office add-ins
' talk to), written for this project. It does the real work on data kept in memory, seeded at
' start from <data>/seed.txt (see Store.vb); documents are files under <data>/docs/<eventid>/.
' Every listener is bound to 127.0.0.1 only:
'   HTTP on httpPort   the *.php endpoints (routed by the last path segment, so /ivserver3/x.php,
'                      /ivserver/x.php and //ivserver3/x.php are the same), the relay, the message
'                      server, a licence server that always refuses, the Google Calendar events
'                      (/calendar/v3/calendars/<id>/events) and the UPnP descriptions
'                      (/upnp/device<n>.xml)
'   UDP on udpPort     each datagram's ASCII text is appended as a line to <data>/broadcasts.log
'   UDP on ssdpPort    answers an SSDP M-SEARCH for upnp:rootdevice or ssdp:all with one answer per
'                      [devices] line of the seed
' The REST endpoints (rest*.php, removeDoc.php) are in Rest.vb.
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Web
Imports System.Web.Script.Serialization

''' <summary>One answer: status, content type and body bytes.</summary>
Friend Class Reply
    Public Status As Integer = 200
    Public ContentType As String = "text/plain; charset=utf-8"
    Public Body As Byte() = New Byte() {}
End Class

Public Class MeetingServer
    Implements IDisposable

    ''' <summary>Raised after each HTTP request has been answered (on a worker thread).</summary>
    Public Event RequestHandled(method As String, path As String, status As Integer)

    Private Shared ReadOnly Utf8 As New UTF8Encoding(False)
    Private ReadOnly dataFolder As String
    Private ReadOnly httpPort, udpPort, ssdpPort As Integer
    ' Every change to the store and every log append happens under this lock.
    Private ReadOnly gate As New Object()
    Private store As Store
    Private listener As HttpListener
    Private udp, ssdp As UdpClient
    Private ReadOnly threads As New List(Of Thread)
    Private running As Boolean

    Public Sub New(dataFolder As String, httpPort As Integer, udpPort As Integer, ssdpPort As Integer)
        Me.dataFolder = Path.GetFullPath(dataFolder)
        Me.httpPort = httpPort
        Me.udpPort = udpPort
        Me.ssdpPort = ssdpPort
    End Sub

    ''' <summary>Reads <data>/seed.txt and starts the HTTP, UDP and SSDP listeners.</summary>
    Public Sub Start()
        If running Then Return
        store = Store.Load(Path.Combine(dataFolder, "seed.txt"))
        Try
            listener = New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & httpPort & "/")
            listener.Start()
            udp = New UdpClient(New IPEndPoint(IPAddress.Loopback, udpPort))
            ssdp = New UdpClient(New IPEndPoint(IPAddress.Loopback, ssdpPort))
        Catch
            [Stop]()
            Throw
        End Try
        running = True
        Dim udpClient As UdpClient = udp, ssdpClient As UdpClient = ssdp
        For Each loopBody As ThreadStart In New ThreadStart() {AddressOf AcceptLoop,
                Sub() ReceiveLoop(udpClient, AddressOf Broadcast), Sub() ReceiveLoop(ssdpClient, AddressOf Search)}
            Dim thread As New Thread(loopBody) With {.IsBackground = True}
            threads.Add(thread)
            thread.Start()
        Next
    End Sub

    ''' <summary>Stops every listener and releases its port, so a new server can start on it at once.</summary>
    Public Sub [Stop]()
        running = False
        If listener IsNot Nothing Then
            Try
                listener.Close()
            Catch ex As Exception
            End Try
            listener = Nothing
        End If
        If udp IsNot Nothing Then udp.Close() : udp = Nothing
        If ssdp IsNot Nothing Then ssdp.Close() : ssdp = Nothing
        For Each thread As Thread In threads
            thread.Join(2000)
        Next
        threads.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    Private Sub AcceptLoop()
        Dim own As HttpListener = listener
        While running
            Try
                ThreadPool.QueueUserWorkItem(AddressOf Serve, own.GetContext())
            Catch ex As Exception
                If Not running OrElse Not own.IsListening Then Exit While
            End Try
        End While
    End Sub

    Private Sub Serve(state As Object)
        Dim context As HttpListenerContext = DirectCast(state, HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim raw As String = request.RawUrl
        Dim mark As Integer = raw.IndexOf("?"c)
        Dim urlPath As String = If(mark >= 0, raw.Substring(0, mark), raw)
        Dim query As NameValueCollection = HttpUtility.ParseQueryString(If(mark >= 0, raw.Substring(mark + 1), ""), Encoding.UTF8)
        Dim reply As Reply
        Try
            Dim body As Byte()
            Using buffer As New MemoryStream()
                request.InputStream.CopyTo(buffer)
                body = buffer.ToArray()
            End Using
            SyncLock gate
                reply = Dispatch(request, urlPath, query, body)
            End SyncLock
        Catch ex As Exception
            reply = Text(ex.Message, 500)
        End Try
        Try
            Dim response As HttpListenerResponse = context.Response
            response.StatusCode = reply.Status
            response.ContentType = reply.ContentType
            If reply.Status = 401 Then response.AddHeader("WWW-Authenticate", "Basic realm=""calendar""")
            response.ContentLength64 = reply.Body.Length
            response.OutputStream.Write(reply.Body, 0, reply.Body.Length)
            response.Close()
        Catch ex As Exception
            ' The client went away; nothing to answer.
        End Try
        RaiseEvent RequestHandled(request.HttpMethod, urlPath, reply.Status)
    End Sub

    Private Function Dispatch(request As HttpListenerRequest, urlPath As String, query As NameValueCollection, body As Byte()) As Reply
        Dim name As String = urlPath.Substring(urlPath.LastIndexOf("/"c) + 1).ToLowerInvariant()
        Dim form As New NameValueCollection()
        If Not If(request.ContentType, "").StartsWith("multipart/", StringComparison.OrdinalIgnoreCase) Then
            form = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body), Encoding.UTF8)
        End If
        Select Case name
            Case "autolist.php"
                Return Text("version=" & store.Version & String.Concat(store.Autolist.Select(Function(line) "|" & line)))
            Case "autoconfig.php"
                Dim root As String = "http://127.0.0.1:" & httpPort
                Return Text("server_url=" & root & "/ivserver3|version=" & store.Version & "|relay_url=" & root & "/relay" &
                    "|admin_port=" & udpPort & "|local_port=" & (udpPort + 1) & "|localmsg=1|msgserver=1" &
                    "|msgserver_url=" & root & "/message.php|msgserver_interval=5")
            Case "restviewer.php"
                Return Auth(query, form)
            Case "restupload.php"
                Return Upload(request, body)
            Case "upload.php"
                Return RelayUpload(MultipartForm.Parse(body, request.ContentType))
            Case "getfile.php"
                Dim stored As String = RelayPath(query("room"), query("file"))
                If String.IsNullOrEmpty(query("file")) OrElse Not File.Exists(stored) Then Return Text("", 404)
                Return New Reply With {.ContentType = MimeMapping.GetMimeMapping(stored), .Body = File.ReadAllBytes(stored)}
            Case "message.php"
                If query("mode") = "send" Then AppendLine("messages.log", query("from") & vbTab & query("to") & vbTab & form("xml"))
                Return Text("")   ' a non-empty body would be shown to the user
            Case "licence.php"
                Return Text("This licence server does not issue licences.", 400)
            Case "events"
                If urlPath.Contains("/calendars/") Then Return Calendar(request, urlPath, query)
        End Select
        If RestNames.Contains(name) Then Return Rest(name, query, form)
        Dim device As Match = Regex.Match(name, "^device(\d+)\.xml$")
        Dim index As Integer
        If device.Success AndAlso urlPath.Contains("/upnp/") AndAlso Integer.TryParse(device.Groups(1).Value, index) AndAlso
                index >= 1 AndAlso index <= store.Devices.Count Then
            ' The description carries only deviceType, friendlyName, presentationURL and UDN. A
            ' UPnP 1.0 device description also requires specVersion, manufacturer and modelName,
            ' which this stub leaves out.
            Return Text("<?xml version=""1.0""?><root xmlns=""urn:schemas-upnp-org:device-1-0""><device>" &
                "<deviceType>urn:schemas-upnp-org:device:Basic:1</deviceType>" &
                "<friendlyName>" & Escape(store.Devices(index - 1)) & "</friendlyName>" &
                "<presentationURL>http://127.0.0.1:" & httpPort & "/</presentationURL>" &
                "<UDN>uuid:" & DeviceUuid(index) & "</UDN></device></root>", 200, "text/xml; charset=utf-8")
        End If
        Return Text("", 404)
    End Function

    ''' <summary>RestViewer.php?mode=auth: form field xml holds XMLData/LoginID and Password.</summary>
    Private Function Auth(query As NameValueCollection, form As NameValueCollection) As Reply
        Const head As String = "<?xml version=""1.0"" encoding=""UTF-8""?>"
        If query("mode") <> "auth" Then Return Text("", 400)
        Dim user As User = Nothing
        Try
            Dim doc As New Xml.XmlDocument()
            doc.LoadXml(If(form("xml"), ""))
            user = store.CheckUser(ElementText(doc, "LoginID"), ElementText(doc, "Password"))
        Catch ex As Xml.XmlException
        End Try
        If user Is Nothing Then
            Return Text(head & "<XMLData><Message>Login failed: wrong user ID or password.</Message></XMLData>", 403, "text/xml; charset=utf-8")
        End If
        Return Text(head & "<XMLData><UserID>" & Escape(user.Id) & "</UserID><Roles>" & Escape(user.Roles) &
            "</Roles><Name>" & Escape(user.Name) & "</Name></XMLData>", 200, "text/xml; charset=utf-8")
    End Function

    Private Shared Function ElementText(doc As Xml.XmlDocument, name As String) As String
        Dim node As Xml.XmlNode = doc.GetElementsByTagName(name).Item(0)
        Return If(node Is Nothing, "", node.InnerText)
    End Function

    ''' <summary>Relay upload.php: fields room and upfile, stored as relay/<room without #>/<file>.</summary>
    Private Function RelayUpload(form As MultipartForm) As Reply
        Dim files As List(Of FormPart) = form.Files()
        If files.Count = 0 Then Return Text("", 400)
        For Each part As FormPart In files
            Dim stored As String = RelayPath(form.Value("room"), part.FileName)
            Directory.CreateDirectory(Path.GetDirectoryName(stored))
            File.WriteAllBytes(stored, part.Bytes)
        Next
        Return Text("OK")
    End Function

    Private Function RelayPath(room As String, fileName As String) As String
        Return Path.Combine(dataFolder, "relay", If(room, "").Replace("#", ""), Path.GetFileName(If(fileName, "")))
    End Function

    ''' <summary>
    ''' GET /calendar/v3/calendars/<id>/events?timeMin=..&timeMax=..: the seed's [google] events of
    ''' that calendar that end after timeMin and start before timeMax, for an HTTP Basic account
    ''' email:password of a [users] line; otherwise 401.
    ''' </summary>
    Private Function Calendar(request As HttpListenerRequest, urlPath As String, query As NameValueCollection) As Reply
        Dim match As Match = Regex.Match(urlPath, "/calendars/([^/]*)/events$")
        If Not match.Success Then Return Text("", 404)
        ' Google's Calendar API v3 takes OAuth 2.0 credentials. This stub instead checks HTTP
        ' Basic email:password against the seed's users. It also returns every matching event in
        ' one answer with no nextPageToken, and it reads no query parameters other than timeMin
        ' and timeMax.
        If BasicUser(request.Headers("Authorization")) Is Nothing Then Return Text("", 401)
        Dim calendarId As String = HttpUtility.UrlDecode(match.Groups(1).Value)
        ' A missing or unparsable timeMin or timeMax leaves that side unbounded here, and a time
        ' without an offset is taken as UTC. Google's API requires an RFC 3339 time with an
        ' offset.
        Dim min As DateTimeOffset = QueryTime(query("timeMin"), DateTimeOffset.MinValue)
        Dim max As DateTimeOffset = QueryTime(query("timeMax"), DateTimeOffset.MaxValue)
        Dim items As New List(Of Object)
        ' Events are always sorted by start here, whereas Google sorts by start only when
        ' orderBy=startTime is asked for.
        For Each ev As GoogleEvent In store.GoogleEvents.OrderBy(Function(g) g.Start)
            Dim start As New DateTimeOffset(ev.Start), finish As New DateTimeOffset(ev.Finish)
            If ev.CalendarId <> calendarId OrElse finish <= min OrElse start >= max Then Continue For
            Dim attendees As List(Of Object) = ev.Attendees.Select(Function(a) CObj(New Dictionary(Of String, Object) From {
                {"displayName", a}, {"email", If(store.Users.Find(Function(u) u.Name = a)?.Email, "")}})).ToList()
            items.Add(New Dictionary(Of String, Object) From {
                {"id", "g" & (store.GoogleEvents.IndexOf(ev) + 1)}, {"summary", ev.Summary}, {"description", ev.Description},
                {"location", ev.Location},
                {"start", New Dictionary(Of String, Object) From {{"dateTime", start.ToString("yyyy-MM-dd'T'HH:mm:sszzz", CultureInfo.InvariantCulture)}}},
                {"end", New Dictionary(Of String, Object) From {{"dateTime", finish.ToString("yyyy-MM-dd'T'HH:mm:sszzz", CultureInfo.InvariantCulture)}}},
                {"attendees", attendees}})
        Next
        Dim json As String = New JavaScriptSerializer().Serialize(New Dictionary(Of String, Object) From {{"items", items}})
        Return Text(json, 200, "application/json; charset=utf-8")
    End Function

    Private Shared Function QueryTime(text As String, fallback As DateTimeOffset) As DateTimeOffset
        Dim value As DateTimeOffset
        If DateTimeOffset.TryParse(If(text, ""), CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, value) Then Return value
        Return fallback
    End Function

    ''' <summary>The user whose email and password the Basic Authorization header names, or Nothing.</summary>
    Private Function BasicUser(header As String) As User
        If header Is Nothing OrElse Not header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Dim account As String
        Try
            account = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()))
        Catch ex As FormatException
            Return Nothing
        End Try
        Dim colon As Integer = account.IndexOf(":"c)
        If colon < 0 Then Return Nothing
        Dim email As String = account.Substring(0, colon), password As String = account.Substring(colon + 1)
        Return store.Users.Find(Function(u) String.Equals(u.Email, email, StringComparison.OrdinalIgnoreCase) AndAlso u.Password = password)
    End Function

    ''' <summary>A UUID that stays the same for the n-th device of the same name.</summary>
    Private Function DeviceUuid(index As Integer) As String
        Using md5 As MD5 = MD5.Create()
            Return New Guid(md5.ComputeHash(Utf8.GetBytes("meeting server stand-in " & index & " " & store.Devices(index - 1)))).ToString()
        End Using
    End Function

    ''' <summary>Hands each datagram the client receives, with its sender, to handle until the server stops.</summary>
    Private Sub ReceiveLoop(own As UdpClient, handle As Action(Of UdpClient, Byte(), IPEndPoint))
        While running
            Try
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim payload As Byte() = own.Receive(from)
                handle(own, payload, from)
            Catch ex As Exception
                If Not running Then Exit While
            End Try
        End While
    End Sub

    Private Sub Broadcast(own As UdpClient, payload As Byte(), from As IPEndPoint)
        SyncLock gate
            AppendLine("broadcasts.log", Encoding.ASCII.GetString(payload))
        End SyncLock
    End Sub

    Private Sub Search(own As UdpClient, payload As Byte(), from As IPEndPoint)
        Dim message As String = Encoding.ASCII.GetString(payload)
        Dim target As String = SsdpHeader(message, "ST")
        ' The MAN and MX headers are ignored, and answers go out at once rather than after a
        ' random delay of up to MX seconds as UPnP devices wait.
        If Not message.StartsWith("M-SEARCH", StringComparison.OrdinalIgnoreCase) OrElse
            (Not target.Equals("upnp:rootdevice", StringComparison.OrdinalIgnoreCase) AndAlso
             Not target.Equals("ssdp:all", StringComparison.OrdinalIgnoreCase)) Then Return
        ' For ssdp:all, a UPnP device answers once for the root device, once for its UDN and once
        ' for its device type. This stub sends only the upnp:rootdevice answer for each device,
        ' and it omits the SERVER header that UPnP 1.0 requires in search answers.
        For index As Integer = 1 To store.Devices.Count
            Dim answer As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "CACHE-CONTROL: max-age=1800" & vbCrLf &
                "EXT:" & vbCrLf & "ST: upnp:rootdevice" & vbCrLf & "USN: uuid:" & DeviceUuid(index) & "::upnp:rootdevice" & vbCrLf &
                "LOCATION: http://127.0.0.1:" & httpPort & "/upnp/device" & index & ".xml" & vbCrLf & vbCrLf)
            own.Send(answer, answer.Length, from)
        Next
    End Sub

    Private Shared Function SsdpHeader(message As String, name As String) As String
        For Each line As String In message.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim colon As Integer = line.IndexOf(":"c)
            If colon > 0 AndAlso line.Substring(0, colon).Trim().Equals(name, StringComparison.OrdinalIgnoreCase) Then Return line.Substring(colon + 1).Trim()
        Next
        Return ""
    End Function

    Private Sub AppendLine(fileName As String, line As String)
        File.AppendAllText(Path.Combine(dataFolder, fileName), line & vbLf, Utf8)
    End Sub

    Private Shared Function Text(body As String, Optional status As Integer = 200, Optional contentType As String = "text/plain; charset=utf-8") As Reply
        Return New Reply With {.Status = status, .ContentType = contentType, .Body = Utf8.GetBytes(body)}
    End Function

    Private Shared Function Escape(value As String) As String
        Return System.Security.SecurityElement.Escape(If(value, ""))
    End Function

End Class
