' Drives the meeting program end to end. Each test starts a ServerRun, sometimes with its seed
' text rewritten to change what the server offers (version, number mode, devices, autolist), and
' writes the login settings. It then runs the program's own Main through RunProgram, which hands
' FormMeeting to one callback and every other form (DialogServer, FormPDFDialog, FormUsers,
' FormGoogleCalender) to a second. The callbacks set controls, click buttons or raise protected
' events through UiRunner, and copy what the forms show into locals. Most asserts run after
' RunProgram returns, comparing those locals, the messages UiRunner recorded and what the server
' answers to direct Post calls.
Imports System.Globalization
Imports Xunit
Imports velsaRix

''' <summary>
''' The meeting program's jobs, each run from its own Main against the meeting server stand-in,
''' with the forms driven as a user drives them.
''' </summary>
Public Class MeetingJobsTests
    Private Shared ReadOnly todayText As String = Today.ToString("yyyy\/MM\/dd", CultureInfo.InvariantCulture)

    ''' <summary>Starts the program; FormMeeting goes to <paramref name="meeting"/>, every other form to <paramref name="other"/>.</summary>
    Private Shared Function RunProgram(meeting As Action(Of FormMeeting), Optional other As Func(Of Form, Boolean) = Nothing, Optional answer As DialogResult = DialogResult.None) As UiRunner
        ' The answer is handed to UiRunner as its Answer. Only
        ' ServerDocumentsAreDeletedAndTheListReloads passes one (Yes); every other test keeps
        ' None.
        Dim ui As New UiRunner With {.Answer = answer}
        ' Invokes the entry point of the assembly that holds FormOption with Nothing as the
        ' argument array, which suits a Main that takes no parameters; the program then runs as it
        ' does when started on its own.
        ui.Run(Sub() GetType(FormOption).Assembly.EntryPoint.Invoke(Nothing, Nothing),
               Function(f)
                   ' Tests FormMeeting first, so a test's other callback never receives it and can
                   ' cast every form it gets without checking for FormMeeting.
                   If TypeOf f Is FormMeeting Then
                       meeting(DirectCast(f, FormMeeting))
                       ' FormMeeting always gets False back from this handler, whatever the
                       ' meeting callback did.
                       Return False
                   End If
                   ' With no other callback every further form gets False; with one, its answer is
                   ' passed through unchanged.
                   Return other IsNot Nothing AndAlso other(f)
               End Function)
        Return ui
    End Function

    ''' <summary>DialogServer answered: what it offers goes to <paramref name="offered"/>, entry <paramref name="index"/> is double-clicked.</summary>
    Private Shared Function ChooseServer(index As Integer, offered As List(Of String)) As Func(Of Form, Boolean)
        ' The captured offered list is filled on each call, so one list records everything
        ' DialogServer showed before the choice.
        Return Function(f)
                   Dim choice = DirectCast(f, DialogServer)
                   ' Copies the entries before choosing, so a test can check which devices were
                   ' filtered out, for example the printer in
                   ' SeveralServersFoundAreChosenInDialogServer.
                   offered.AddRange(choice.ListBox1.Items.Cast(Of String))
                   ' The index counts the offered entries only: with East and West offered, index
                   ' 1 picks West.
                   choice.ListBox1.SelectedIndex = index
                   ' Choosing happens by double-click, so the protected OnDoubleClick is raised
                   ' with the entry already selected.
                   UiRunner.Raise(choice.ListBox1, "OnDoubleClick", EventArgs.Empty)
                   Return True
               End Function
    End Function

    ''' <summary>FormMeeting's calendar (the designer keeps it private).</summary>
    Private Shared Function Calendar(m As FormMeeting) As DevComponents.DotNetBar.Schedule.CalendarView
        ' Looked up by control name each call, so the lookup always returns the calendar currently
        ' on the form.
        Return UiRunner.Find(Of DevComponents.DotNetBar.Schedule.CalendarView)(m, "CalendarView1")
    End Function

    ''' <summary>Double-clicks the first meeting on the calendar, which opens it in FormPDFDialog.</summary>
    Private Shared Sub OpenAMeeting(m As FormMeeting)
        ' Relies on the seed having a meeting in the calendar's current view; the FormPDFDialog it
        ' opens reaches the test's other callback.
        UiRunner.DoubleClickAppointment(Calendar(m))
    End Sub

    ''' <summary>
    ''' Returns the dialog's member list as text, in the order shown, so tests can compare it with
    ''' an expected array directly.
    ''' </summary>
    Private Shared Function Members(dialog As FormPDFDialog) As String()
        Return dialog.ListBox_Member.Items.Cast(Of Object).Select(Function(m) m.ToString()).ToArray()
    End Function

    Private Shared Function Lines(text As String) As String()
        ' The server answers one record per LF-ended line; RemoveEmptyEntries drops the empty
        ' piece after the last LF, so an answer with no records gives an empty array.
        Return text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' One device found by UPnP is taken as is; autoconfig's address is handed on.
    <Fact>
    Public Sub OneServerFoundByUPnPIsTakenAsIs()
        ' The settings leave the server address empty, so the program has to find the server
        ' itself.
        Using server As New ServerRun
            server.Settings("admin", "admin123", "")
            Dim meetings As Integer
            ' tbl_max is read inside the callback, while FormMeeting is still live, and copied out
            ' for the assert after the run.
            Dim ui = RunProgram(Sub(m) meetings = m.tbl_max)
            ' Only FormMeeting appears: with a single device found no DialogServer is shown.
            Assert.Equal({"FormMeeting"}, ui.Forms)
            ' The address found is kept in ThisAddIn's shared oServer and can still be read after
            ' the program has ended.
            Assert.Equal(ServerRun.Url, ThisAddIn.oServer)
            ' The seed holds at least two meetings in the current view, so a working login and
            ' listing gives two or more.
            Assert.True(meetings >= 2)
        End Using
    End Sub

    ' Of several devices, the one chosen in DialogServer is used.
    <Fact>
    Public Sub SeveralServersFoundAreChosenInDialogServer()
        ' The single device line in the seed becomes three: one printer and two E-Servers.
        Using server As New ServerRun(Function(seed) seed.Replace("telnoNor E-Server Main", "Some printer" & vbLf & "telnoNor E-Server East" & vbLf & "telnoNor E-Server West"))
            server.Settings("admin", "admin123", "")
            Dim offered As New List(Of String)
            Dim meetings As Integer
            Dim ui = RunProgram(Sub(m) meetings = m.tbl_max, ChooseServer(1, offered))
            Assert.Equal({"DialogServer", "FormMeeting"}, ui.Forms)
            ' The printer is missing from the offered entries, so the dialog lists only the
            ' E-Server devices.
            Assert.Equal({"telnoNor E-Server East", "telnoNor E-Server West"}, offered)
            Assert.True(meetings >= 2)
        End Using
    End Sub

    ' The servers autolist names are offered, and the chosen one becomes the address.
    <Fact>
    Public Sub AutolistEntriesAreChosenInDialogServer()
        Using server As New ServerRun(Function(seed) seed.Replace("[autolist]", "[autolist]" & vbLf & "127.0.0.1:18080/ivserver3;Main office"))
            ' The saved address differs from the autolist one, so the meetings listing after the
            ' choice shows that the chosen entry replaced it.
            server.Settings("admin", "admin123", "http://127.0.0.1:18080/other")
            Dim offered As New List(Of String)
            Dim meetings As Integer
            Dim ui = RunProgram(Sub(m) meetings = m.tbl_max, ChooseServer(0, offered))
            ' Only the part after the semicolon is shown in DialogServer.
            Assert.Equal({"Main office"}, offered)
            ' No message means the chosen address was used without any connection error.
            Assert.Empty(ui.Messages)
            Assert.True(meetings >= 2)
        End Using
    End Sub

    ''' <summary>
    ''' A server reporting version=2 instead of 3 is refused at autoconfig, before any login.
    ''' </summary>
    <Fact>
    Public Sub AServerOfAnotherVersionIsRefused()
        Using server As New ServerRun(Function(seed) seed.Replace("version=3", "version=2"))
            server.Settings("admin", "admin123")
            ' This assert runs inside the callback. FormMeeting still opens after the refusal but
            ' lists no meetings.
            Dim ui = RunProgram(Sub(m) Assert.Equal(0, m.tbl_max))
            ' Exactly one message is recorded, the autoconfig one; the meeting request made during
            ' Load adds none.
            Assert.Equal({velsaRix.My.Resources.MSG_AUTOCONFIG_1}, ui.Messages)
        End Using
    End Sub

    ' A wrong password is refused with the program's own message, nothing is listed, and the program ends.
    <Fact>
    Public Sub ARefusedLoginShowsTheMessage()
        Using server As New ServerRun
            ' A password that differs from the one the server keeps.
            server.Settings("admin", "wrong")
            Dim ui = RunProgram(Sub(m) Assert.Equal(0, m.tbl_max))
            ' Setting the calendar's month in Load already asks for the meetings: refused too.
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDailog_MSG20, velsaRix.My.Resources.MSG_PDFDailog_MSG20}, ui.Messages)
        End Using
    End Sub

    ' This month's meetings, their rooms' legend and bold days; another month; the views.
    <Fact>
    Public Sub TheMonthsMeetingsAreShownAndAnotherMonthIsLoaded()
        ' The first day of next month, computed from today so the test works in any month.
        Dim nextMonth As Date = New Date(Today.Year, Today.Month, 1).AddMonths(1)
        ' The record is id 9, a day offset, start, end, subject and room r3. The offset counts
        ' days from today to the fifth of next month: on the 20th of a 30-day month it is 11 + 4 =
        ' 15, giving "+15".
        Dim laterMeeting As String = "9,+" & (nextMonth.AddDays(4) - Today).Days & ",09:00,10:00,Next month,r3,,"
        ' The record is inserted just before the [members] header of the seed.
        Using server As New ServerRun(Function(seed) seed.Replace("[members]", laterMeeting & vbLf & "[members]"))
            server.Settings("admin", "admin123")
            Dim month As String = Today.ToString("yyyy\/MM", CultureInfo.InvariantCulture)
            ' Asks the server directly for the same range the calendar loads. The end is always
            ' day 31, even in shorter months.
            Dim expected = Lines(server.Post("restevent.php?s=" & month & "/01&e=" & month & "/31"))
            Dim shown, legend As String(), bold As Boolean, later As String() = Nothing
            RunProgram(Sub(m)
                           ' Subjects are compared in calendar order against field 4 of each
                           ' server record, so the calendar keeps the server's order.
                           shown = Calendar(m).CalendarModel.Appointments.Cast(Of DevComponents.Schedule.Model.Appointment).Select(Function(a) a.Subject).ToArray()
                           ' The legend has one row per room, checked against field 5 of the
                           ' records.
                           legend = m.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                           ' Today is bold because the seed has a meeting today.
                           bold = UiRunner.Find(Of DevComponents.Editors.DateTimeAdv.MonthCalendarAdv)(m, "MonthCalendarAdv1").GetDay(Today).IsBold
                           ' The Month button switches the view; the assert just after checks it
                           ' took effect at once.
                           UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_Month").PerformClick()
                           Assert.Equal(DevComponents.DotNetBar.Schedule.eCalendarView.Month, Calendar(m).SelectedView)
                           ' Ticking 24h turns off ShowOnlyWorkDayHours, so the whole day is
                           ' shown.
                           UiRunner.Find(Of DevComponents.DotNetBar.Controls.CheckBoxX)(m, "CheckBoxX_24h").Checked = True
                           Assert.False(Calendar(m).ShowOnlyWorkDayHours)
                           ' Setting the small calendar's month makes FormMeeting load that
                           ' month's meetings into the main calendar.
                           UiRunner.Find(Of DevComponents.Editors.DateTimeAdv.MonthCalendarAdv)(m, "MonthCalendarAdv1").DisplayMonth = nextMonth
                           ' Read after the month change: the new month's meeting is listed and
                           ' this month's meetings are gone.
                           later = Calendar(m).CalendarModel.Appointments.Cast(Of DevComponents.Schedule.Model.Appointment).Select(Function(a) a.Subject).ToArray()
                       End Sub)
            Assert.Equal(expected.Select(Function(l) l.Split(","c)(4)), shown)
            ' Distinct keeps the first appearance of each room, so the legend follows the rooms in
            ' the order their meetings come.
            Assert.Equal(expected.Select(Function(l) l.Split(","c)(5)).Distinct(), legend)
            Assert.True(bold)
            Assert.Contains("Next month", later)
            Assert.DoesNotContain("Weekly planning", later)
        End Using
    End Sub

    ' A double-click opens the meeting with its members and documents.
    <Fact>
    Public Sub DoubleClickingAMeetingOpensItWithMembersAndDocuments()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim number As String = Nothing, people As String() = Nothing, documents As String() = Nothing
            Dim ui = RunProgram(Sub(m) OpenAMeeting(m),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' The first meeting on the calendar is number 1 in the seed.
                                    number = dialog.TextBoxX_CourseId.Text
                                    people = Members(dialog)
                                    ' The document list holds ListViewItems, and each item's Text
                                    ' holds name, title and size together.
                                    documents = dialog.ListBox_Doc.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                                    Return False
                                End Function)
            Assert.Equal({"FormMeeting", "FormPDFDialog"}, ui.Forms)
            Assert.Equal("1", number)
            Assert.Equal({"Taro Provider", "Jiro Sato", "Yoko Suzuki"}, people)
            ' An entry reads file name, then the title in brackets, then the size in KB.
            Assert.Equal({"agenda.pdf[Agenda] 1 KB"}, documents)
        End Using
    End Sub

    ' In the month view the calendar's menu on a meeting offers Select, which opens that meeting.
    <Fact>
    Public Sub TheMenuOnAMeetingInTheMonthViewOpensIt()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim chosen As String = Nothing, offered As Boolean, opened As String = Nothing
            RunProgram(Sub(m)
                           ' Switches to the month view first, the view this menu is checked in.
                           UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_Month").PerformClick()
                           Dim cal = Calendar(m)
                           ' Scans the calendar in steps of 8 by 4 pixels with right-button
                           ' presses, since no point of a meeting on the control is known
                           ' beforehand.
                           For x As Integer = 0 To cal.Width Step 8
                               For y As Integer = 0 To cal.Height Step 4
                                   ' A press is only sent while nothing is selected, so the first
                                   ' meeting hit stays selected for the rest of the scan.
                                   If cal.SelectedAppointments.Count = 0 Then UiRunner.Raise(cal, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, x, y, 0))
                               Next
                           Next
                           chosen = cal.SelectedAppointments(0).Appointment.Subject
                           ' Raises the menu's Opening, which decides the items from the
                           ' selection: Select is available, New is not.
                           UiRunner.Raise(m.ContextMenuStrip1, "OnOpening", New System.ComponentModel.CancelEventArgs())
                           offered = m.ToolStripMenuItem_Select.Available AndAlso Not m.ToolStripMenuItem_New.Available
                           m.ToolStripMenuItem_Select.PerformClick()
                       End Sub,
                       Function(f)
                           ' The subject in the opened dialog must match the one right-clicked.
                           opened = DirectCast(f, FormPDFDialog).TextBoxX_CourseName.Text
                           Return False
                       End Function)
            Assert.True(offered)
            Assert.Equal(chosen, opened)
        End Using
    End Sub

    ' Add opens a new meeting with the next free number and the rooms.
    <Fact>
    Public Sub AddOpensANewMeetingWithTheNextNumberAndTheRooms()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim number As String = Nothing, rooms As String() = Nothing, isNew As Boolean
            RunProgram(Sub(m) UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_add").PerformClick(),
                       Function(f)
                           Dim dialog = DirectCast(f, FormPDFDialog)
                           ' Add sets CheckBoxX_newCourse, marking the dialog as a new meeting
                           ' instead of an opened one.
                           isNew = dialog.CheckBoxX_newCourse.Checked
                           number = dialog.TextBoxX_CourseId2.Text
                           rooms = dialog.ComboBoxEx_Room.Items.Cast(Of DevComponents.DotNetBar.ComboBoxItem).Select(Function(r) r.Text).ToArray()
                           Return False
                       End Function)
            Assert.True(isNew)
            ' The number filled in equals what resteventid.php gives out, which is the next free
            ' number.
            Assert.Equal(server.Post("resteventid.php"), number)
            Assert.Equal({"Room A", "Room B", "Hall"}, rooms)
        End Using
    End Sub

    ' A number already in use is warned of as it is typed, and the server refuses it (E003);
    ' the dialog stays open.
    <Fact>
    Public Sub ADuplicateNumberIsWarnedAndTheServerRefusesIt()
        ' A server that gives out no numbers leaves the number to the user.
        Using server As New ServerRun(Function(seed) seed.Replace("version=3", "version=3" & vbLf & "numbers=manual"))
            server.Settings("admin", "admin123")
            Dim stillOpen As Boolean
            Dim ui = RunProgram(Sub(m) UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_add").PerformClick(),
                                Function(f)
                                    If TypeOf f Is FormUsers Then
                                        Dim users = DirectCast(f, FormUsers)
                                        users.ListBox_Member.SelectedIndex = 2
                                        UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(users, "ButtonX1").PerformClick()
                                        Return True
                                    End If
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' With numbers=manual the number field is editable.
                                    Assert.False(dialog.TextBoxX_CourseId2.ReadOnly)
                                    ' "1" is the number of the meeting already in the seed.
                                    dialog.TextBoxX_CourseId2.Text = "1"
                                    ' Leaving the field triggers the duplicate check, giving the
                                    ' first message (MSG23).
                                    UiRunner.Raise(dialog.TextBoxX_CourseId2, "OnLeave", EventArgs.Empty)
                                    dialog.TextBoxX_CourseName2.Text = "Second planning"
                                    dialog.TextBoxX_Start.Text = "1800"
                                    dialog.TextBoxX_End.Text = "1900"
                                    dialog.ComboBoxEx_Room.SelectedIndex = 0
                                    ' The member button opens FormUsers, whose third user is added
                                    ' above, so the meeting has a member when it is sent.
                                    dialog.ButtonX_M_Add.PerformClick()
                                    ' The send is refused by the server, which gives the second
                                    ' message (MSG17) after the warning.
                                    dialog.ButtonX1.PerformClick()
                                    stillOpen = dialog.Visible
                                    Return False
                                End Function)
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDailog_MSG23, velsaRix.My.Resources.MSG_PDFDailog_MSG17}, ui.Messages)
            Assert.True(stillOpen)
            ' Meeting 1 keeps its subject, so the refused send changed nothing on the server.
            Assert.Equal("Weekly planning", Lines(server.Post("restevent.php")).First(Function(l) l.StartsWith("1,")).Split(","c)(4))
        End Using
    End Sub

    ' A new number must be letters and digits throughout: one with a sign in it is refused.
    <Fact>
    Public Sub ANumberWithASignInItIsRefused()
        Using server As New ServerRun(Function(seed) seed.Replace("version=3", "version=3" & vbLf & "numbers=manual"))
            server.Settings("admin", "admin123")
            Dim ui = RunProgram(Sub(m) UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_add").PerformClick(),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' The hyphen is the sign that makes the number invalid; no
                                    ' Leave is raised, so no duplicate warning comes first.
                                    dialog.TextBoxX_CourseId2.Text = "7-8"
                                    dialog.TextBoxX_CourseName2.Text = "Planning"
                                    dialog.TextBoxX_Start.Text = "1800"
                                    dialog.TextBoxX_End.Text = "1900"
                                    dialog.ComboBoxEx_Room.SelectedIndex = 0
                                    dialog.ButtonX1.PerformClick()
                                    Return False
                                End Function)
            ' The refusal on send is the only message.
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDialog_MSG3}, ui.Messages)
        End Using
    End Sub

    ' A meeting in a booked room at a booked time is warned of once both times are in.
    <Fact>
    Public Sub AClashInTheSameRoomIsWarned()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim ui As UiRunner = RunProgram(Sub(m) UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_add").PerformClick(),
                                            Function(f)
                                                Dim dialog = DirectCast(f, FormPDFDialog)
                                                ' Today, room index 0 and the times below overlap
                                                ' the seed's meeting in that room.
                                                dialog.DateTimeInput1.Value = Today
                                                dialog.ComboBoxEx_Room.SelectedIndex = 0
                                                dialog.TextBoxX_Start.Text = "10:30"
                                                ' Leaving the start field alone gives no warning;
                                                ' with a single MSG24 recorded, the warning comes
                                                ' only after the end field's Leave.
                                                UiRunner.Raise(dialog.TextBoxX_Start, "OnLeave", EventArgs.Empty)
                                                dialog.TextBoxX_End.Text = "11:30"
                                                UiRunner.Raise(dialog.TextBoxX_End, "OnLeave", EventArgs.Empty)
                                                Return False
                                            End Function)
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDailog_MSG24}, ui.Messages)
        End Using
    End Sub

    ' A Google Calendar event becomes a new meeting, with its attendees and room, and is sent.
    <Fact>
    Public Sub AGoogleCalendarEventIsImportedAndSent()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            ' Must come before the run: the import button is only visible once Google Calendar is
            ' installed.
            InstallGoogleCalendar(server)
            Dim imported As String() = Nothing, room As String = Nothing
            Dim ui = RunProgram(Sub(m)
                                    Assert.True(UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_ImportGoogle").Visible)
                                    UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_ImportGoogle").PerformClick()
                                End Sub,
                                Function(f)
                                    If TypeOf f Is FormGoogleCalender Then
                                        Dim google = DirectCast(f, FormGoogleCalender)
                                        ' Takes the first event the calendar lists; OK hands it to
                                        ' a new FormPDFDialog.
                                        google.ListView_Events.Items(0).Selected = True
                                        google.Button_OK.PerformClick()
                                        Return True
                                    End If
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' The members and room are read before sending, to show the
                                    ' import filled them from the event.
                                    imported = Members(dialog)
                                    room = dialog.ComboBoxEx_Room.Text
                                    ' ButtonX1 sends the new meeting to the server.
                                    dialog.ButtonX1.PerformClick()
                                    Return True
                                End Function)
            Assert.Equal({"FormMeeting", "FormGoogleCalender", "FormPDFDialog"}, ui.Forms)
            Assert.Equal({"Taro Provider", "Jiro Sato"}, imported)
            Assert.Equal("Room B", room)
            ' The created meeting is found by its subject, which is field 4 of its record.
            Dim created = Lines(server.Post("restevent.php")).Single(Function(l) l.Contains(",Customer visit,"))
            Assert.Equal("Room B", created.Split(","c)(5))
            ' Field 0 of that record is the new meeting's id, used to ask the server for its
            ' members.
            Dim sent = Lines(server.Post("resteventmember.php", "eventid", created.Split(","c)(0)))
            ' Each member line is the user id, then the display name.
            Assert.Contains("user1,Jiro Sato", sent)
            Assert.Contains("provider,Taro Provider", sent)
        End Using
    End Sub

    ' A meeting is sent with a new document, and the program closes as it does after a send.
    <Fact>
    Public Sub SendingAMeetingStoresItsNewDocument()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            ' The new document is a copy of a real PDF from the server's data, so the server
            ' accepts and stores it.
            Dim minutes As String = IO.Path.Combine(server.Target, "minutes.pdf")
            IO.File.Copy(IO.Path.Combine(server.Data, "docs", "1", "agenda.pdf"), minutes, True)
            Dim result As DialogResult
            Dim ui = RunProgram(Sub(m) OpenAMeeting(m),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' Filling the file name and title and clicking Add queues the
                                    ' document; it is uploaded when ButtonX1 sends.
                                    dialog.TextBoxX_FileName.Text = minutes
                                    dialog.TextBoxX_DocName.Text = "Minutes"
                                    dialog.ButtonX_Add.PerformClick()
                                    dialog.ButtonX1.PerformClick()
                                    ' DialogResult is read after the send: Yes is what the dialog
                                    ' sets when a send succeeds.
                                    result = dialog.DialogResult
                                    Return True
                                End Function)
            Assert.Empty(ui.Messages)
            Assert.Equal(DialogResult.Yes, result)
            ' Only the first two fields of each document record (file and title) are compared,
            ' which leaves out fields such as the size.
            Assert.Equal({"agenda.pdf,Agenda", "minutes.pdf,Minutes"}, Lines(server.Post("restdoc.php", "eventid", "1")).Select(Function(l) String.Join(",", l.Split(","c).Take(2))))
            ' The stored bytes must equal the local file, so the upload did not change the file.
            Assert.Equal(IO.File.ReadAllBytes(minutes), IO.File.ReadAllBytes(IO.Path.Combine(server.Data, "docs", "1", "minutes.pdf")))
        End Using
    End Sub

    ' A file that is no PDF is refused by the server (E004); the dialog stays open.
    <Fact>
    Public Sub ADocumentTheServerCannotStoreKeepsTheDialogOpen()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim broken As String = IO.Path.Combine(server.Target, "broken.pdf")
            ' A .pdf name with plain text inside, so it passes by name but the server refuses to
            ' store it.
            IO.File.WriteAllText(broken, "not a PDF")
            Dim stillOpen As Boolean
            Dim ui = RunProgram(Sub(m) OpenAMeeting(m),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    dialog.TextBoxX_FileName.Text = broken
                                    dialog.ButtonX_Add.PerformClick()
                                    dialog.ButtonX1.PerformClick()
                                    stillOpen = dialog.Visible
                                    Return False
                                End Function)
            ' The refusal is reported with the program's MSG18 message.
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDailog_MSG18}, ui.Messages)
            Assert.True(stillOpen)
            ' The meeting still has only its original document.
            Assert.Single(Lines(server.Post("restdoc.php", "eventid", "1")))
        End Using
    End Sub

    ' A member is removed, another found by a search is added, and the earlier ones stay.
    <Fact>
    Public Sub MembersAreRemovedSearchedAndAdded()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim found As String() = Nothing
            RunProgram(Sub(m) OpenAMeeting(m),
                       Function(f)
                           If TypeOf f Is FormUsers Then
                               Dim users = DirectCast(f, FormUsers)
                               ' The search text must match only one user, which the later assert
                               ' checks.
                               UiRunner.Find(Of DevComponents.DotNetBar.Controls.TextBoxX)(users, "TextBoxX_Find").Text = "hana"
                               UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(users, "ButtonX3").PerformClick()
                               found = users.ListBox_Member.Items.Cast(Of Object).Select(Function(u) u.ToString()).ToArray()
                               ' Selects the found user; ButtonX1 adds that user to the dialog's
                               ' member list.
                               users.ListBox_Member.SelectedIndex = 0
                               UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(users, "ButtonX1").PerformClick()
                               Return True
                           End If
                           Dim dialog = DirectCast(f, FormPDFDialog)
                           ' Removes the third member first, then M_Add opens FormUsers for the
                           ' search above.
                           dialog.ListBox_Member.SelectedIndex = 2
                           dialog.ButtonX_M_Del.PerformClick()
                           dialog.ButtonX_M_Add.PerformClick()
                           ' The list the dialog shows after the add: the found user has taken the
                           ' removed member's place.
                           Assert.Equal({"Taro Provider", "Jiro Sato", "Hanako Admin"}, Members(dialog))
                           dialog.ButtonX1.PerformClick()
                           Return True
                       End Function)
            Assert.Equal({"Hanako Admin"}, found)
            ' The server's lines are sorted, so the check does not depend on the order the server
            ' returns them in.
            Assert.Equal({"admin,Hanako Admin", "provider,Taro Provider", "user1,Jiro Sato"}, Lines(server.Post("resteventmember.php", "eventid", "1")).OrderBy(Function(l) l))
        End Using
    End Sub

    ' Server documents are deleted and the list reloads; a .xdw needs DocuWorks.
    <Fact>
    Public Sub ServerDocumentsAreDeletedAndTheListReloads()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim plan As String = IO.Path.Combine(server.Target, "plan.xdw")
            ' A .xdw file with text inside; adding it gives the DocuWorks message (MSG207) and no
            ' new list entry.
            IO.File.WriteAllText(plan, "xdw")
            Dim listed As Integer = -1
            Dim ui = RunProgram(Sub(m) OpenAMeeting(m),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    dialog.TextBoxX_FileName.Text = plan
                                    dialog.ButtonX_Add.PerformClick()
                                    ' With the .xdw not added, item 0 is the meeting's existing
                                    ' document.
                                    dialog.ListBox_Doc.Items(0).Selected = True
                                    ' Deleting asks for confirmation, which the Yes passed to
                                    ' RunProgram below gives; MSG26 follows.
                                    dialog.ButtonX_Del.PerformClick()
                                    listed = dialog.ListBox_Doc.Items.Count
                                    Return False
                                End Function, DialogResult.Yes)
            Assert.Equal({velsaRix.My.Resources.MSG_PDFDailog_MSG207, velsaRix.My.Resources.MSG_PDFDailog_MSG26}, ui.Messages)
            ' The list is reloaded after the delete, so its count comes from the server and is 0.
            Assert.Equal(0, listed)
            Assert.Empty(Lines(server.Post("restdoc.php", "eventid", "1")))
            ' The file is removed from the server's store too, not only from the list.
            Assert.False(IO.File.Exists(IO.Path.Combine(server.Data, "docs", "1", "agenda.pdf")))
        End Using
    End Sub

    ' F1 and the help label open the meeting help file, looked up beside the program.
    <Fact>
    Public Sub HelpNamesTheMeetingHelpFile()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim helpFile As String = Nothing
            Dim ui = RunProgram(Sub(m) UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(m, "ButtonX_add").PerformClick(),
                                Function(f)
                                    Dim dialog = DirectCast(f, FormPDFDialog)
                                    ' HelpNamespace holds a bare file name, which is looked up
                                    ' beside the program.
                                    helpFile = dialog.HelpProvider1.HelpNamespace
                                    ' Both the label click and F1 (OnHelpRequested) are raised;
                                    ' neither records a message.
                                    UiRunner.Raise(dialog.Label_Help, "OnClick", EventArgs.Empty)
                                    UiRunner.Raise(dialog, "OnHelpRequested", New HelpEventArgs(Point.Empty))
                                    Return False
                                End Function)
            Assert.Equal("telnoNorViewerStudioSE_Meeting.chm", helpFile)
            Assert.Empty(ui.Messages)
        End Using
    End Sub
End Class
