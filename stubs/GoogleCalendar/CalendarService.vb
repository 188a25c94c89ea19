' Replacement for Google.Apis.Calendar.v3 (namespace Google.Apis.Calendar.v3), only the calls
' FormGoogleCalender makes: New CalendarService(initializer), Events.List(calendarId) with TimeMin,
' TimeMax and SingleEvents, and Execute(), an HTTP GET of
' <base>/calendars/<id>/events?timeMin=..&timeMax=..&singleEvents=.. answered with JSON
' { "items": [ { "summary", "description", "location", "start": {"dateTime"}, "end": {"dateTime"},
' "attendees": [ {"displayName", "email"} ] } ] }.
Imports System.Globalization
Imports Google.Apis.Services

Namespace Google.Apis.Calendar.v3

    Public Class CalendarService
        Inherits BaseClientService

        Public ReadOnly Property Events As EventsResource

        Public Sub New(initializer As BaseClientService.Initializer)
            MyBase.New(initializer)
            Events = New EventsResource(Me)
        End Sub
    End Class

    Public Class EventsResource
        Private ReadOnly service As CalendarService

        Friend Sub New(service As CalendarService)
            Me.service = service
        End Sub

        ''' <summary>A request for the events of one calendar; run it with Execute.</summary>
        Public Function List(calendarId As String) As ListRequest
            Return New ListRequest(service, calendarId)
        End Function

        Public Class ListRequest
            Private ReadOnly service As CalendarService
            Private ReadOnly calendarId As String

            ''' <summary>Only events that end after this time.</summary>
            Public Property TimeMin As DateTime?
            ''' <summary>Only events that start before this time.</summary>
            Public Property TimeMax As DateTime?
            ''' <summary>True: recurring events come as their single occurrences.</summary>
            Public Property SingleEvents As Boolean?

            Friend Sub New(service As CalendarService, calendarId As String)
                Me.service = service
                Me.calendarId = calendarId
            End Sub

            Public Function Execute() As Data.Events
                Dim query As New List(Of String)
                If TimeMin.HasValue Then query.Add("timeMin=" & Uri.EscapeDataString(Rfc3339(TimeMin.Value)))
                If TimeMax.HasValue Then query.Add("timeMax=" & Uri.EscapeDataString(Rfc3339(TimeMax.Value)))
                If SingleEvents.HasValue Then query.Add("singleEvents=" & If(SingleEvents.Value, "true", "false"))
                Dim path As String = "calendars/" & Uri.EscapeDataString(If(calendarId, "")) & "/events"
                Return Data.Events.FromJson(service.GetJson(path, String.Join("&", query)))
            End Function

            Private Shared Function Rfc3339(value As DateTime) As String
                Return value.ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture)
            End Function
        End Class
    End Class

End Namespace
