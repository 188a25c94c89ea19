Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports Xunit
Imports belroVia

''' <summary>
''' The Word 2010 add-in's jobs, each run in the host stand-in as Word runs the add-in, against the
''' meeting server stand-in. The licence stays closed: a job it gates is raised behind the check.
''' </summary>
Public Class WordAddInTests
    Private Shared ReadOnly addIn As Reflection.Assembly = GetType(ThisAddIn).Assembly
    Private Const Hidden As String = "しおり非表示"

    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    ''' <summary>The heading list's nodes in order, each behind a dash a level, unticked ones in brackets.</summary>
    Private Shared Function Headings() As String()
        Dim tree = UiRunner.Find(Of TreeView)(ThisAddIn.myControlL, "TreeView1")
        Dim all As New List(Of String)
        Dim walk As Action(Of TreeNodeCollection, String) =
            Sub(nodes, dashes)
                For Each n As TreeNode In nodes
                    all.Add(dashes & If(n.Checked, n.Text, "(" & n.Text & ")"))
                    walk(n.Nodes, dashes & "-")
                Next
            End Sub
        walk(tree.Nodes, "")
        Return all.ToArray()
    End Function

    ''' <summary>A PDF outline as "title@page" (counted from 0), children behind a dash a level.</summary>
    Private Shared Function Outline(items As IEnumerable(Of O2S.Components.PDFView4NET.PDFOutlineItem), Optional dashes As String = "") As String()
        Return items.SelectMany(Function(o) {dashes & o.Title & "@" & o.PageNumber}.Concat(Outline(o.Items, dashes & "-"))).ToArray()
    End Function

    ' In Word 2010 the start reads the settings and keeps the licence gate closed; an OEM
    ' "@meeting" start asks the resource library for its titles, and reports that it is missing.
    <Fact>
    Public Sub StartIn2010ReadsTheSettingsBehindAClosedLicence()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Install("OEM", "@meeting")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Office\14.0\Common").SetValue("Theme", 1)
            Dim gate As Boolean() = Nothing
            Dim run As New WordRun(addIn, "14.0", Sub(r) gate = {Ribbon().telnoNorViewerTab1.Visible, Ribbon().Button_HeaddingList.Enabled, Ribbon().ButtonItem_PDFSave.Enabled, Ribbon().Button_Preview.Enabled, Ribbon().Button_Setting.Enabled})
            Assert.Equal({True, False, False, False, True}, gate)
            Assert.False(Common.Licence_1)
            Assert.Equal({ServerRun.Url, "admin", "admin123", server.Target & "\", InstallFolder & "\"}, {ThisAddIn.oServer, ThisAddIn.oUser, ThisAddIn.oPassword, ThisAddIn.oTargetPath, ThisAddIn.oiStudyPath})
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Office\14.0", False)
            Assert.Equal(Color.FromArgb(213, 228, 242), ThisAddIn.oBackColor)
            Assert.Single(run.Ui.Messages, Function(m) m.StartsWith("Err:"))
            Assert.Null(run.Host.LastError)
        End Using
    End Sub

    ' The version gate: another Word hides the tab and reads no settings.
    <Fact>
    Public Sub AnotherWordVersionHidesTheTabAndReadsNoSettings()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Boolean = True
            Dim run As New WordRun(addIn, "15.0", Sub(r) shown = UiRunner.Find(Of Control)(r.Host.Window, "Button_Help").Visible)
            Assert.False(shown)
            Assert.False(Ribbon().telnoNorViewerTab1.Visible)
            Assert.Equal("", ThisAddIn.oTargetPath)
        End Using
    End Sub

    ' The ribbon's load applies its labels; at 100 % the icons stay the designer's.
    <Fact>
    Public Sub RibbonLoadAppliesTheLabels()
        Dim labels As String() = Nothing
        Dim run As New WordRun(addIn, "14.0", Sub(r) labels = {"Button_HeaddingList", "ButtonItem_PDFSave", "Button_Help"}.Select(Function(n) UiRunner.Find(Of Control)(r.Host.Window, n).Text).ToArray())
        Assert.Equal({"Heading list", "Upload PDF", "Help"}, labels)
        Assert.Equal(100, ThisAddIn.oDPIX)
    End Sub

    ' Each document window gets its own panes, found again when the window is activated (after a
    ' save renamed it too) and disposed when its document closes, past the twentieth window too; a
    ' document whose PDF was made names it for Preview, which the closed licence keeps disabled.
    <Fact>
    Public Sub EachWindowHasItsOwnPanes()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Report.pdf")
            Dim found As Object() = Nothing, many As Boolean
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       Dim report = r.Host.Application.ActiveDocument
                                       Dim first = ThisAddIn.myControlL
                                       Dim firstPane As Boolean = ThisAddIn.myTaskPaneL.Window Is report.ActiveWindow
                                       r.Host.NewDocument()
                                       Dim second = ThisAddIn.myControlL
                                       Dim secondPane As Boolean = ThisAddIn.myTaskPaneL.Window Is r.Host.Application.ActiveWindow
                                       r.Host.Save()
                                       r.Host.Activate(report)
                                       Dim back As Boolean = ThisAddIn.myControlL Is first
                                       r.Host.CloseDocument()
                                       found = {firstPane, secondPane, first IsNot second, back, first.IsDisposed, second.IsDisposed, ThisAddIn.myControlL Is second, ThisAddIn.saveFilename, Ribbon().Button_Preview.Enabled}
                                       ' Past the twentieth window the tables grow, and the new window still gets its panes.
                                       For n As Integer = 1 To 20
                                           r.Host.NewDocument()
                                       Next
                                       many = ThisAddIn.myTaskPaneL.Window Is r.Host.Application.ActiveWindow AndAlso ThisAddIn.myControlL IsNot second
                                   End Sub,
                                   prepare:=Sub(d) AddProperty(d, belroVia.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal(New Object() {True, True, True, True, True, False, True, "Report.pdf", False}, found)
            Assert.True(many)
            Assert.Null(run.Host.LastError)
            IO.File.Delete(IO.Path.GetFullPath("Document1.docx"))
        End Using
    End Sub

    ' The heading list shows the three heading levels with their numbers; an unticked heading
    ' is kept in the document; a click selects its paragraph, the node already selected too; saving
    ' builds the list again and leaves the selection where it was.
    <Fact>
    Public Sub TheHeadingListKeepsAnUntickedHeadingAndSelectsAClickedOne()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As String() = Nothing, kept As String = Nothing, selected As String() = Nothing, rebuilt As Boolean
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().Button_HeaddingList)
                                       shown = Headings()
                                       Dim tree = UiRunner.Find(Of TreeView)(ThisAddIn.myControlL, "TreeView1")
                                       tree.Nodes(0).Nodes(0).Checked = False
                                       kept = CType(r.Host.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)(Hidden).Value
                                       Dim click As Action(Of TreeNode) =
                                           Sub(node)
                                               Dim at As New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0)
                                               UiRunner.Raise(tree, "OnMouseDown", at)
                                               UiRunner.Raise(tree, "OnClick", at)
                                               UiRunner.Raise(tree, "OnMouseUp", at)
                                           End Sub
                                       click(tree.Nodes(1))
                                       Dim clicked = r.Host.Application.Selection.Text
                                       Dim before = tree.Nodes(0)
                                       r.Host.Save()
                                       rebuilt = tree.Nodes(0) IsNot before AndAlso Not tree.Nodes(0).Nodes(0).Checked
                                       Dim saved = r.Host.Application.Selection.Text
                                       r.Host.Application.ActiveDocument.Paragraphs(1).Range.Select()
                                       click(tree.SelectedNode)
                                       selected = {clicked, saved, r.Host.Application.Selection.Text}
                                   End Sub)
            Assert.Equal({"1. Introduction", "-1.1 Scope", "--1.1.1 Sites", "2. Results", "-2.1 Figures"}, shown)
            Assert.Equal("1.1 Scope", kept)
            Assert.Equal({"Results" & vbCr, "Results" & vbCr, "Introduction" & vbCr}, selected)
            Assert.True(rebuilt)
        End Using
    End Sub

    ' A style other than the tree's lists that style's headings flat; headings left out earlier
    ' are read from the document again, unticked.
    <Fact>
    Public Sub AnotherStyleListsItsHeadingsAndHiddenOnesAreReadAgain()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim tree As String() = Nothing, flat As String() = Nothing
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().Button_HeaddingList)
                                       tree = Headings()
                                       ThisAddIn.myControlL.ComboBoxEx1.SelectedIndex = 1
                                       flat = Headings()
                                   End Sub,
                                   prepare:=Sub(d) AddProperty(d, Hidden, "2.1 Figures"))
            Assert.Equal({"1. Introduction", "-1.1 Scope", "--1.1.1 Sites", "2. Results", "-(2.1 Figures)"}, tree)
            Assert.Equal({"1.1 Scope", "(2.1 Figures)"}, flat)
        End Using
    End Sub

    ' Headings below a level that has not come yet have no parent: the list and the PDF leave them
    ' at the top instead of failing. A document with more than a hundred headings of one level is
    ' listed whole.
    <Fact>
    Public Sub HeadingsWithoutAParentAreNoFailure()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As String() = Nothing, bookmarks As String() = Nothing
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().Button_HeaddingList)
                                       shown = Headings()
                                       r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                       Viewed(Of FormPDFView)(Sub(v) bookmarks = Outline(v.PdfDocument1.Outline))
                                   End Sub,
                                   UploadToTheFirstMeeting(), file:="Orphans.docx")
            Assert.Equal({"1. Main"}, shown)
            Assert.Equal({"1.1.1 Note@0", "1.1 Preface@0", "-1.1.1 Detail@0", "1. Main@0"}, bookmarks)
            Assert.Null(run.Host.LastError)
            Dim longRun As New WordRun(addIn, "14.0",
                                       Sub(r)
                                           r.ClickBehindLicence(Ribbon().Button_HeaddingList)
                                           shown = Headings()
                                       End Sub, file:="Long.docx")
            Assert.Equal(101, shown.Length)
            Assert.Equal("101. Part 101", shown.Last())
            Assert.Null(longRun.Host.LastError)
        End Using
    End Sub

    ' Settings opens the options pane with its title and the stored settings; closing the
    ' pane turns the toggle off.
    <Fact>
    Public Sub SettingsOpensTheOptionsPane()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Object() = Nothing, toggle As Boolean = True
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.Click("Button_Setting")
                                       shown = {ThisAddIn.myTaskPaneO.Visible, ThisAddIn.myTaskPaneO.Title, ThisAddIn.myControlO.TextBox_UserID.Text}
                                       UiRunner.Find(Of Button)(ThisAddIn.myControlO, "Button_Cancel").PerformClick()
                                       toggle = Ribbon().Button_Setting.Checked
                                   End Sub)
            Assert.Equal(New Object() {True, belroVia.My.Resources.TITLE_SETTING_OPTION, "admin"}, shown)
            Assert.False(toggle)
        End Using
    End Sub

    ' The PDF of the document is made, with bookmarks for the headings not left out at their
    ' pages, registered to the meeting chosen in the calendar, and shown; the meeting's number is
    ' written into the document.
    <Fact>
    Public Sub UploadPdfRegistersTheDocumentToAMeeting()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim meeting As String = Nothing, written As String = Nothing, pages As Integer, bookmarks As String() = Nothing
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                       Viewed(Of FormPDFView)(Sub(v)
                                                                  pages = v.PdfDocument1.PageCount
                                                                  bookmarks = Outline(v.PdfDocument1.Outline)
                                                              End Sub)
                                       written = CType(r.Host.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)(belroVia.My.Resources.MSG_PDFDailog_DocID).Value
                                   End Sub,
                                   UploadToTheFirstMeeting(Sub(d) meeting = d.event_id),
                                   Sub(d) AddProperty(d, Hidden, "1.1.1 Sites"))
            Assert.Equal({"WordWindow", "FormMeeting", "FormPDFDialog"}, run.Ui.Forms.Take(3))
            Assert.Equal(2, pages)
            Assert.Equal({"1. Introduction@0", "-1.1 Scope@0", "2. Results@1", "-2.1 Figures@1"}, bookmarks)
            Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith("Report.pdf,Quarterly report,"))
            Assert.Equal(meeting, written)
            Assert.False(ThisAddIn.exeute_run)
        End Using
    End Sub

    ' A Google Calendar event chosen in the calendar becomes the new meeting the document is
    ' uploaded to, with the event's attendees sent as its members.
    <Fact>
    Public Sub AGoogleCalendarEventBecomesTheMeetingOfTheUpload()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            InstallGoogleCalendar(server)
            Dim pages As Integer
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                       Viewed(Of FormPDFView)(Sub(v) pages = v.PdfDocument1.PageCount)
                                   End Sub,
                                   UploadToTheFirstGoogleEvent())
            Assert.Equal(2, pages)
            TheGoogleMeetingHolds(server, "Report.pdf")
        End Using
    End Sub

    ' A new meeting in a booked room at a booked time is warned of once both times are in.
    <Fact>
    Public Sub AClashInTheSameRoomIsWarned()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New WordRun(addIn, "14.0", Sub(r) r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave),
                                   NewMeeting(Function(f)
                                                  BookTheFirstRoomToday(f)
                                                  Return False
                                              End Function))
            Assert.Equal({belroVia.My.Resources.MSG_PDFDailog_MSG24}, run.Ui.Messages)
        End Using
    End Sub

    ' Preview opens the PDF made for the document in the viewer.
    <Fact>
    Public Sub PreviewShowsThePdfMadeForTheDocument()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Report.pdf")
            Dim shown As String = Nothing
            Dim run As New WordRun(addIn, "14.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().Button_Preview)
                                       Viewed(Of FormPDFView)(Sub(v) shown = v.PdfDocument1.FilePath)
                                   End Sub,
                                   prepare:=Sub(d) AddProperty(d, belroVia.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal(server.Target & "\5\Report.pdf", shown)
        End Using
    End Sub

    ' Licence opens the licence dialog; after it the licence stays closed and the toggle resets.
    <Fact>
    Public Sub LicenceOpensTheLicenceDialog()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New WordRun(addIn, "14.0", Sub(r) r.Click("Button_Licence"))
            Assert.Contains("LicForm", run.Ui.Forms)
            Assert.False(Ribbon().ButtonItem_PDFSave.Enabled)
            Assert.False(Ribbon().Button_Licence.Checked)
        End Using
    End Sub

    ' Help starts the help file of the install folder (here a stand-in that notes it ran).
    <Fact>
    Public Sub HelpStartsTheHelpFile()
        Assert.True(HelpFileRuns(Function() New WordRun(addIn, "14.0", Sub(r) r.Click("Button_Help"))))
    End Sub
End Class
