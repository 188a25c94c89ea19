' Tests the program's first start, which opens FormOption because no user settings exist, and the
' later start that goes straight to FormMeeting. The constructor deletes the per-user settings key
' and empties ThisAddIn.oServer before each test, so every test begins as a first start.
' FillOptions fills the form with the test server's address and presses OK. The first test checks
' what OK stored in the registry and that a second start logs in with it; the other two check that
' bad input is refused and that nothing is saved.
Imports Microsoft.Win32
Imports Xunit
Imports velsaRix

''' <summary>
''' The meeting program's starts, through its own Main, and the options form that the first
''' start opens.
''' </summary>
Public Class MeetingProgramTests
    ''' <summary>
    ''' This is the same key as ServerRun.keyname; the two must stay equal, or these tests would
    ''' read a different key from the one Settings writes.
    ''' </summary>
    Private Const keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    ''' <summary>
    ''' This is the same folder as ServerRun.Target, so the target saved through the form exists.
    ''' </summary>
    Private ReadOnly target As String = IO.Path.Combine(IO.Path.GetTempPath(), "meeting-target")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test.
    ''' </summary>
    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree(keyname, False)
        IO.Directory.CreateDirectory(target)
        ThisAddIn.oServer = ""
    End Sub

    Private Shared Sub StartProgram()
        GetType(FormOption).Assembly.EntryPoint.Invoke(Nothing, Nothing)
    End Sub

    Private Function FillOptions(user As String, pass As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim frm = DirectCast(f, FormOption)
                   frm.TextBox_UserID.Text = user
                   frm.TextBox_Pass.Text = pass
                   frm.TextBox_URL.Text = ServerRun.Url
                   frm.TextBox_Target.Text = target
                   ' OK saves the settings only when they pass the form's checks, as the two
                   ' refusal tests show.
                   frm.Button_Ok.PerformClick()
                   Return False
               End Function
    End Function

    <Fact>
    Public Sub FirstStartOpensOptionsAndSavedSettingsOpenTheMeetingForm()
        Using server As New ServerRun
            Dim first As New UiRunner
            first.Run(AddressOf StartProgram, FillOptions("admin", "admin123"))
            Assert.Equal({"FormOption"}, first.Forms)
            Assert.Empty(first.Messages)

            Using key = Registry.CurrentUser.OpenSubKey(keyname)
                Assert.Equal("admin", key.GetValue("User"))
                ' The password must not be stored as typed, and decrypting it with the key
                ' Settings uses must give it back.
                Assert.NotEqual("admin123", key.GetValue("Pass"))
                Assert.Equal("admin123", Common.DecryptString(CStr(key.GetValue("Pass")), "23iStudy45"))
                ' The target folder is saved with a trailing backslash added.
                Assert.Equal(target & "\", key.GetValue("Target"))
                ' A URL was typed, so automatic search is saved as off.
                Assert.Equal("0", key.GetValue("AutoSearch"))
            End Using

            ' The saved user logs in to the saved server, and the calendar holds today's meetings.
            Dim meetings As Integer = -1
            ' The second start finds the saved settings, so FormMeeting is the only form shown and
            ' the handler receives it.
            Dim second As New UiRunner
            second.Run(AddressOf StartProgram, Function(f)
                                                   meetings = UiRunner.Find(Of DevComponents.DotNetBar.Schedule.CalendarView)(f, "CalendarView1").CalendarModel.Appointments.Count
                                                   Return False
                                               End Function)
            Assert.Equal({"FormMeeting"}, second.Forms)
            Assert.Empty(second.Messages)
            Assert.True(meetings >= 2)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsRefuseAnEmptyPasswordAndSaveNothing()
        Dim ui As New UiRunner
        ' No server is started here, because the empty password must be refused before anything is
        ' saved.
        ui.Run(AddressOf StartProgram, FillOptions("teacher", ""))
        Assert.Equal({velsaRix.My.Resources.MSG_FormOption_MSG2}, ui.Messages)
        Assert.Null(Registry.CurrentUser.OpenSubKey(keyname))
    End Sub

    <Fact>
    Public Sub OptionsRefuseAMissingTargetFolder()
        Dim ui As New UiRunner
        ' FormOption is built and run directly, outside Main, with a target folder that does not
        ' exist.
        ui.Run(Sub()
                   Dim frm As New FormOption
                   frm.TextBox_UserID.Text = "teacher"
                   frm.TextBox_Pass.Text = "secret"
                   frm.TextBox_Target.Text = IO.Path.Combine(target, "missing")
                   Application.Run(frm)
               End Sub,
               Function(f)
                   DirectCast(f, FormOption).Button_Ok.PerformClick()
                   Return False
               End Function)
        Assert.Equal({velsaRix.My.Resources.MSG_FormOption_MSG4}, ui.Messages)
        Assert.Null(Registry.CurrentUser.OpenSubKey(keyname))
    End Sub
End Class
