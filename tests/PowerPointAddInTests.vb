Imports DevComponents.AdvTree
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports Xunit
Imports norreDex
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>
''' The PowerPoint 2010 add-in's jobs, each run in the host stand-in as PowerPoint runs the add-in,
''' against the meeting server stand-in. The licence stays closed: a job it gates is raised behind
''' the check.
''' </summary>
Public Class PowerPointAddInTests
    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    Private Shared Function Texts(nodes As NodeCollection) As String()
        Return nodes.Cast(Of Node).Select(Function(n) n.Text & If(n.Checked, "", " (off)") & If(n.HasChildNodes, "[" & String.Join(",", Texts(n.Nodes)) & "]", "")).ToArray()
    End Function

    Private Shared Function ShapeText(pres As PowerPoint.Presentation, slide As Integer, name As String) As String
        Return pres.Slides(slide).Shapes(name).TextFrame.TextRange.Text
    End Function

    ' In PowerPoint 2010 the start reads the settings and keeps the licence gate closed; an
    ' OEM "@meeting" start asks the resource library for its titles, and reports that it is missing.
    <Fact>
    Public Sub StartIn2010ReadsTheSettingsBehindAClosedLicence()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Install("OEM", "@meeting")
            Dim gate As Boolean() = Nothing
            Dim run As New PowerPointRun("14.0", Sub(r) gate = {Ribbon().telnoNorViewerTab1.Visible, Ribbon().Group_Action.Visible, Ribbon().Group_Link.Visible, Ribbon().Button_SlideList.Enabled, Ribbon().Button_Preview.Enabled, Ribbon().Group_Setting.Visible})
            Assert.Equal({True, False, False, False, False, True}, gate)
            Assert.False(Common.Licence_1)
            Assert.Equal({ServerRun.Url, "admin", "admin123", server.Target & "\", InstallFolder & "\"}, {ThisAddIn.oServer, ThisAddIn.oUser, ThisAddIn.oPassword, ThisAddIn.oTargetPath, ThisAddIn.oiStudyPath})
            Assert.Single(run.Ui.Messages, Function(m) m.StartsWith("Err:"))
            Assert.Null(run.Host.LastError)
        End Using
    End Sub

    ' The version gate: another PowerPoint hides the tab and reads no settings.
    <Fact>
    Public Sub AnotherPowerPointVersionHidesTheTabAndReadsNoSettings()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Boolean = True
            Dim run As New PowerPointRun("15.0", Sub(r) shown = UiRunner.Find(Of Control)(r.Host.Window, "Button_Help").Visible)
            Assert.False(shown)
            Assert.Null(ThisAddIn.oTargetPath)
        End Using
    End Sub

    ' The ribbon's load applies its labels and the tab's title.
    <Fact>
    Public Sub RibbonLoadAppliesTheLabelsAndTheTabTitle()
        Dim labels As String() = Nothing
        Dim run As New PowerPointRun("14.0", Sub(r) labels = {"Button_SlideList", "ButtonItem_PDFSave", "Button_Help"}.Select(Function(n) UiRunner.Find(Of Control)(r.Host.Window, n).Text).ToArray())
        Assert.Equal({"Slide list", "Upload PDF", "Help"}, labels)
        Assert.Equal("telnoNor Viewer", Ribbon().telnoNorViewerTab1.Label)
    End Sub

    ' A presentation whose PDF was made turns Preview on, under the PDF's name; closing the
    ' last presentation closes the slide list and hides the groups.
    <Fact>
    Public Sub OpeningAPresentationWithItsPdfTurnsPreviewOnAndClosingTheLastHidesTheGroups()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Deck1.pdf")
            Dim opened As Boolean, closed As Boolean() = Nothing
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             opened = Ribbon().Button_Preview.Enabled
                                             r.ClickBehindLicence(Ribbon().Button_SlideList)
                                             r.Host.ClosePresentation()
                                             closed = {Ribbon().Group_Action.Visible, ThisAddIn.myTaskPaneL.Visible, Ribbon().Button_SlideList.Checked}
                                         End Sub,
                                         prepare:=Sub(p) AddProperty(p, norreDex.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.True(opened)
            Assert.Equal("Deck1.pdf", ThisAddIn.saveFilename)
            Assert.Equal({False, False, False}, closed)
        End Using
    End Sub

    ' A theme change gives the panes its colour.
    <Fact>
    Public Sub AThemeChangeGivesThePanesItsColour()
        Dim run As New PowerPointRun("14.0", Sub(r) r.Host.ChangeTheme(3))
        Assert.Equal(Color.FromArgb(235, 235, 235), ThisAddIn.oBackColor)
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Office\14.0", False)
    End Sub

    ' The slide list shows the shown slides by their levels, titles and ticks; a rename,
    ' an untick and a move left are kept in the presentation and read again after it is reopened.
    ' A node chosen with the arrow keys, without a click, is renamed on its own slide.
    <Fact>
    Public Sub TheSlideListKeepsItsChangesInThePresentation()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim before As String() = Nothing, after As String() = Nothing, shown As Integer, renamed As String = Nothing
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().Button_SlideList)
                                             Dim tree = UiRunner.Find(Of AdvTree)(ThisAddIn.myControlL, "AdvTree1")
                                             before = Texts(tree.Nodes)
                                             Dim sales = tree.Nodes(0).Nodes(0).Nodes(0)
                                             tree.SelectedNode = sales
                                             UiRunner.Raise(tree, "OnClick", EventArgs.Empty)
                                             shown = r.Host.Application.ActiveWindow.Selection.SlideRange.SlideIndex
                                             UiRunner.Raise(tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(sales, "Sales by region"))
                                             sales.Checked = False
                                             UiRunner.Find(Of DevComponents.DotNetBar.ButtonX)(ThisAddIn.myControlL, "Button_Left").PerformClick()
                                             r.Host.Application.ActivePresentation.Save()
                                             r.Host.ClosePresentation()
                                             r.Host.Open(PowerPointRun.Deck)
                                             ThisAddIn.myControlL.LoadItems()
                                             after = Texts(tree.Nodes)
                                             Dim agenda = tree.Nodes(0).Nodes(0)
                                             tree.SelectedNode = agenda
                                             UiRunner.Raise(tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(agenda, "Plan"))
                                             renamed = ShapeText(r.Host.Application.ActivePresentation, 2, "telnoNor-Desc")
                                         End Sub)
            Assert.Equal({"Quarterly review[Agenda[Sales],Questions (off)]"}, before)
            Assert.Equal(3, shown)
            Assert.Equal({"Quarterly review[Agenda,Sales by region (off),Questions (off)]"}, after)
            Assert.Equal("Plan", renamed)
            Dim pres = New PowerPoint.Application("14.0").Presentations.Open(PowerPointRun.Deck)
            Assert.Equal({"Sales by region", "off", "2"}, {ShapeText(pres, 3, "telnoNor-Desc"), ShapeText(pres, 3, "telnoNor-Hidden"), ShapeText(pres, 3, "telnoNor-Level")})
        End Using
    End Sub

    ' The slide list's rules: a name over 100 bytes is refused and kept out of the slide; a slide whose
    ' level has no slide one level up above it moves up (here the first slide, at level 3).
    <Fact>
    Public Sub TheSlideListRefusesALongNameAndMovesUpALevelWithoutParent()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim tree As String() = Nothing, desc As String = Nothing
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().Button_SlideList)
                                             Dim view = UiRunner.Find(Of AdvTree)(ThisAddIn.myControlL, "AdvTree1")
                                             tree = Texts(view.Nodes)
                                             view.SelectedNode = view.Nodes(0)
                                             UiRunner.Raise(view, "OnClick", EventArgs.Empty)
                                             view.Nodes(0).BeginEdit()
                                             view.Controls.OfType(Of TextBox)().Single().Text = New String("x"c, 101)
                                             view.Nodes(0).EndEdit(False)
                                             desc = r.Host.Application.ActivePresentation.Slides(1).Shapes.Cast(Of PowerPoint.Shape).FirstOrDefault(Function(s) s.Name = "telnoNor-Desc")?.TextFrame.TextRange.Text
                                         End Sub,
                                         prepare:=Sub(p)
                                                      Dim level = p.Slides(1).Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, 0, 0, 100, 10)
                                                      level.Name = "telnoNor-Level"
                                                      level.TextFrame.TextRange.Text = "3"
                                                  End Sub)
            Assert.Equal({"Quarterly review[Agenda[Sales],Questions (off)]"}, tree)
            Assert.Equal({norreDex.My.Resources.MSG_USERLIST_MSG1}, run.Ui.Messages)
            Assert.Null(desc)
        End Using
    End Sub

    ' Settings opens the options pane with its title and the stored settings; closing the
    ' pane turns the toggle off.
    <Fact>
    Public Sub SettingsOpensTheOptionsPane()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Object() = Nothing, toggle As Boolean = True
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.Click("Button_Setting")
                                             shown = {ThisAddIn.myTaskPaneO.Visible, ThisAddIn.myTaskPaneO.Title, ThisAddIn.myControlO.TextBox_UserID.Text}
                                             UiRunner.Find(Of Button)(ThisAddIn.myControlO, "Button_Cancel").PerformClick()
                                             toggle = Ribbon().Button_Setting.Checked
                                         End Sub)
            Assert.Equal(New Object() {True, norreDex.My.Resources.TITLE_SETTING_OPTION, "admin"}, shown)
            Assert.False(toggle)
        End Using
    End Sub

    ''' <summary>The titles of a PDF's outline, each entry's children in brackets.</summary>
    Private Shared Function Outline(entries As PdfSharp.Pdf.PdfOutlineCollection) As String
        Return String.Join(",", entries.Select(Function(o) o.Title & If(o.Outlines.Count > 0, "[" & Outline(o.Outlines) & "]", "")))
    End Function

    ' The meeting dialog of the calendar's first meeting, set to an export mode and sent; the PDF's page
    ' count and outline, and the meeting's documents.
    Private Shared Function Upload(server As ServerRun, mode As String, page As Integer, ByRef outlineText As String) As Integer
        Dim meeting As String = Nothing, file As String = Nothing
        Dim run As New PowerPointRun("14.0",
                                     Sub(r)
                                         r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                         Application.OpenForms.OfType(Of FormPDFView)().Single().Close()
                                     End Sub,
                                     UploadToTheFirstMeeting(Sub(d)
                                                                 meeting = d.event_id
                                                                 Dim dialog = DirectCast(d, FormPDFDialog)
                                                                 dialog.ComboBoxEx_Mode.SelectedItem = dialog.GetType().GetProperty(mode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                                                                 dialog.ComboBoxEx_Page.SelectedIndex = page
                                                             End Sub))
        Assert.Equal({"PowerPointWindow", "FormMeeting", "FormPDFDialog"}, run.Ui.Forms.Take(3))
        Assert.Null(run.Host.LastError)
        Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith("Deck1.pdf,Quarterly review,"))
        Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(IO.Path.Combine(server.Target, meeting, "Deck1.pdf"), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            outlineText = Outline(pdf.Outlines)
            Return pdf.PageCount
        End Using
    End Function

    ' The server found by UPnP, the slides' PDF, with bookmarks from the slide list (the
    ' unticked slide left out), is registered to the meeting chosen in the calendar and shown.
    <Fact>
    Public Sub UploadPdfRegistersTheSlidesToAMeeting()
        Using server As New ServerRun
            server.Settings("admin", "admin123", "")
            Dim bookmarks As String = Nothing
            Assert.Equal(4, Upload(server, "ComboItem_Slide", 4, bookmarks))
            Assert.Equal("Quarterly review[Agenda[Sales]]", bookmarks)
        End Using
    End Sub

    ' A Google Calendar event chosen in the calendar becomes the new meeting the slides are
    ' uploaded to, with the event's attendees sent as its members.
    <Fact>
    Public Sub AGoogleCalendarEventBecomesTheMeetingOfTheUpload()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            InstallGoogleCalendar(server)
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                             Application.OpenForms.OfType(Of FormPDFView)().Single().Close()
                                         End Sub,
                                         UploadToTheFirstGoogleEvent())
            TheGoogleMeetingHolds(server, "Deck1.pdf")
        End Using
    End Sub

    ' The export modes PowerPoint prints: handouts of two a page (their bookmarks on the page that
    ' holds the slide), notes pages, and the outline with a single bookmark.
    <Theory>
    <InlineData("ComboItem_Handout", 1, 2, "Quarterly review[Agenda[Sales]]")>
    <InlineData("ComboItem_Note", 0, 4, "Quarterly review[Agenda[Sales]]")>
    <InlineData("ComboItem_Outline", 0, 1, "Quarterly review")>
    Public Sub EachExportModeGivesItsPagesAndBookmarks(mode As String, page As Integer, pages As Integer, bookmarks As String)
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim made As String = Nothing
            Assert.Equal(pages, Upload(server, mode, page, made))
            Assert.Equal(bookmarks, made)
        End Using
    End Sub

    ' A new meeting: a number already taken is warned of as it is typed, and a room booked at that
    ' time once both times are in.
    <Fact>
    Public Sub ANewMeetingWarnsOfATakenNumberAndABookedRoom()
        Using server As New ServerRun(Function(seed) seed.Replace("version=3", "version=3" & vbLf & "numbers=manual"))
            server.Settings("admin", "admin123")
            Dim run As New PowerPointRun("14.0", Sub(r) r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave),
                                        NewMeeting(Function(f)
                                                       TypeAndLeave(f, "TextBoxX_CourseId2", "1")
                                                       BookTheFirstRoomToday(f)
                                                       Return False
                                                   End Function))
            Assert.Equal({norreDex.My.Resources.MSG_PDFDailog_MSG23, norreDex.My.Resources.MSG_PDFDailog_MSG24}, run.Ui.Messages)
        End Using
    End Sub

    ' Preview opens the PDF made for the presentation in the viewer.
    <Fact>
    Public Sub PreviewShowsThePdfMadeForThePresentation()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Deck1.pdf")
            Dim shown As String = Nothing
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().Button_Preview)
                                             Viewed(Of FormPDFView)(Sub(v) shown = v.PdfDocument1.FilePath)
                                         End Sub,
                                         prepare:=Sub(p) AddProperty(p, norreDex.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal(server.Target & "\5\Deck1.pdf", shown)
        End Using
    End Sub

    ' Licence opens the licence dialog; after it the licence stays closed and the toggle resets.
    <Fact>
    Public Sub LicenceOpensTheLicenceDialog()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New PowerPointRun("14.0", Sub(r) r.Click("Button_Licence"))
            Assert.Contains("LicForm", run.Ui.Forms)
            Assert.False(Ribbon().ButtonItem_PDFSave.Enabled)
            Assert.False(Ribbon().Button_Licence.Checked)
        End Using
    End Sub

    ' Help starts the help file of the install folder (here a stand-in that notes it ran).
    <Fact>
    Public Sub HelpStartsTheHelpFile()
        Assert.True(HelpFileRuns(Function() New PowerPointRun("14.0", Sub(r) r.Click("Button_Help"))))
    End Sub

    ' Connect (autoconfig, login, rooms), choose a room and group, run the show: each slide
    ' shown is sent to the relay and announced (UDP and message server), then the show's end.
    <Fact>
    Public Sub EachSlideOfTheShowIsSentToTheChosenRoom()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim rooms As String() = Nothing
            Dim run As New PowerPointRun("14.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().Button_SyncSlideShow)
                                             rooms = Ribbon().DropDown_Room.Items.Select(Function(i) i.Label).ToArray()
                                             ChooseTheSecondRoom(r.Host.Window)
                                             Dim show = r.Host.Window.StartShow()
                                             For i As Integer = 1 To 4
                                                 UiRunner.Raise(show, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                             Next
                                             r.ClickBehindLicence(Ribbon().Button_SyncSlideShow)
                                         End Sub)
            Assert.Null(run.Host.LastError)
            Assert.Equal({"Room A", "Room B", "Hall"}, rooms)
            Dim shown = "annotation-showfile,http://127.0.0.1:" & ServerRun.HttpPort & "/relay/getfile.php?room=r2&file=slideshow.jpg,r2,G1"
            Assert.Equal({shown, shown, shown, shown, "annotation-showend,,r2,G1"}, IO.File.ReadAllLines(IO.Path.Combine(server.Data, "broadcasts.log")))
            Assert.True(IO.File.Exists(IO.Path.Combine(server.Data, "relay", "r2", "slideshow.jpg")))
            Assert.Equal(5, IO.File.ReadAllLines(IO.Path.Combine(server.Data, "messages.log")).Length)
            Assert.Null(run.Host.LastError)
        End Using
    End Sub
End Class
