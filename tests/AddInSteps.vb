Imports Microsoft.Win32

''' <summary>
''' Steps the add-ins' tests share: the install folder, a PDF made earlier, the help file, and a user's
''' steps on the forms the add-ins have alike (each its own type: their controls are found by name).
''' </summary>
Public Module AddInSteps
    Public ReadOnly InstallFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "addin-install")

    ''' <summary>The install folder in HKLM Path, as the installer writes it (closing backslash), with other machine values.</summary>
    Public Sub Install(ParamArray values As String())
        IO.Directory.CreateDirectory(InstallFolder)
        Using key = Registry.LocalMachine.CreateSubKey(ServerRun.machineKey)
            key.SetValue("Path", InstallFolder & "\")
            For i As Integer = 0 To values.Length - 1 Step 2
                key.SetValue(values(i), values(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>A PDF made earlier for the document under that meeting number.</summary>
    Public Sub MadePdf(server As ServerRun, meeting As String, pdf As String)
        IO.Directory.CreateDirectory(IO.Path.Combine(server.Target, meeting))
        IO.File.Copy(IO.Path.Combine(server.Data, "docs", "1", "agenda.pdf"), IO.Path.Combine(server.Target, meeting, pdf), True)
    End Sub

    ''' <summary>A custom document property added to the document, as the add-in adds them.</summary>
    Public Sub AddProperty(doc As Object, name As String, value As String)
        CType(doc.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add(Name:=name, LinkToContent:=False, Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=value)
    End Sub

    ''' <summary>Whether the run, which clicks Help, starts the install folder's help file, here a stand-in that notes it ran.</summary>
    Public Function HelpFileRuns(run As Func(Of Object)) As Boolean
        Install()
        Dim opened As String = IO.Path.Combine(InstallFolder, "opened")
        Dim helpFile As String = IO.Path.Combine(InstallFolder, "telnoNorViewerStudioSE_Meeting.chm")
        IO.File.Delete(opened)
        IO.File.WriteAllText(helpFile, "#!/bin/sh" & vbLf & "touch '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x '" & helpFile & "'").WaitForExit()
        run()
        For i As Integer = 1 To 50
            If IO.File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Registry.LocalMachine.DeleteSubKeyTree(ServerRun.machineKey, False)
        Return IO.File.Exists(opened)
    End Function

    ''' <summary>The licence server named in the install folder's LicenceURL.cfg: the server stand-in, which issues none.</summary>
    Public Sub InstallTheLicenceServer()
        Install()
        IO.File.WriteAllText(IO.Path.Combine(InstallFolder, "LicenceURL.cfg"), "url=http://127.0.0.1:" & ServerRun.HttpPort & "/licence.php" & vbCrLf)
    End Sub

    ''' <summary>The licence dialog asks for an activation; the dialog and the answer it shows go to <paramref name="answered"/>.</summary>
    Public Function Activate(answered As Action(Of Form, String)) As Func(Of Form, Boolean)
        Return Function(licence)
                   UiRunner.Find(Of TextBox)(licence, "TextBoxX_Serial").Text = "ABCD-1234"
                   UiRunner.Find(Of TextBox)(licence, "TextBoxX_EMail").Text = "user@example.com"
                   UiRunner.Find(Of Button)(licence, "Button3").PerformClick()
                   answered(licence, UiRunner.Find(Of Label)(licence, "Label_Errmsg").Text)
                   Return False
               End Function
    End Function

    ''' <summary>The options pane refuses a server address without a path, then saves user1's settings; what it loaded is returned.</summary>
    Public Function SaveTheOptions(pane As Control) As String
        Dim loaded As String = UiRunner.Find(Of TextBox)(pane, "TextBox_UserID").Text
        UiRunner.Find(Of TextBox)(pane, "TextBox_URL").Text = "http://127.0.0.1:18080/"
        UiRunner.Find(Of Button)(pane, "Button_Ok").PerformClick()
        UiRunner.Find(Of TextBox)(pane, "TextBox_URL").Text = ServerRun.Url
        UiRunner.Find(Of TextBox)(pane, "TextBox_UserID").Text = "user1"
        UiRunner.Find(Of TextBox)(pane, "TextBox_Pass").Text = "user1pass"
        UiRunner.Find(Of Button)(pane, "Button_Ok").PerformClick()
        Return loaded
    End Function

    ''' <summary>FormMeeting opens the first meeting on its calendar, and the dialog, given first to <paramref name="chosen"/>, uploads to it.</summary>
    Public Function UploadToTheFirstMeeting(Optional chosen As Action(Of Object) = Nothing) As Func(Of Form, Boolean)
        Return Function(f As Object)
                   Select Case f.GetType().Name
                       Case "FormMeeting"
                           UiRunner.DoubleClickAppointment(UiRunner.Find(Of DevComponents.DotNetBar.Schedule.CalendarView)(f, "CalendarView1"))
                       Case "FormPDFDialog"
                           If chosen IsNot Nothing Then chosen(f)
                           UiRunner.Find(Of Button)(f, "ButtonX1").PerformClick()
                   End Select
                   Return True
               End Function
    End Function

    ''' <summary>google.conf in the install folder the machine key names, reading the server stand-in's calendar.</summary>
    Public Sub InstallGoogleCalendar(server As ServerRun)
        IO.File.WriteAllText(IO.Path.Combine(server.Data, "google.conf"), "CalendarId=primary" & vbLf & "BaseUrl=http://127.0.0.1:18080/calendar/v3" & vbLf)
        Using key = Registry.LocalMachine.CreateSubKey(ServerRun.machineKey)
            key.SetValue("Path", server.Data)
        End Using
    End Sub

    ''' <summary>FormMeeting imports the first Google Calendar event ("Customer visit"), and the new meeting's dialog uploads to it.</summary>
    Public Function UploadToTheFirstGoogleEvent() As Func(Of Form, Boolean)
        Return Function(f)
                   Select Case f.GetType().Name
                       Case "FormMeeting"
                           UiRunner.Find(Of Button)(f, "ButtonX_ImportGoogle").PerformClick()
                           Return False
                       Case "FormGoogleCalender"
                           UiRunner.Find(Of ListView)(f, "ListView_Events").Items(0).Selected = True
                           UiRunner.Find(Of Button)(f, "Button_OK").PerformClick()
                       Case "FormPDFDialog"
                           UiRunner.Find(Of Button)(f, "ButtonX1").PerformClick()
                   End Select
                   Return True
               End Function
    End Function

    ''' <summary>The meeting made from the Google event holds the uploaded PDF and the event's attendee.</summary>
    Public Sub TheGoogleMeetingHolds(server As ServerRun, pdf As String)
        Dim meeting As String = Lines(server.Post("restevent.php")).Single(Function(l) l.Contains(",Customer visit,")).Split(","c)(0)
        Xunit.Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith(pdf & ","))
        Xunit.Assert.Contains("user1,Jiro Sato", Lines(server.Post("resteventmember.php", "eventid", meeting)))
    End Sub

    ''' <summary>FormMeeting's button for a new meeting opens the dialog, which (with any other form) goes to <paramref name="fill"/>.</summary>
    Public Function NewMeeting(fill As Func(Of Form, Boolean)) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType().Name <> "FormMeeting" Then Return fill(f)
                   UiRunner.Find(Of Button)(f, "ButtonX_add").PerformClick()
                   Return False
               End Function
    End Function

    ''' <summary>The new meeting's dialog set to the first room today from 10:30 to 11:30, each time box left as it is typed.</summary>
    Public Sub BookTheFirstRoomToday(dialog As Form)
        UiRunner.Find(Of DateTimePicker)(dialog, "DateTimeInput1").Value = Today
        UiRunner.Find(Of ComboBox)(dialog, "ComboBoxEx_Room").SelectedIndex = 0
        TypeAndLeave(dialog, "TextBoxX_Start", "10:30")
        TypeAndLeave(dialog, "TextBoxX_End", "11:30")
    End Sub

    ''' <summary>Text typed into the box of that name, which is then left.</summary>
    Public Sub TypeAndLeave(form As Control, name As String, text As String)
        Dim box = UiRunner.Find(Of Control)(form, name)
        box.Text = text
        UiRunner.Raise(box, "OnLeave", EventArgs.Empty)
    End Sub

    ''' <summary>The single open form of that type, read and closed.</summary>
    Public Sub Viewed(Of T As Form)(read As Action(Of T))
        Dim view = Application.OpenForms.OfType(Of T)().Single()
        read(view)
        view.Close()
    End Sub

    ''' <summary>Group G1 and the second room chosen on the host's ribbon; the rooms offered are returned.</summary>
    Public Function ChooseTheSecondRoom(window As Form) As String()
        TypeAndLeave(window, "EditBox_Group", "G1")
        Dim list = UiRunner.Find(Of ComboBox)(window, "DropDown_Room")
        Dim rooms As String() = list.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
        list.SelectedIndex = 1
        UiRunner.Raise(list, "OnSelectionChangeCommitted", EventArgs.Empty)
        Return rooms
    End Function

    Public Function Lines(text As String) As String()
        Return text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function
End Module
