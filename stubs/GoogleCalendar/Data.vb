' Replacement for Google.Apis.Calendar.v3 (namespace Google.Apis.Calendar.v3.Data): the event data
' FormGoogleCalender reads, filled from the JSON answer that JavaScriptSerializer parsed.
Imports System.Globalization

Namespace Google.Apis.Calendar.v3.Data

    ''' <summary>One page of a calendar's events.</summary>
    Public Class Events
        ''' <summary>
        ''' Starts as an empty list, so an answer without "items" gives no events here, while the
        ''' Google library leaves a field missing from the JSON as null.
        ''' </summary>
        Public Property Items As IList(Of [Event]) = New List(Of [Event])

        Friend Shared Function FromJson(json As Object) As Events
            Dim result As New Events()
            For Each item As Object In JsonList(JsonMember(json, "items"))
                result.Items.Add([Event].FromJson(item))
            Next
            Return result
        End Function
    End Class

    Public Class [Event]
        Public Property Summary As String
        Public Property Description As String
        ''' <summary>Where the event takes place (a room name).</summary>
        Public Property Location As String
        Public Property Start As EventDateTime
        Public Property [End] As EventDateTime
        ''' <summary>
        ''' Starts as an empty list, so an event without "attendees" gives an empty list here, while
        ''' the Google library leaves Attendees null in that case.
        ''' </summary>
        Public Property Attendees As IList(Of EventAttendee) = New List(Of EventAttendee)

        Friend Shared Function FromJson(json As Object) As [Event]
            Dim result As New [Event]()
            result.Summary = JsonString(json, "summary")
            result.Description = JsonString(json, "description")
            result.Location = JsonString(json, "location")
            result.Start = EventDateTime.FromJson(JsonMember(json, "start"))
            result.End = EventDateTime.FromJson(JsonMember(json, "end"))
            For Each attendee As Object In JsonList(JsonMember(json, "attendees"))
                result.Attendees.Add(New EventAttendee() With {
                    .DisplayName = JsonString(attendee, "displayName"),
                    .Email = JsonString(attendee, "email")})
            Next
            Return result
        End Function
    End Class

    ''' <summary>A start or end: DateTime for timed events, Date ("yyyy-MM-dd") for all-day ones.</summary>
    Public Class EventDateTime
        Public Property DateTime As Nullable(Of System.DateTime)
        Public Property [Date] As String

        Friend Shared Function FromJson(json As Object) As EventDateTime
            Dim result As New EventDateTime()
            Dim text As String = JsonString(json, "dateTime")
            Dim parsed As DateTimeOffset
            If text IsNot Nothing AndAlso DateTimeOffset.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                result.DateTime = parsed.LocalDateTime
            End If
            result.Date = JsonString(json, "date")
            Return result
        End Function
    End Class

    Public Class EventAttendee
        Public Property DisplayName As String
        Public Property Email As String
    End Class

    Friend Module Json
        ''' <summary>A member of a parsed JSON object, or Nothing.</summary>
        Friend Function JsonMember(json As Object, name As String) As Object
            Dim obj As IDictionary(Of String, Object) = TryCast(json, IDictionary(Of String, Object))
            If obj Is Nothing OrElse Not obj.ContainsKey(name) Then Return Nothing
            Return obj(name)
        End Function

        Friend Function JsonString(json As Object, name As String) As String
            Dim value As Object = JsonMember(json, name)
            If value Is Nothing Then Return Nothing
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The elements of a parsed JSON array; empty for anything else.</summary>
        Friend Function JsonList(json As Object) As IEnumerable
            If TypeOf json Is String OrElse TypeOf json Is IDictionary(Of String, Object) Then Return New Object() {}
            Dim list As IEnumerable = TryCast(json, IEnumerable)
            If list Is Nothing Then Return New Object() {}
            Return list
        End Function
    End Module

End Namespace
