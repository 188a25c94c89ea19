Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports Xunit
Imports dalleVan

''' <summary>
''' The Excel 2013 add-in's jobs, each run in the host stand-in as Excel runs the add-in, against the
''' meeting server stand-in. The licence stays closed: a job it gates is raised behind the check.
''' </summary>
Public Class ExcelAddInTests
    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    ''' <summary>Connect, group G1 and the second room chosen, the screen sent, disconnect, on the host's ribbon; the rooms offered are returned.</summary>
    Friend Shared Function SendTheScreenToTheSecondRoom(r As ExcelRun) As String()
        r.Click("Button_SyncSlideShow")
        Dim rooms As String() = ChooseTheSecondRoom(r.Host.Window)
        r.Click("ButtonItem_Send")
        r.Click("Button_SyncSlideShow")
        Return rooms
    End Function

    ''' <summary>What the UDP listener gets from that: the screen's address, then the show's end.</summary>
    Friend Shared ReadOnly SentToTheSecondRoom As String() = {"annotation-showfile,http://127.0.0.1:" & ServerRun.HttpPort & "/relay/getfile.php?room=r2&file=slideshow.jpg,r2,G1", "annotation-showend,,r2,G1"}

    ' In Excel 2013 the start reads the settings and keeps the licence gate closed; an OEM
    ' "@meeting" start asks the resource library for its titles, and reports that it is missing.
    <Fact>
    Public Sub StartIn2013ReadsTheSettingsBehindAClosedLicence()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Install("OEM", "@meeting")
            Dim gate As Boolean() = Nothing
            Dim run As New ExcelRun("15.0", Sub(r) gate = {Ribbon().telnoNorViewerTab1.Visible, Ribbon().ButtonItem_PDFSave.Enabled, Ribbon().Button_SlideList.Enabled, Ribbon().ButtonItem_Send.Enabled, Ribbon().Button_SyncSlideShow.Enabled})
            Assert.Equal({True, False, False, False, True}, gate)
            Assert.False(Common.Licence_1)
            Assert.Equal({ServerRun.Url, "admin", "admin123", server.Target & "\", InstallFolder & "\"}, {ThisAddIn.oServer, ThisAddIn.oUser, ThisAddIn.oPassword, ThisAddIn.oTargetPath, ThisAddIn.oiStudyPath})
            Assert.Single(run.Ui.Messages, Function(m) m.StartsWith("Err:"))
            Assert.Null(run.Host.LastError)
        End Using
    End Sub

    ' The version gate: another Excel hides the tab and reads no settings.
    <Fact>
    Public Sub AnotherExcelVersionHidesTheTabAndReadsNoSettings()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Boolean = True
            Dim run As New ExcelRun("14.0", Sub(r) shown = UiRunner.Find(Of Control)(r.Host.Window, "Button_SyncSlideShow").Visible)
            Assert.False(shown)
            Assert.False(Ribbon().telnoNorViewerTab1.Visible)
            Assert.Null(ThisAddIn.oServer)
        End Using
    End Sub

    ' The ribbon's load applies its labels; at 100 % the icons stay the designer's.
    <Fact>
    Public Sub RibbonLoadAppliesTheLabels()
        Dim labels As String() = Nothing
        Dim run As New ExcelRun("15.0", Sub(r) labels = {"ButtonItem_PDFSave", "Button_SyncSlideShow", "Button_Help"}.Select(Function(n) UiRunner.Find(Of Control)(r.Host.Window, n).Text).ToArray())
        Assert.Equal({"Upload PDF", "Connect", "Help"}, labels)
        Assert.Equal(100, ThisAddIn.oDPIX)
    End Sub

    ' A workbook whose PDF was made shows the groups with Preview on; closing the last
    ' workbook hides them and the sheet list.
    <Fact>
    Public Sub OpeningAWorkbookShowsItsGroupsAndClosingTheLastHidesThem()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Book1.pdf")
            Dim opened As Boolean() = Nothing, closed As Boolean() = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        opened = {Ribbon().Group_Action.Visible, Ribbon().Group_Edit.Visible, Ribbon().Button_Preview.Enabled}
                                        r.ClickBehindLicence(Ribbon().Button_SlideList)
                                        r.Host.CloseWorkbook()
                                        closed = {Ribbon().Group_Action.Visible, Ribbon().Group_Edit.Visible, ThisAddIn.myTaskPaneL.Visible}
                                    End Sub,
                                    prepare:=Sub(b) AddProperty(b, dalleVan.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal({True, True, True}, opened)
            Assert.Equal({False, False, False}, closed)
        End Using
    End Sub

    ' The sheet list shows the sheets with content (Notes starts with a number); an unticked sheet
    ' is kept in the workbook.
    <Fact>
    Public Sub TheSheetListKeepsAnUntickedSheetInTheWorkbook()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim sheets As String() = Nothing, kept As String = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().Button_SlideList)
                                        Dim tree = UiRunner.Find(Of TreeView)(ThisAddIn.myControlL, "TreeView1")
                                        sheets = tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                        tree.Nodes(1).Checked = False
                                        kept = CType(r.Host.Application.ActiveWorkbook.CustomDocumentProperties, DocumentProperties).Item(dalleVan.My.Resources.MSG_USERLIST_MSG2).Value
                                    End Sub)
            Assert.Equal({"Sales", "Notes"}, sheets)
            Assert.Equal("Notes", kept)
        End Using
    End Sub

    ' The options pane refuses a server address without a path, then saves the settings
    ' (the password encrypted) and closes.
    <Fact>
    Public Sub TheOptionsPaneChecksAndSavesTheSettings()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim loaded As String = Nothing, paneOpen As Boolean = True
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.Click("Button_Setting")
                                        loaded = SaveTheOptions(ThisAddIn.myControlO)
                                        paneOpen = ThisAddIn.myTaskPaneO.Visible OrElse Ribbon().Button_Setting.Checked
                                    End Sub)
            Assert.Equal("admin", loaded)
            Assert.Equal({dalleVan.My.Resources.MSG_OPTION_ERROR4}, run.Ui.Messages)
            Assert.False(paneOpen)
            Using key = Registry.CurrentUser.OpenSubKey(ServerRun.keyname)
                Assert.Equal("user1", key.GetValue("User"))
                Assert.Equal("user1pass", Common.DecryptString(key.GetValue("Pass"), "23iStudy45"))
            End Using
            Assert.Equal("user1", ThisAddIn.oUser)
        End Using
    End Sub

    ' The options saved with no address, after the server was found by UPnP, leave the next connect
    ' to search again: it lists the rooms.
    <Fact>
    Public Sub SavingTheOptionsWithNoAddressSearchesAgainAtTheNextConnect()
        Using server As New ServerRun
            server.Settings("admin", "admin123", "")
            Dim rooms As String() = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.Click("Button_SyncSlideShow")
                                        r.Click("Button_SyncSlideShow")
                                        r.Click("Button_Setting")
                                        UiRunner.Find(Of Button)(ThisAddIn.myControlO, "Button_Ok").PerformClick()
                                        r.Click("Button_SyncSlideShow")
                                        rooms = UiRunner.Find(Of ComboBox)(r.Host.Window, "DropDown_Room").Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
                                    End Sub)
            Assert.Equal({"Room A", "Room B", "Hall"}, rooms)
        End Using
    End Sub

    ' The server found by UPnP, the PDF of the sheets is made, with a bookmark for each sheet
    ' not left out, registered to the meeting chosen in the calendar, and shown.
    <Fact>
    Public Sub UploadPdfRegistersTheSheetsToAMeeting()
        Using server As New ServerRun
            server.Settings("admin", "admin123", "")
            Dim meeting As String = Nothing, written As String = Nothing, pages As Integer, bookmarks As String() = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                        Viewed(Of FormPDFView)(Sub(v)
                                                                   pages = v.PdfDocument1.PageCount
                                                                   bookmarks = v.PdfDocument1.Outline.Select(Function(o) o.Title).ToArray()
                                                               End Sub)
                                        written = CType(r.Host.Application.ActiveWorkbook.CustomDocumentProperties, DocumentProperties).Item(dalleVan.My.Resources.MSG_PDFDailog_DocID).Value
                                    End Sub,
                                    UploadToTheFirstMeeting(Sub(d) meeting = d.event_id),
                                    Sub(b) AddProperty(b, dalleVan.My.Resources.MSG_USERLIST_MSG2, "Notes"))
            Assert.Equal({"HostWindow", "FormMeeting", "FormPDFDialog"}, run.Ui.Forms.Take(3))
            Assert.Equal(2, pages)
            Assert.Equal({"Sales"}, bookmarks)
            Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith("Book1.pdf,Quarterly review,"))
            Assert.Equal(meeting, written)
        End Using
    End Sub

    ' A Google Calendar event chosen in the calendar becomes the new meeting the workbook is
    ' uploaded to, with the event's attendees sent as its members.
    <Fact>
    Public Sub AGoogleCalendarEventBecomesTheMeetingOfTheUpload()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            InstallGoogleCalendar(server)
            Dim pages As Integer
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                        Viewed(Of FormPDFView)(Sub(v) pages = v.PdfDocument1.PageCount)
                                    End Sub,
                                    UploadToTheFirstGoogleEvent())
            Assert.Equal(2, pages)
            TheGoogleMeetingHolds(server, "Book1.pdf")
        End Using
    End Sub

    ' A new meeting whose number is taken is warned of as it is typed, and refused by the server
    ' (E003): the dialog stays open.
    <Fact>
    Public Sub ANewMeetingWithATakenNumberIsRefused()
        Using server As New ServerRun(Function(seed) seed.Replace("version=3", "version=3" & vbLf & "numbers=manual"))
            server.Settings("admin", "admin123")
            Dim stillOpen As Boolean
            Dim run As New ExcelRun("15.0",
                                    Sub(r) r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave),
                                    NewMeeting(Function(f)
                                                   If TypeOf f Is FormUsers Then
                                                       Dim users = DirectCast(f, FormUsers)
                                                       users.ListBox_Member.SelectedIndex = 2
                                                       UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(users, "ButtonX1").PerformClick()
                                                       Return True
                                                   End If
                                                   Dim dialog = DirectCast(f, FormPDFDialog)
                                                   TypeAndLeave(dialog, "TextBoxX_CourseId2", "1")
                                                   dialog.TextBoxX_CourseName2.Text = "Second planning"
                                                   dialog.TextBoxX_Start.Text = "1800"
                                                   dialog.TextBoxX_End.Text = "1900"
                                                   dialog.ComboBoxEx_Room.SelectedIndex = 0
                                                   dialog.ButtonX3.PerformClick()
                                                   dialog.ButtonX1.PerformClick()
                                                   stillOpen = dialog.Visible
                                                   Return False
                                               End Function))
            Assert.Equal({dalleVan.My.Resources.MSG_PDFDailog_MSG23, dalleVan.My.Resources.MSG_PDFDailog_MSG17}, run.Ui.Messages)
            Assert.True(stillOpen)
            Assert.Equal("Weekly planning", Lines(server.Post("restevent.php")).First(Function(l) l.StartsWith("1,")).Split(","c)(4))
        End Using
    End Sub

    ' A new meeting in a booked room at a booked time is warned of once both times are in.
    <Fact>
    Public Sub AClashInTheSameRoomIsWarned()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New ExcelRun("15.0", Sub(r) r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave),
                                    NewMeeting(Function(f)
                                                   BookTheFirstRoomToday(f)
                                                   Return False
                                               End Function))
            Assert.Equal({dalleVan.My.Resources.MSG_PDFDailog_MSG24}, run.Ui.Messages)
        End Using
    End Sub

    ' Preview opens the PDF made for the workbook in the viewer, with its page count.
    <Fact>
    Public Sub PreviewShowsThePdfMadeForTheWorkbook()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Book1.pdf")
            Dim shown As String = Nothing, pages As Integer
            Dim run As New ExcelRun("15.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().Button_Preview)
                                        Viewed(Of FormPDFView)(Sub(v)
                                                                   shown = v.PdfDocument1.FilePath
                                                                   pages = v.PdfDocument1.PageCount
                                                               End Sub)
                                    End Sub,
                                    prepare:=Sub(b) AddProperty(b, dalleVan.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal(server.Target & "\5\Book1.pdf", shown)
            Assert.Equal(1, pages)
        End Using
    End Sub

    ' The licence server refuses an activation; its answer is shown and the licence stays closed.
    <Fact>
    Public Sub TheLicenceServerRefusesAnActivation()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            InstallTheLicenceServer()
            Dim answer As String = Nothing, mac As String = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r) r.Click("Button_Licence"),
                                    Activate(Sub(licence, shown)
                                                 answer = shown
                                                 DirectCast(licence, LicForm).Button4.PerformClick()
                                                 mac = DirectCast(licence, LicForm).TextBoxX_MacAddr.Text
                                             End Sub))
            Assert.Equal("This licence server does not issue licences.", answer)
            Assert.Equal(Common.getMacAddr(), mac)
            Assert.False(Ribbon().ButtonItem_PDFSave.Enabled)
            Assert.False(Ribbon().Button_Licence.Checked)
        End Using
    End Sub

    ' Help starts the help file of the install folder (here a stand-in that notes it ran).
    <Fact>
    Public Sub HelpStartsTheHelpFile()
        Assert.True(HelpFileRuns(Function() New ExcelRun("15.0", Sub(r) r.Click("Button_Help"))))
    End Sub

    ' Connect (autoconfig, login, rooms), choose a room and group, send the screen (relay,
    ' UDP broadcast and message server), then disconnect.
    <Fact>
    Public Sub TheScreenIsSentToTheChosenRoom()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim rooms As String() = Nothing
            Dim run As New ExcelRun("15.0",
                                    Sub(r) rooms = SendTheScreenToTheSecondRoom(r))
            Assert.Equal({"Room A", "Room B", "Hall"}, rooms)
            Assert.Equal(SentToTheSecondRoom, IO.File.ReadAllLines(IO.Path.Combine(server.Data, "broadcasts.log")))
            Assert.True(IO.File.Exists(IO.Path.Combine(server.Data, "relay", "r2", "slideshow.jpg")))
            Assert.Equal(2, IO.File.ReadAllLines(IO.Path.Combine(server.Data, "messages.log")).Length)
            Assert.Null(run.Host.LastError)
        End Using
    End Sub
End Class
