Imports Xunit
Imports telnoNorViewerWord2013AddIn

''' <summary>
''' The Word 2013 add-in (002) in the host stand-in: what its own ThisAddIn decides (the version
''' gate, the document and window handlers, the panes made from the ribbon), and its jobs through
''' the classes it links from 001, 005, 006 and 007, which 001's tests cover in depth.
''' </summary>
Public Class Word2013AddInTests
    Private Shared ReadOnly addIn As Reflection.Assembly = GetType(ThisAddIn).Assembly

    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    ' Start in Word 2013: the settings are read and the licence gate stays closed; Word 2010 hides the tab.
    <Fact>
    Public Sub StartsOnlyInWord2013BehindAClosedLicence()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim gate As Boolean() = Nothing
            Dim run As New WordRun(addIn, "15.0", Sub(r) gate = {Ribbon().telnoNorViewerTab1.Visible, Ribbon().Button_HeaddingList.Enabled, Ribbon().ButtonItem_PDFSave.Enabled, Ribbon().Button_Preview.Enabled})
            Assert.Equal({True, False, False, False}, gate)
            Assert.Equal({ServerRun.Url, "admin", "admin123", "telnoNor Viewer Studio"}, {ThisAddIn.oServer, ThisAddIn.oUser, ThisAddIn.oPassword, ThisAddIn.oTitle})
            Dim other As New WordRun(addIn, "14.0", Sub(r) gate = {Ribbon().telnoNorViewerTab1.Visible})
            Assert.Equal({False}, gate)
            Assert.Null(ThisAddIn.oUser)
        End Using
    End Sub

    ' Each window gets its own panes, found again when activated (after a save renamed it too); closing a document in the
    ' background disposes its panes, not the active window's; the found PDF is named for Preview;
    ' past the twentieth window a new one still gets its panes.
    <Fact>
    Public Sub EachWindowHasItsOwnPanesAndAClosingDocumentDisposesItsOwn()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Report.pdf")
            Dim found As Object() = Nothing, many As Boolean
            Dim run As New WordRun(addIn, "15.0",
                                   Sub(r)
                                       Dim report = r.Host.Application.ActiveDocument
                                       Dim first = ThisAddIn.myControlL
                                       r.Host.NewDocument()
                                       Dim second = ThisAddIn.myControlL
                                       r.Host.Save()
                                       r.Host.Activate(report)
                                       Dim back As Boolean = ThisAddIn.myControlL Is first
                                       r.Host.Activate(r.Host.Application.Documents(2))
                                       Dim again As Boolean = ThisAddIn.myControlL Is second
                                       r.Host.Run(Sub() report.Close())
                                       found = {first IsNot second, back, again, first.IsDisposed, second.IsDisposed, ThisAddIn.saveFilename, Ribbon().Button_Preview.Enabled}
                                       For n As Integer = 1 To 20
                                           r.Host.NewDocument()
                                       Next
                                       many = ThisAddIn.myTaskPaneL.Window Is r.Host.Application.ActiveWindow AndAlso ThisAddIn.myControlL IsNot second
                                   End Sub,
                                   prepare:=Sub(d) AddProperty(d, telnoNorViewerWord2013AddIn.My.Resources.MSG_PDFDailog_DocID, "5"))
            Assert.Equal(New Object() {True, True, True, True, False, "Report.pdf", False}, found)
            Assert.True(many)
            Assert.Empty(run.Ui.Messages)
            Assert.Null(run.Host.LastError)
            IO.File.Delete(IO.Path.GetFullPath("Document1.docx"))
        End Using
    End Sub

    ' Word's first blank document raises no event: its panes come from the ribbon, in a slot of
    ' their own that the window loops find again, and they are disposed when it closes.
    <Fact>
    Public Sub PanesMadeFromTheRibbonAreFoundAgain()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim found As Object() = Nothing
            Dim run As New WordRun(addIn, "15.0",
                                   Sub(r)
                                       Dim blank = r.Host.Application.ActiveDocument
                                       r.Click("Button_Setting")
                                       Dim options = ThisAddIn.myControlO
                                       r.Host.NewDocument()
                                       r.Host.Activate(blank)
                                       Dim back As Boolean = ThisAddIn.myControlO Is options
                                       r.Host.CloseDocument()
                                       found = {options IsNot Nothing, back, options.IsDisposed}
                                   End Sub, file:=Nothing)
            Assert.Equal(New Object() {True, True, True}, found)
            Assert.Empty(run.Ui.Messages)
        End Using
    End Sub

    ' The heading list and the PDF through 001's classes: the tree of the document's headings, and
    ' the PDF with their bookmarks registered to the meeting chosen, then shown.
    <Fact>
    Public Sub TheHeadingListAndThePdfWorkThroughTheLinkedClasses()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim nodes As Integer, bookmarks As Integer, meeting As String = Nothing
            Dim run As New WordRun(addIn, "15.0",
                                   Sub(r)
                                       r.ClickBehindLicence(Ribbon().Button_HeaddingList)
                                       nodes = UiRunner.Find(Of TreeView)(ThisAddIn.myControlL, "TreeView1").GetNodeCount(True)
                                       r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                       Viewed(Of FormPDFView)(Sub(v) bookmarks = v.PdfDocument1.Outline.Count)
                                   End Sub,
                                   UploadToTheFirstMeeting(Sub(d) meeting = d.event_id))
            Assert.Equal(5, nodes)
            Assert.Equal(2, bookmarks)
            Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith("Report.pdf,"))
        End Using
    End Sub

    ' Settings opens the options pane that 002's ThisAddIn makes for the window, with its title.
    <Fact>
    Public Sub SettingsOpensTheOptionsPaneMadeForTheWindow()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim shown As Object() = Nothing
            Dim run As New WordRun(addIn, "15.0",
                                   Sub(r)
                                       r.Click("Button_Setting")
                                       shown = {ThisAddIn.myTaskPaneO.Visible, ThisAddIn.myTaskPaneO.Title, ThisAddIn.myTaskPaneO.Window Is r.Host.Application.ActiveWindow}
                                   End Sub)
            Assert.Equal(New Object() {True, telnoNorViewerWord2013AddIn.My.Resources.TITLE_SETTING_OPTION, True}, shown)
        End Using
    End Sub
End Class
