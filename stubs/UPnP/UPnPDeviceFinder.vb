' Replacement for the UPnP 1.0 Type Library interop (Interop.UPNPLib, namespace UPNPLib).
' It is not the Windows UPnP service: it holds only the members the programs call
' (UPnPDeviceFinder.FindByType, For Each over UPnPDevices, UPnPDevice.FriendlyName/PresentationURL).
' FindByType sends an SSDP M-SEARCH over UDP to port 1900 of the address in the per-user setting
' SsdpAddress (HKCU SOFTWARE\PririLix\telnoNor Viewer Studio; default the standard group
' 239.255.255.250; "address:port" is also accepted), collects the answers for about two seconds,
' fetches each distinct LOCATION's device description and reads device/friendlyName and
' device/presentationURL.
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml
Imports Microsoft.Win32

Namespace UPNPLib

    <ProgId("UPnP.UPnPDeviceFinder")>
    Public Class UPnPDeviceFinder

        Private Const SettingsKey As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        Private Const DefaultAddress As String = "239.255.255.250"
        Private Const SsdpPort As Integer = 1900
        Private Const WaitMilliseconds As Integer = 2000

        ''' <summary>Searches synchronously for devices of the given type; the flags are not used.</summary>
        Public Function FindByType(bstrTypeURI As String, dwFlags As Integer) As UPnPDevices
            Dim found As New List(Of UPnPDevice)
            Dim target As IPEndPoint = ReadTarget()
            If target Is Nothing Then Return New UPnPDevices(found)

            Dim locations As New List(Of String)
            Try
                SearchLocations(bstrTypeURI, target, locations)
            Catch ex As SocketException
                ' No route to the address (no network): the answers so far stand, as an empty search does.
            End Try

            For Each location As String In locations
                Dim device As UPnPDevice = ReadDescription(location)
                If device IsNot Nothing Then found.Add(device)
            Next
            Return New UPnPDevices(found)
        End Function

        ''' <summary>Sends the M-SEARCH and adds each distinct LOCATION answered within the wait.</summary>
        Private Shared Sub SearchLocations(typeUri As String, target As IPEndPoint, locations As List(Of String))
            Using udp As New UdpClient(AddressFamily.InterNetwork)
                udp.Client.Bind(New IPEndPoint(IPAddress.Any, 0))
                If IsMulticast(target.Address) Then
                    udp.Client.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastTimeToLive, 4)
                End If
                Dim search As String = "M-SEARCH * HTTP/1.1" & vbCrLf &
                    "HOST: " & target.Address.ToString() & ":" & target.Port & vbCrLf &
                    "MAN: ""ssdp:discover""" & vbCrLf &
                    "MX: 1" & vbCrLf &
                    "ST: " & typeUri & vbCrLf & vbCrLf
                Dim bytes As Byte() = Encoding.ASCII.GetBytes(search)
                ' UDP may drop a datagram, so the search goes out twice, as control points do.
                udp.Send(bytes, bytes.Length, target)
                udp.Send(bytes, bytes.Length, target)

                Dim deadline As DateTime = DateTime.UtcNow.AddMilliseconds(WaitMilliseconds)
                Do
                    Dim remaining As Integer = CInt((deadline - DateTime.UtcNow).TotalMilliseconds)
                    If remaining <= 0 Then Exit Do
                    If Not udp.Client.Poll(remaining * 1000, SelectMode.SelectRead) Then Exit Do
                    Dim from As New IPEndPoint(IPAddress.Any, 0)
                    Dim answer As Byte()
                    Try
                        answer = udp.Receive(from)
                    Catch ex As SocketException
                        Continue Do
                    End Try
                    Dim location As String = HeaderValue(Encoding.UTF8.GetString(answer), "LOCATION")
                    If location <> "" AndAlso Not locations.Contains(location) Then locations.Add(location)
                Loop
            End Using
        End Sub

        Private Shared Function ReadTarget() As IPEndPoint
            Dim setting As String = ""
            Try
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(SettingsKey, False)
                    If key IsNot Nothing Then setting = CStr(key.GetValue("SsdpAddress", ""))
                End Using
            Catch ex As Exception
                setting = ""
            End Try
            setting = setting.Trim()
            If setting = "" Then setting = DefaultAddress

            Dim host As String = setting
            Dim port As Integer = SsdpPort
            Dim colon As Integer = setting.LastIndexOf(":"c)
            If colon > 0 AndAlso setting.IndexOf(":"c) = colon Then
                host = setting.Substring(0, colon)
                If Not Integer.TryParse(setting.Substring(colon + 1), port) Then port = SsdpPort
            End If

            Dim address As IPAddress = Nothing
            If Not IPAddress.TryParse(host, address) Then
                Try
                    For Each candidate As IPAddress In Dns.GetHostAddresses(host)
                        If candidate.AddressFamily = AddressFamily.InterNetwork Then address = candidate : Exit For
                    Next
                Catch ex As SocketException
                    Return Nothing
                End Try
            End If
            If address Is Nothing Then Return Nothing
            Return New IPEndPoint(address, port)
        End Function

        Private Shared Function IsMulticast(address As IPAddress) As Boolean
            Dim first As Byte = address.GetAddressBytes()(0)
            Return first >= 224 AndAlso first <= 239
        End Function

        ''' <summary>The value of one header of an SSDP answer (case-insensitive name), or "".</summary>
        Private Shared Function HeaderValue(message As String, name As String) As String
            For Each line As String In message.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 AndAlso String.Equals(line.Substring(0, colon).Trim(), name, StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(colon + 1).Trim()
                End If
            Next
            Return ""
        End Function

        ''' <summary>Fetches a device description; Nothing when it cannot be read.</summary>
        Private Shared Function ReadDescription(location As String) As UPnPDevice
            Try
                Dim request As HttpWebRequest = CType(WebRequest.Create(location), HttpWebRequest)
                request.Timeout = 3000
                Dim doc As New XmlDocument()
                Using response As WebResponse = request.GetResponse(), stream = response.GetResponseStream()
                    doc.Load(stream)
                End Using
                Dim root As XmlElement = doc.DocumentElement
                Dim device As XmlNode = root.SelectSingleNode("*[local-name()='device']")
                If device Is Nothing Then Return Nothing
                Dim friendly As XmlNode = device.SelectSingleNode("*[local-name()='friendlyName']")
                Dim presentation As XmlNode = device.SelectSingleNode("*[local-name()='presentationURL']")
                Dim urlBase As XmlNode = root.SelectSingleNode("*[local-name()='URLBase']")

                Dim url As String = ""
                If presentation IsNot Nothing AndAlso presentation.InnerText.Trim() <> "" Then
                    Dim baseUri As New Uri(location)
                    If urlBase IsNot Nothing AndAlso urlBase.InnerText.Trim() <> "" Then baseUri = New Uri(urlBase.InnerText.Trim())
                    url = New Uri(baseUri, presentation.InnerText.Trim()).ToString()
                End If
                Return New UPnPDevice(If(friendly Is Nothing, "", friendly.InnerText.Trim()), url)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class

    ''' <summary>The devices one search found, for For Each.</summary>
    Public Class UPnPDevices
        Implements IEnumerable

        Private ReadOnly items As List(Of UPnPDevice)

        Friend Sub New(devices As List(Of UPnPDevice))
            items = devices
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    ''' <summary>One found device: its description's friendlyName and its absolute presentationURL.</summary>
    Public Class UPnPDevice
        Public ReadOnly Property FriendlyName As String
        Public ReadOnly Property PresentationURL As String

        Friend Sub New(friendlyName As String, presentationURL As String)
            Me.FriendlyName = friendlyName
            Me.PresentationURL = presentationURL
        End Sub
    End Class

End Namespace
