Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports Xunit
Imports elteVex

''' <summary>
''' The Excel 2010 add-in's jobs, through its own ThisAddIn and Ribbon1 as the host stand-in joins
''' them, against the meeting server stand-in; the panes and forms it shares with 005 are tested there.
''' The licence stays closed: a job it gates is raised behind the check.
''' </summary>
Public Class Excel2010AddInTests
    Private Shared ReadOnly addIn As Reflection.Assembly = GetType(ThisAddIn).Assembly

    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    ' In Excel 2010 the start reads the settings of the options pane and keeps the licence
    ' gate closed; job 2: the ribbon's load applies its labels.
    <Fact>
    Public Sub StartIn2010ReadsTheSettingsBehindAClosedLicence()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Install()
            Dim gate As Boolean() = Nothing, labels As String() = Nothing
            Dim run As New ExcelRun("14.0",
                                    Sub(r)
                                        gate = {Ribbon().telnoNorViewerTab1.Visible, Ribbon().ButtonItem_PDFSave.Enabled, Ribbon().Button_SlideList.Enabled, Ribbon().ButtonItem_Send.Enabled}
                                        labels = {"ButtonItem_PDFSave", "Button_SyncSlideShow"}.Select(Function(n) UiRunner.Find(Of Control)(r.Host.Window, n).Text).ToArray()
                                    End Sub, addIn:=addIn)
            Assert.Equal({True, False, False, False}, gate)
            Assert.Equal({"Upload PDF", "Connect"}, labels)
            Assert.False(Common.Licence_1)
            Assert.Equal({ServerRun.Url, "admin", "admin123", server.Target & "\", InstallFolder & "\"}, {ThisAddIn.oServer, ThisAddIn.oUser, ThisAddIn.oPassword, ThisAddIn.oTargetPath, ThisAddIn.oiStudyPath})
            Assert.Null(run.Host.LastError)
            Registry.LocalMachine.DeleteSubKeyTree(ServerRun.machineKey, False)
        End Using
    End Sub

    ' The version gate: in Excel 2013 the tab stays hidden and no settings are read.
    <Fact>
    Public Sub Excel2013HidesTheTab()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New ExcelRun("15.0", Sub(r) Return, addIn:=addIn)
            Assert.False(Ribbon().telnoNorViewerTab1.Visible)
            Assert.Null(ThisAddIn.oServer)
        End Using
    End Sub

    ' A workbook whose PDF was made shows the groups with Preview on; closing the last
    ' workbook hides them and the sheet list. Preview then opens that PDF.
    <Fact>
    Public Sub AWorkbookWithItsPdfShowsTheGroupsAndPreviewsIt()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Book1.pdf")
            Dim opened As Boolean() = Nothing, closed As Boolean() = Nothing, shown As String = Nothing
            Dim run As New ExcelRun("14.0",
                                    Sub(r)
                                        opened = {Ribbon().Group_Action.Visible, Ribbon().Group_Edit.Visible, Ribbon().Button_Preview.Enabled}
                                        r.ClickBehindLicence(Ribbon().Button_Preview)
                                        Viewed(Of FormPDFView)(Sub(v) shown = v.PdfDocument1.FilePath)
                                        r.ClickBehindLicence(Ribbon().Button_SlideList)
                                        r.Host.CloseWorkbook()
                                        closed = {Ribbon().Group_Action.Visible, Ribbon().Group_Edit.Visible, ThisAddIn.myTaskPaneL.Visible}
                                    End Sub,
                                    prepare:=Sub(b) AddProperty(b, elteVex.My.Resources.MSG_PDFDailog_DocID, "5"), addIn:=addIn)
            Assert.Equal({True, True, True}, opened)
            Assert.Equal(server.Target & "\5\Book1.pdf", shown)
            Assert.Equal({False, False, False}, closed)
        End Using
    End Sub

    ' The sheet list pane lists the sheets with content, and its toggle follows the pane.
    <Fact>
    Public Sub TheSheetListShowsTheSheets()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim sheets As String() = Nothing, toggled As Boolean() = Nothing
            Dim run As New ExcelRun("14.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().Button_SlideList)
                                        sheets = UiRunner.Find(Of TreeView)(ThisAddIn.myControlL, "TreeView1").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                        toggled = {Ribbon().Button_SlideList.Checked, ThisAddIn.myTaskPaneL.Visible}
                                        ThisAddIn.myTaskPaneL.Visible = False
                                        toggled = toggled.Concat({Ribbon().Button_SlideList.Checked}).ToArray()
                                    End Sub, addIn:=addIn)
            Assert.Equal({"Sales", "Notes"}, sheets)
            Assert.Equal({True, True, False}, toggled)
        End Using
    End Sub

    ' The options pane saves the settings, which the next start reads.
    <Fact>
    Public Sub TheOptionsPaneSavesWhatTheNextStartReads()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim first As New ExcelRun("14.0",
                                      Sub(r)
                                          r.Click("Button_Setting")
                                          ThisAddIn.myControlO.TextBox_UserID.Text = "user1"
                                          ThisAddIn.myControlO.TextBox_Pass.Text = "user1pass"
                                          ThisAddIn.myControlO.Button_Ok.PerformClick()
                                      End Sub, addIn:=addIn)
            Dim second As New ExcelRun("14.0", Sub(r) Return, addIn:=addIn)
            Assert.Equal({"user1", "user1pass"}, {ThisAddIn.oUser, ThisAddIn.oPassword})
        End Using
    End Sub

    ' The PDF of the sheets is made and registered to the meeting chosen in the calendar.
    <Fact>
    Public Sub UploadPdfRegistersTheWorkbookToAMeeting()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim meeting As String = Nothing, written As String = Nothing
            Dim run As New ExcelRun("14.0",
                                    Sub(r)
                                        r.ClickBehindLicence(Ribbon().ButtonItem_PDFSave)
                                        Application.OpenForms.OfType(Of FormPDFView)().Single().Close()
                                        written = CType(r.Host.Application.ActiveWorkbook.CustomDocumentProperties, DocumentProperties).Item(elteVex.My.Resources.MSG_PDFDailog_DocID).Value
                                    End Sub,
                                    UploadToTheFirstMeeting(Sub(d) meeting = d.event_id), addIn:=addIn)
            Assert.Equal({"HostWindow", "FormMeeting", "FormPDFDialog"}, run.Ui.Forms.Take(3))
            Assert.Contains(Lines(server.Post("restdoc.php", "eventid", meeting)), Function(l) l.StartsWith("Book1.pdf,"))
            Assert.Equal(meeting, written)
        End Using
    End Sub

    ' The licence dialog shows; the licence is checked again after it and stays closed.
    <Fact>
    Public Sub TheLicenceIsCheckedAgainAfterItsDialog()
        Dim run As New ExcelRun("14.0", Sub(r) r.Click("Button_Licence"), addIn:=addIn)
        Assert.Contains("LicForm", run.Ui.Forms)
        Assert.False(Ribbon().ButtonItem_PDFSave.Enabled)
        Assert.False(Ribbon().Button_Licence.Checked)
    End Sub

    ' Help starts the help file of the install folder.
    <Fact>
    Public Sub HelpStartsTheHelpFile()
        Assert.True(HelpFileRuns(Function() New ExcelRun("14.0", Sub(r) r.Click("Button_Help"), addIn:=addIn)))
    End Sub

    ' Connect, change the room (the connect's socket is let go first), send the screen to
    ' the room and group, disconnect.
    <Fact>
    Public Sub TheScreenIsSentToTheChosenRoom()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New ExcelRun("14.0", Sub(r) ExcelAddInTests.SendTheScreenToTheSecondRoom(r), addIn:=addIn)
            Assert.Null(run.Host.LastError)
            Assert.Equal(ExcelAddInTests.SentToTheSecondRoom, IO.File.ReadAllLines(IO.Path.Combine(server.Data, "broadcasts.log")))
        End Using
    End Sub
End Class
