Imports Xunit
Imports alviBex

''' <summary>
''' The PowerPoint 2013 add-in (003): what its own ThisAddIn decides, in the host stand-in (the ribbon,
''' the panes and the dialogs are 006's files, tested with 006).
''' </summary>
Public Class PowerPoint2013AddInTests
    Private Shared ReadOnly AddIn As Reflection.Assembly = GetType(alviBex.ThisAddIn).Assembly

    Private Shared Function Ribbon() As Ribbon1
        Return Globals.Ribbons.Ribbon1
    End Function

    ' The tab shows in PowerPoint 2013 only, which reads the settings behind a closed licence.
    <Theory>
    <InlineData("15.0", True)>
    <InlineData("14.0", False)>
    Public Sub TheTabShowsInPowerPoint2013Only(version As String, shown As Boolean)
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim tab As Boolean
            Dim run As New PowerPointRun(version, Sub(r) tab = UiRunner.Find(Of Control)(r.Host.Window, "Button_Help").Visible, addIn:=AddIn)
            Assert.Equal(shown, tab)
            Assert.Equal(If(shown, "admin", Nothing), ThisAddIn.oUser)
            Assert.False(Common.Licence_1)
        End Using
    End Sub

    ' A presentation whose PDF was made turns Preview on under the PDF's name; closing the last
    ' presentation hides the groups.
    <Fact>
    Public Sub OpeningAPresentationWithItsPdfTurnsPreviewOn()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            MadePdf(server, "5", "Deck1.pdf")
            Dim opened As Boolean, closed As Boolean = True
            Dim run As New PowerPointRun("15.0",
                                         Sub(r)
                                             opened = Ribbon().Button_Preview.Enabled
                                             r.Host.ClosePresentation()
                                             closed = Ribbon().Group_Action.Visible
                                         End Sub,
                                         prepare:=Sub(p) AddProperty(p, alviBex.My.Resources.MSG_PDFDailog_DocID, "5"),
                                         addIn:=AddIn)
            Assert.True(opened)
            Assert.Equal("Deck1.pdf", ThisAddIn.saveFilename)
            Assert.False(closed)
        End Using
    End Sub

    ' Each slide of a show is sent to the room (with none chosen, "#room1"), the show's end is
    ' announced when the show ends, and a second show of the same presentation is sent as the first.
    <Fact>
    Public Sub EachShowIsSentAndItsEndAnnounced()
        Using server As New ServerRun
            server.Settings("admin", "admin123")
            Dim run As New PowerPointRun("15.0",
                                         Sub(r)
                                             r.ClickBehindLicence(Ribbon().Button_SyncSlideShow)
                                             For n As Integer = 1 To 2
                                                 Dim show = r.Host.Window.StartShow()
                                                 For i As Integer = 1 To 4
                                                     UiRunner.Raise(show, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                                 Next
                                             Next
                                         End Sub,
                                         addIn:=AddIn)
            Assert.Null(run.Host.LastError)
            Dim shown = "annotation-showfile,http://127.0.0.1:" & ServerRun.HttpPort & "/relay/getfile.php?room=%23room1&file=slideshow.jpg,#room1,"
            Dim one = {shown, shown, shown, shown, "annotation-showend,,#room1,"}
            Assert.Equal(one.Concat(one), IO.File.ReadAllLines(IO.Path.Combine(server.Data, "broadcasts.log")))
        End Using
    End Sub
End Class
