' Stand-in for the meeting server's REST endpoints, written for this project: rest*.php and
' removeDoc.php, POSTed as application/x-www-form-urlencoded UTF-8 (restupload.php as
' multipart/form-data) with loginid and password (an unknown user or a wrong password gets 403).
' Answers are lines joined with LF, fields joined with ","; a comma or line break inside a value is
' written as a space.
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Partial Public Class MeetingServer

    Private Shared ReadOnly RestNames As String() = {"restroom.php", "restevent.php", "resteventid.php",
        "resteventmember.php", "restuser.php", "restdoc.php", "removedoc.php"}

    Private Function Rest(name As String, query As NameValueCollection, form As NameValueCollection) As Reply
        If store.CheckUser(form("loginid"), form("password")) Is Nothing Then Return Text("", 403)
        Select Case name
            Case "restroom.php"
                Return Lines(store.Rooms.Select(Function(r) Csv(r.Id, r.Name)))

            Case "restevent.php"
                ' s and e are compared as zero-padded yyyy/MM/dd text, so an e such as 2026/02/31 works.
                Dim first As String = query("s"), last As String = query("e"), room As String = query("r")
                Dim found = store.Meetings.Where(Function(m) _
                        (String.IsNullOrEmpty(first) OrElse String.CompareOrdinal(m.Day, first) >= 0) AndAlso
                        (String.IsNullOrEmpty(last) OrElse String.CompareOrdinal(m.Day, last) <= 0) AndAlso
                        (String.IsNullOrEmpty(room) OrElse m.RoomId = room OrElse RoomName(m.RoomId) = room)).
                    OrderBy(Function(m) m.Day, StringComparer.Ordinal).ThenBy(Function(m) m.Start, StringComparer.Ordinal)
                Return Lines(found.Select(Function(m) Csv(m.Id, m.Day, m.Start, m.Finish, m.Name, RoomName(m.RoomId), m.RoomId,
                    m.Description, "", "", "", "", m.Updated, m.LinkId)))

            Case "resteventid.php"
                If store.ManualNumbers Then Return Text("", 400)
                Dim max As Long = 0
                For Each meeting As Meeting In store.Meetings
                    Dim number As Long
                    If Regex.IsMatch(meeting.Id, "^[0-9]+$") AndAlso Long.TryParse(meeting.Id, number) Then max = Math.Max(max, number)
                Next
                Return Text((max + 1).ToString(CultureInfo.InvariantCulture))

            Case "resteventmember.php"
                Dim meeting As Meeting = store.FindMeeting(form("eventid"))
                If meeting Is Nothing Then Return Text("")
                Dim providersOnly As Boolean = String.Equals(form("provider"), "true", StringComparison.OrdinalIgnoreCase)
                Return Lines(meeting.Members.Where(Function(m) m.Provider OrElse Not providersOnly).
                    Select(Function(m) Csv(m.UserId, store.UserName(m.UserId))))

            Case "restuser.php"
                Dim find As String = If(form("find"), "")
                Return Lines(store.Users.Where(Function(u) find = "" OrElse Has(u.Name, find) OrElse Has(u.Id, find) OrElse Has(u.Email, find)).
                    Select(Function(u) Csv(u.Name, u.Id, u.Email, u.Roles, "", "", u.Id)))

            Case "restdoc.php"
                Dim meeting As Meeting = store.FindMeeting(form("eventid"))
                If meeting Is Nothing Then Return Text("")
                Return Lines(meeting.Documents.Select(Function(d) Csv(d.File, d.Name, SizeText(DocPath(meeting.Id, d.File)), "1")))

            Case Else ' removedoc.php
                ' Not counted as a change of the meeting: the program removes documents and then uploads
                ' with the update date it read before.
                Dim meeting As Meeting = store.FindMeeting(form("eventid"))
                If meeting IsNot Nothing Then
                    For Each item As String In If(form("files"), "").Split(","c)
                        Dim fileName As String = item.Trim()
                        If fileName <> "" AndAlso meeting.Documents.RemoveAll(Function(d) d.File = fileName) > 0 Then
                            If File.Exists(DocPath(meeting.Id, fileName)) Then File.Delete(DocPath(meeting.Id, fileName))
                        End If
                    Next
                End If
                Return Text("OK")
        End Select
    End Function

    ''' <summary>
    ''' restupload.php: func 2 makes a new meeting (the uploader becomes its provider), func 1 changes
    ''' an existing one whose update date is still the one sent. Both set the members from members[]
    ''' and store the upfile[] / upfile files as documents. Answers OK, E003 (bad or stale meeting
    ''' data) or E004 (a file that is not a PDF); nothing changes unless the answer is OK.
    ''' </summary>
    Private Function Upload(request As HttpListenerRequest, body As Byte()) As Reply
        Dim form As MultipartForm = MultipartForm.Parse(body, request.ContentType)
        Dim user As User = store.CheckUser(form.Value("loginid"), form.Value("password"))
        If user Is Nothing Then Return Text("", 403)
        Dim id As String = form.Value("eventid").Trim()
        Dim meeting As Meeting = store.FindMeeting(id)
        Dim func As String = form.Value("func").Trim()
        Dim day As String = Nothing, start As String = Nothing, finish As String = Nothing
        If func = "2" Then
            day = ReadDay(form.Value("eventdate"))
            start = ReadTime(form.Value("eventstart"))
            finish = ReadTime(form.Value("eventend"))
            If id = "" OrElse meeting IsNot Nothing OrElse day Is Nothing OrElse start Is Nothing OrElse finish Is Nothing OrElse
                store.FindRoom(form.Value("roomid").Trim()) Is Nothing Then Return Text("E003")
        ElseIf func = "1" Then
            If meeting Is Nothing OrElse meeting.Updated <> form.Value("updatedate").Trim() Then Return Text("E003")
        Else
            Return Text("E003")
        End If
        Dim files As List(Of FormPart) = form.Files()
        For Each part As FormPart In files
            If Not IsPdf(part.Bytes) Then Return Text("E004")
        Next

        Dim name As String = form.Value("eventname").Trim()
        If func = "2" Then
            meeting = New Meeting With {.Id = id, .Day = day, .Start = start, .Finish = finish, .Name = name,
                .RoomId = form.Value("roomid").Trim(), .Description = form.Value("eventdesc"), .LinkId = ""}
            meeting.Members.Add(New Member With {.UserId = user.Id, .Provider = True})
            store.Meetings.Add(meeting)
        Else
            If name <> "" Then meeting.Name = name
            meeting.Members.RemoveAll(Function(m) Not m.Provider)
        End If
        For Each memberId As String In form.Values("members[]")
            Dim userId As String = memberId.Trim()
            If userId <> "" AndAlso Not meeting.Members.Exists(Function(m) m.UserId = userId) Then
                meeting.Members.Add(New Member With {.UserId = userId, .Provider = False})
            End If
        Next

        ' A file's document name is the docname[] paired with the docfilename[] equal to its filename.
        Dim docNames As List(Of String) = form.Values("docname[]"), docFiles As List(Of String) = form.Values("docfilename[]")
        For Each part As FormPart In files
            Dim fileName As String = Path.GetFileName(part.FileName)
            Dim docName As String = ""
            For i As Integer = 0 To Math.Min(docNames.Count, docFiles.Count) - 1
                If docFiles(i) = part.FileName OrElse docFiles(i) = fileName Then docName = docNames(i)
            Next
            If docName.Trim() = "" Then docName = fileName
            Dim stored As String = DocPath(meeting.Id, fileName)
            Directory.CreateDirectory(Path.GetDirectoryName(stored))
            File.WriteAllBytes(stored, part.Bytes)
            Dim document As Document = meeting.Documents.Find(Function(d) d.File = fileName)
            If document Is Nothing Then
                meeting.Documents.Add(New Document With {.File = fileName, .Name = docName})
            Else
                document.Name = docName
            End If
        Next
        meeting.Updated = Store.NewStamp(meeting.Updated)
        Return Text("OK")
    End Function

    ''' <summary>True when the bytes begin with %PDF.</summary>
    Private Shared Function IsPdf(bytes As Byte()) As Boolean
        Return bytes.Length >= 4 AndAlso bytes(0) = AscW("%"c) AndAlso bytes(1) = AscW("P"c) AndAlso
            bytes(2) = AscW("D"c) AndAlso bytes(3) = AscW("F"c)
    End Function

    ''' <summary>
    ''' A meeting date as yyyy/MM/dd, or Nothing. The programs send yyyy/MM/dd, or MM/dd/yyyy when
    ''' their locale is en (Accept-Language: en); the two cannot be mistaken for each other, so both
    ''' are read whatever the header says. "-" and "." are read as "/" (the programs format "/" with
    ''' the culture's date separator).
    ''' </summary>
    Private Shared Function ReadDay(text As String) As String
        Dim value As DateTime
        Dim normal As String = Regex.Replace(If(text, "").Trim(), "[.\-]", "/")
        If DateTime.TryParseExact(normal, New String() {"yyyy/M/d", "M/d/yyyy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
            Return value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
        End If
        Return Nothing
    End Function

    ''' <summary>HH:mm from HH:mm, H:mm or HHmm, or Nothing.</summary>
    Private Shared Function ReadTime(text As String) As String
        Dim match As Match = Regex.Match(If(text, "").Trim(), "^([0-9]{1,2}):?([0-9]{2})$")
        If Not match.Success Then Return Nothing
        Dim hour As Integer = Integer.Parse(match.Groups(1).Value), minute As Integer = Integer.Parse(match.Groups(2).Value)
        If hour > 23 OrElse minute > 59 Then Return Nothing
        Return hour.ToString("00") & ":" & minute.ToString("00")
    End Function

    Private Function RoomName(roomId As String) As String
        Dim room As Room = store.FindRoom(roomId)
        Return If(room Is Nothing, "", room.Name)
    End Function

    Private Function DocPath(eventId As String, fileName As String) As String
        Return Path.Combine(dataFolder, "docs", eventId, Path.GetFileName(fileName))
    End Function

    ''' <summary>The size shown in the document list, e.g. "12 KB".</summary>
    Private Shared Function SizeText(stored As String) As String
        If Not File.Exists(stored) Then Return "0 KB"
        Return CLng(Math.Ceiling(New FileInfo(stored).Length / 1024.0)).ToString(CultureInfo.InvariantCulture) & " KB"
    End Function

    Private Shared Function Has(value As String, part As String) As Boolean
        Return If(value, "").IndexOf(part, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Shared Function Csv(ParamArray values As String()) As String
        Return String.Join(",", values.Select(Function(v) If(v, "").Replace(","c, " "c).Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c)))
    End Function

    Private Shared Function Lines(rows As IEnumerable(Of String)) As Reply
        Return Text(String.Join(vbLf, rows))
    End Function

End Class
