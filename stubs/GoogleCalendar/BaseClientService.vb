' Replacement for the Google APIs client library (Google.Apis.Services, part of Google.Apis), only the
' piece FormGoogleCalender needs: a service built from an Initializer that names the calendar
' service's base URL and the account. Sign-in is a plain stand-in: the account is sent as an HTTP
' Basic Authorization header, nothing more.
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

Namespace Google.Apis.Services

    Public MustInherit Class BaseClientService

        ''' <summary>What a service is built from.</summary>
        Public Class Initializer
            Public Property ApplicationName As String
            ''' <summary>The calendar service's base URL, e.g. http://127.0.0.1:8080/calendar/v3</summary>
            Public Property BaseUri As String
            ''' <summary>The account (the GoogleID setting).</summary>
            Public Property UserName As String
            Public Property Password As String
        End Class

        Private ReadOnly init As Initializer

        Protected Sub New(initializer As Initializer)
            If initializer Is Nothing Then Throw New ArgumentNullException("initializer")
            init = initializer
        End Sub

        ''' <summary>HTTP GET of base URL + path + "?" + query; the parsed JSON answer (dictionaries and arrays).</summary>
        Friend Function GetJson(path As String, query As String) As Object
            Dim url As String = (If(init.BaseUri, "")).TrimEnd("/"c) & "/" & path
            If query <> "" Then url &= "?" & query
            Using client As New WebClient()
                client.Encoding = Encoding.UTF8
                client.Headers(HttpRequestHeader.Accept) = "application/json"
                If Not String.IsNullOrEmpty(init.UserName) Then
                    Dim account As String = init.UserName & ":" & If(init.Password, "")
                    client.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(account))
                End If
                If Not String.IsNullOrEmpty(init.ApplicationName) Then
                    client.Headers(HttpRequestHeader.UserAgent) = init.ApplicationName
                End If
                Dim serializer As New JavaScriptSerializer()
                serializer.MaxJsonLength = Integer.MaxValue
                Return serializer.DeserializeObject(client.DownloadString(url))
            End Using
        End Function

    End Class

End Namespace
