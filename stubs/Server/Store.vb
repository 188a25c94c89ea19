' Stand-in for the meeting server's database, written for this project: users, rooms, meetings with
' their members and documents, the Google Calendar events and the SSDP device names, all held in
' memory and filled at start from <data>/seed.txt. The seed has [sections]; a line starting with #
' is a comment, blank lines are skipped, fields are comma-separated:
'   [server]     version=3, and numbers=manual for a server that gives out no meeting numbers
'   [devices]    one UPnP root device per line: its friendlyName
'   [autolist]   host;display name          (host without http://, e.g. 127.0.0.1:8080/ivserver3)
'   [users]      userid,password,display name,roles,email
'   [rooms]      roomid,room name
'   [events]     id,date,start,end,name,roomid,description,linkid
'                (date is yyyy/MM/dd or a day offset from today such as +0, -3, +7)
'   [members]    eventid,userid,provider (1 = provider, 0 = member)
'   [documents]  eventid,file,document name (the file sits in <data>/docs/<eventid>/<file>)
'   [google]     calendarid,day offset,start HH:mm,end HH:mm,summary,description,location,
'                attendee display names separated by ;
Imports System.Globalization
Imports System.IO

Friend Class User
    Public Id, Password, Name, Roles, Email As String
End Class

Friend Class Room
    Public Id, Name As String
End Class

Friend Class Member
    Public UserId As String
    Public Provider As Boolean
End Class

Friend Class Document
    Public File, Name As String
End Class

Friend Class Meeting
    ''' <summary>Day is yyyy/MM/dd, Start and Finish HH:mm, Updated yyyy/MM/dd HH:mm:ss.</summary>
    Public Id, Day, Start, Finish, Name, RoomId, Description, LinkId, Updated As String
    Public ReadOnly Members As New List(Of Member)
    Public ReadOnly Documents As New List(Of Document)
End Class

Friend Class GoogleEvent
    Public CalendarId, Summary, Description, Location As String
    Public Start, Finish As DateTime
    Public Attendees As String()
End Class

Friend Class Store
    Public Version As String = "3"
    Public ManualNumbers As Boolean
    Public ReadOnly Devices As New List(Of String)
    Public ReadOnly Autolist As New List(Of String)
    Public ReadOnly Users As New List(Of User)
    Public ReadOnly Rooms As New List(Of Room)
    Public ReadOnly Meetings As New List(Of Meeting)
    Public ReadOnly GoogleEvents As New List(Of GoogleEvent)

    Public Shared Function Load(seedFile As String) As Store
        Dim store As New Store()
        Dim section As String = ""
        For Each rawLine As String In File.ReadAllLines(seedFile)
            Dim line As String = rawLine.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                section = line.Substring(1, line.Length - 2).Trim().ToLowerInvariant()
                Continue For
            End If
            Dim f As String() = line.Split(","c)
            For i As Integer = 0 To f.Length - 1
                f(i) = f(i).Trim()
            Next
            Select Case section
                Case "server"
                    If line.StartsWith("version=") Then store.Version = line.Substring(8).Trim()
                    If line = "numbers=manual" Then store.ManualNumbers = True
                Case "devices"
                    store.Devices.Add(line)
                Case "autolist"
                    store.Autolist.Add(line)
                Case "users"
                    store.Users.Add(New User With {.Id = f(0), .Password = Field(f, 1), .Name = Field(f, 2), .Roles = Field(f, 3), .Email = Field(f, 4)})
                Case "rooms"
                    store.Rooms.Add(New Room With {.Id = f(0), .Name = Field(f, 1)})
                Case "events"
                    store.Meetings.Add(New Meeting With {.Id = f(0), .Day = SeedDay(Field(f, 1)), .Start = Field(f, 2), .Finish = Field(f, 3),
                        .Name = Field(f, 4), .RoomId = Field(f, 5), .Description = Field(f, 6), .LinkId = Field(f, 7), .Updated = NewStamp(Nothing)})
                Case "members"
                    Dim meeting As Meeting = store.FindMeeting(f(0))
                    If meeting IsNot Nothing Then meeting.Members.Add(New Member With {.UserId = Field(f, 1), .Provider = (Field(f, 2) = "1")})
                Case "documents"
                    Dim meeting As Meeting = store.FindMeeting(f(0))
                    If meeting IsNot Nothing Then meeting.Documents.Add(New Document With {.File = Field(f, 1), .Name = Field(f, 2)})
                Case "google"
                    Dim day As DateTime = DateTime.Today.AddDays(Integer.Parse(Field(f, 1), CultureInfo.InvariantCulture))
                    store.GoogleEvents.Add(New GoogleEvent With {.CalendarId = f(0),
                        .Start = day.Add(TimeSpan.Parse(Field(f, 2), CultureInfo.InvariantCulture)),
                        .Finish = day.Add(TimeSpan.Parse(Field(f, 3), CultureInfo.InvariantCulture)),
                        .Summary = Field(f, 4), .Description = Field(f, 5), .Location = Field(f, 6),
                        .Attendees = Field(f, 7).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)})
            End Select
        Next
        Return store
    End Function

    Private Shared Function Field(fields As String(), index As Integer) As String
        If index < fields.Length Then Return fields(index)
        Return ""
    End Function

    ''' <summary>yyyy/MM/dd as written, or a day offset from today (+0, -3, +7) turned into one.</summary>
    Private Shared Function SeedDay(text As String) As String
        If text.StartsWith("+") OrElse text.StartsWith("-") Then
            Return DateTime.Today.AddDays(Integer.Parse(text, CultureInfo.InvariantCulture)).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
        End If
        Return text
    End Function

    ''' <summary>
    ''' A new update date (yyyy/MM/dd HH:mm:ss) for a meeting whose date was previous: now, but at
    ''' least a second after previous, so two changes within one second still give different dates.
    ''' </summary>
    Public Shared Function NewStamp(previous As String) As String
        Const format As String = "yyyy/MM/dd HH:mm:ss"
        Dim now As DateTime = DateTime.Now
        Dim last As DateTime
        If DateTime.TryParseExact(previous, format, CultureInfo.InvariantCulture, DateTimeStyles.None, last) AndAlso
                String.CompareOrdinal(now.ToString(format, CultureInfo.InvariantCulture), previous) <= 0 Then
            now = last.AddSeconds(1)
        End If
        Return now.ToString(format, CultureInfo.InvariantCulture)
    End Function

    Public Function FindUser(id As String) As User
        Return Users.Find(Function(u) u.Id = id)
    End Function

    ''' <summary>The user with this login id and password, or Nothing.</summary>
    Public Function CheckUser(id As String, password As String) As User
        Dim user As User = FindUser(id)
        If user Is Nothing OrElse user.Password <> If(password, "") Then Return Nothing
        Return user
    End Function

    Public Function FindRoom(id As String) As Room
        Return Rooms.Find(Function(r) r.Id = id)
    End Function

    Public Function FindMeeting(id As String) As Meeting
        Return Meetings.Find(Function(m) m.Id = id)
    End Function

    Public Function UserName(id As String) As String
        Dim user As User = FindUser(id)
        Return If(user Is Nothing, id, user.Name)
    End Function

End Class
