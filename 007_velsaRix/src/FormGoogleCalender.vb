Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports Google.Apis.Calendar.v3
Imports Google.Apis.Services
Imports CalendarData = Google.Apis.Calendar.v3.Data

''' <summary>
''' Written for this project (the first commit lacks it): the Google Calendar import dialog that
''' FormMeeting opens when google.conf exists. It lists the coming events of the calendar that
''' google.conf names and, on OK, hands the chosen one back through the item_* fields.
''' google.conf holds key=value lines (# starts a comment; keys in any case):
'''   CalendarId=primary                             the calendar to read
'''   BaseUrl=http://127.0.0.1:8080/calendar/v3      the calendar service's base URL
'''   Days=30                                        optional: how many days ahead to list
''' The account is the per-user GoogleID/GooglePass setting (GooglePass encrypted with "23iStudy45").
''' </summary>
Public Class FormGoogleCalender

    ' What FormMeeting reads after OK. item_onwerkey is comma-separated tokens, each an attendee's
    ' display name or the room name, as FormPDFDialog splits it into members and a room.
    Public item_roomid As String = ""
    Public item_subject As String = ""
    Public item_description As String = ""
    Public item_startDate As DateTime
    Public item_endDate As DateTime
    Public item_onwerkey As String = ""

    Private Const keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    Private Const defaultDays As Integer = 30

    Public Sub New()
        setLocale()
        InitializeComponent()
    End Sub

    Private Sub FormGoogleCalender_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button_OK.Enabled = False

        Dim conf As Dictionary(Of String, String) = ReadConf()
        If conf Is Nothing OrElse Not conf.ContainsKey("calendarid") OrElse Not conf.ContainsKey("baseurl") Then
            MsgBox(My.Resources.MSG_GoogleCal_MSG2)
            Return
        End If
        Dim days As Integer = defaultDays
        If conf.ContainsKey("days") AndAlso Not Integer.TryParse(conf("days"), days) Then days = defaultDays

        Dim googleId As String = ""
        Dim googlePass As String = ""
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyname, False)
        If regkey IsNot Nothing Then
            googleId = CStr(regkey.GetValue("GoogleID", ""))
            googlePass = CStr(regkey.GetValue("GooglePass", ""))
            Try
                If googlePass <> "" Then googlePass = Common.DecryptString(googlePass, "23iStudy45")
            Catch ex As Exception
                googlePass = ""   ' not readable with this passphrase: sent without a password
            End Try
            regkey.Close()
        End If
        If googleId = "" Then
            MsgBox(My.Resources.MSG_GoogleCal_MSG1)
            Return
        End If

        Dim items As IList(Of CalendarData.Event) = Nothing
        Dim failure As String = Nothing
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim service As New CalendarService(New BaseClientService.Initializer() With {
                .ApplicationName = "telnoNor Viewer Studio",
                .BaseUri = conf("baseurl"),
                .UserName = googleId,
                .Password = googlePass})
            Dim request As EventsResource.ListRequest = service.Events.List(conf("calendarid"))
            request.TimeMin = Today
            request.TimeMax = Today.AddDays(days)
            request.SingleEvents = True
            items = request.Execute().Items
        Catch ex As WebException
            ' A refused account asks for sign-in; anything else is a read failure.
            Dim answer As HttpWebResponse = TryCast(ex.Response, HttpWebResponse)
            If answer IsNot Nothing AndAlso (answer.StatusCode = HttpStatusCode.Unauthorized OrElse answer.StatusCode = HttpStatusCode.Forbidden) Then
                failure = My.Resources.MSG_GoogleCal_MSG1
            Else
                failure = My.Resources.MSG_GoogleCal_MSG2
            End If
        Catch ex As Exception
            failure = My.Resources.MSG_GoogleCal_MSG2
        End Try
        Me.Cursor = Cursors.Default
        If failure IsNot Nothing Then
            MsgBox(failure)
            Return
        End If

        ' Listed by start time; an event with neither a start time nor a start date is left out.
        Dim listed As New List(Of KeyValuePair(Of DateTime, ListViewItem))
        For Each ev As CalendarData.Event In items
            Dim startDate, endDate As DateTime
            Dim allDay As Boolean
            If Not EventTimes(ev, startDate, endDate, allDay) Then Continue For
            Dim item As New ListViewItem(startDate.ToString("yyyy/MM/dd"))
            If allDay Then
                item.SubItems.Add("-")
            Else
                item.SubItems.Add(startDate.ToString("HH:mm") & " - " & endDate.ToString("HH:mm"))
            End If
            item.SubItems.Add(If(ev.Summary, ""))
            item.SubItems.Add(If(ev.Location, ""))
            item.Tag = ev
            listed.Add(New KeyValuePair(Of DateTime, ListViewItem)(startDate, item))
        Next
        listed.Sort(Function(a, b) a.Key.CompareTo(b.Key))

        ListView_Events.Items.Clear()
        For Each entry As KeyValuePair(Of DateTime, ListViewItem) In listed
            ListView_Events.Items.Add(entry.Value)
        Next
    End Sub

    ''' <summary>
    ''' google.conf as lower-case keys and values: first ThisAddIn.oiStudyPath's, then the install
    ''' Path's, the two places FormMeeting looks (the first is the current directory when unset).
    ''' </summary>
    Private Function ReadConf() As Dictionary(Of String, String)
        Dim candidates As New List(Of String)
        candidates.Add(ThisAddIn.oiStudyPath & "google.conf")
        Dim reg_home As RegistryKey = Registry.LocalMachine.OpenSubKey(Common.keyname2, False)
        If reg_home Is Nothing AndAlso Environment.Is64BitOperatingSystem Then
            reg_home = Registry.LocalMachine.OpenSubKey(Common.keyname2.Replace("SOFTWARE\", "SOFTWARE\Wow6432Node\"), False)
        End If
        If reg_home IsNot Nothing Then
            candidates.Add(CStr(reg_home.GetValue("Path", "")) & "\google.conf")
            reg_home.Close()
        End If

        For Each path As String In candidates
            If File.Exists(path) Then
                Dim conf As New Dictionary(Of String, String)
                Try
                    For Each line As String In File.ReadAllLines(path)
                        Dim text As String = line.Trim()
                        Dim equal As Integer = text.IndexOf("="c)
                        If text = "" OrElse text.StartsWith("#") OrElse equal <= 0 Then Continue For
                        conf(text.Substring(0, equal).Trim().ToLowerInvariant()) = text.Substring(equal + 1).Trim()
                    Next
                Catch ex As IOException
                    Return Nothing
                End Try
                Return conf
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The event's start and end. A timed event has start.dateTime/end.dateTime; an all-day event
    ''' has only start.date and runs from 00:00 to 23:59 of that day. False when it has neither.
    ''' </summary>
    Private Shared Function EventTimes(ev As CalendarData.Event, ByRef startDate As DateTime, ByRef endDate As DateTime, ByRef allDay As Boolean) As Boolean
        allDay = False
        If ev.Start IsNot Nothing AndAlso ev.Start.DateTime.HasValue Then
            startDate = ev.Start.DateTime.Value
            If ev.End IsNot Nothing AndAlso ev.End.DateTime.HasValue Then
                endDate = ev.End.DateTime.Value
            Else
                endDate = startDate
            End If
            Return True
        End If
        Dim day As DateTime
        If ev.Start IsNot Nothing AndAlso DateTime.TryParseExact(ev.Start.Date, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, day) Then
            allDay = True
            startDate = day
            endDate = day.AddHours(23).AddMinutes(59)
            Return True
        End If
        Return False
    End Function

    Private Sub ListView_Events_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_Events.SelectedIndexChanged
        Button_OK.Enabled = (ListView_Events.SelectedItems.Count > 0)
    End Sub

    Private Sub ListView_Events_DoubleClick(sender As Object, e As EventArgs) Handles ListView_Events.DoubleClick
        Button_OK.PerformClick()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        If ListView_Events.SelectedItems.Count = 0 Then Return
        Dim ev As CalendarData.Event = CType(ListView_Events.SelectedItems(0).Tag, CalendarData.Event)

        item_subject = If(ev.Summary, "")
        item_description = If(ev.Description, "")
        item_roomid = If(ev.Location, "").Trim()
        EventTimes(ev, item_startDate, item_endDate, False)

        ' Commas inside a name would split it into two tokens, so they are dropped.
        Dim tokens As New List(Of String)
        If ev.Attendees IsNot Nothing Then
            For Each attendee As CalendarData.EventAttendee In ev.Attendees
                Dim name As String = If(attendee.DisplayName, "").Replace(",", "").Trim()
                If name <> "" Then tokens.Add(name)
            Next
        End If
        If item_roomid <> "" Then tokens.Add(item_roomid.Replace(",", ""))
        item_onwerkey = String.Join(",", tokens)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
