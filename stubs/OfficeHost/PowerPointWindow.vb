' Host stand-in (the host's part, no more): PowerPoint's one window. The ribbon's tabs, groups and
' controls are drawn from the add-in's ribbon objects (a click raises their events, their state is shown
' after each event the host raises), the task panes dock at their side, and the active presentation's
' slides are listed by number and title (or first text), the selected one being the slide shown. File
' opens, makes and closes presentations; Slide Show runs the show full screen (a click or a key goes on,
' Esc ends it); Theme changes the Office theme.
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class PowerPointWindow
    Inherits RibbonWindow

    Private ReadOnly host As PowerPointHost
    Private ReadOnly slideList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .Name = "Slides"}
    Private showing As Boolean

    Public Sub New(host As PowerPointHost)
        MyBase.New(host)
        Me.host = host
        Text = "PowerPoint " & host.Application.Version
        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("New", Nothing, Sub() host.NewPresentation())
        file.DropDownItems.Add("Open...", Nothing, AddressOf OpenClicked)
        file.DropDownItems.Add("Close", Nothing, Sub() host.ClosePresentation())
        file.DropDownItems.Add("Exit", Nothing, Sub() Close())
        Dim show As New ToolStripMenuItem("Slide Show")
        show.DropDownItems.Add("From Beginning", Nothing, Sub() StartShow())
        Dim theme As New ToolStripMenuItem("Theme")
        For Each pair In {"Blue", "Silver", "Black"}.Select(Function(name, i) (name, i + 1))
            theme.DropDownItems.Add(pair.name, Nothing, Sub() host.ChangeTheme(pair.Item2))
        Next
        menu.Items.AddRange({file, show, theme})
        AddViews(slideList, menu)
        AddHandler slideList.SelectedIndexChanged, AddressOf SlideClicked
        AddHandler host.Application.WindowSelectionChange, Sub(sel) ShowState()
        DockPanes(host.Factory.TaskPaneCollections)
    End Sub

    Private Sub OpenClicked(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog With {.Filter = "PowerPoint presentation (*.pptx)|*.pptx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then host.Open(dialog.FileName)
        End Using
    End Sub

    Private Sub SlideClicked(sender As Object, e As EventArgs)
        If showing OrElse slideList.SelectedIndex < 0 Then Return
        host.Application.ActivePresentation.Slides(slideList.SelectedIndex + 1).Select()
    End Sub

    ''' <summary>Shows each ribbon object's state on its control, and the slide shown.</summary>
    Friend Overrides Sub ShowState()
        MyBase.ShowState()
        If host.Application.Presentations.Count > 0 AndAlso slideList.Items.Count > 0 Then
            Dim shown = host.Application.ActiveWindow.Selection.SlideRange
            If shown IsNot Nothing AndAlso slideList.SelectedIndex <> shown.SlideIndex - 1 Then slideList.SelectedIndex = shown.SlideIndex - 1
        End If
    End Sub

    ''' <summary>Lists the active presentation's slides: number, title or first text, and whether hidden.</summary>
    Public Sub ShowPresentation()
        slideList.Items.Clear()
        If host.Application.Presentations.Count = 0 Then
            Text = "PowerPoint " & host.Application.Version
            Return
        End If
        Dim pres = host.Application.ActivePresentation
        Text = pres.Name & " - PowerPoint " & host.Application.Version
        For Each slide As PowerPoint.Slide In pres.Slides
            Dim texts = slide.Shapes.Cast(Of PowerPoint.Shape)().Where(Function(s) s.Visible <> MsoTriState.msoFalse AndAlso s.TextFrame.TextRange.Text <> "")
            Dim title = texts.FirstOrDefault(Function(s) s.Type = MsoShapeType.msoPlaceholder AndAlso (s.PlaceholderFormat.Type = PowerPoint.PpPlaceholderType.ppPlaceholderTitle OrElse s.PlaceholderFormat.Type = PowerPoint.PpPlaceholderType.ppPlaceholderCenterTitle))
            If title Is Nothing Then title = texts.FirstOrDefault()
            slideList.Items.Add(slide.SlideNumber & ". " & If(title Is Nothing, "", title.TextFrame.TextRange.Text.Replace(vbCr, " / ")) &
                                If(slide.SlideShowTransition.Hidden = MsoTriState.msoTrue, "  (hidden)", ""))
        Next
        ShowState()
    End Sub

    ''' <summary>Runs the active presentation's show in a full-screen window: each slide is drawn
    ''' before PowerPoint's event for it is raised, as the add-in captures the screen then.</summary>
    Public Function StartShow() As Form
        If host.Application.Presentations.Count = 0 Then Return Nothing
        Dim pres = host.Application.ActivePresentation
        Dim screenForm As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds, .BackColor = Color.Black, .Name = "SlideShow", .TopMost = True, .KeyPreview = True}
        Dim picture As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        screenForm.Controls.Add(picture)
        Dim wn As PowerPoint.SlideShowWindow = Nothing
        Dim drawNext = Sub()
                           Dim current = If(wn Is Nothing, Nothing, wn.View.Slide)
                           Dim following = pres.Slides.Cast(Of PowerPoint.Slide)().Skip(If(current Is Nothing, 0, current.SlideIndex)).FirstOrDefault(Function(s) s.SlideShowTransition.Hidden <> MsoTriState.msoTrue)
                           If picture.Image IsNot Nothing Then picture.Image.Dispose()
                           picture.Image = Nothing
                           If following IsNot Nothing Then
                               Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "officehost-show.png")
                               following.Export(file, "png", 1280, CInt(1280 * pres.PageSetup.SlideHeight / pres.PageSetup.SlideWidth))
                               picture.Image = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                           End If
                           picture.Refresh()
                       End Sub
        Dim goOn = Sub()
                       If wn Is Nothing OrElse host.Application.SlideShowWindows.Count = 0 Then Return
                       drawNext()
                       host.Run(AddressOf wn.View.Next)
                       If host.Application.SlideShowWindows.Count = 0 Then screenForm.Close()
                   End Sub
        AddHandler screenForm.MouseClick, Sub() goOn()
        AddHandler picture.MouseClick, Sub() goOn()
        AddHandler screenForm.KeyDown, Sub(s, e)
                                           If e.KeyCode = Keys.Escape Then
                                               screenForm.Close()
                                           Else
                                               goOn()
                                           End If
                                       End Sub
        AddHandler screenForm.FormClosed, Sub()
                                              showing = False
                                              If wn IsNot Nothing AndAlso host.Application.SlideShowWindows.Count > 0 Then host.Run(AddressOf wn.View.Exit)
                                          End Sub
        showing = True
        screenForm.Show(Me)
        drawNext()
        host.Run(Sub() wn = pres.SlideShowSettings.Run())
        Return screenForm
    End Function

End Class
