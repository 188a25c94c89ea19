' Host stand-in (the host's part, no more): PowerPoint's one window. The ribbon's tabs, groups and
' controls are drawn from the add-in's ribbon objects (a click raises their events, their state is shown
' after each event the host raises), the task panes dock at their side, and the active presentation's
' slides are listed by number and title (or first text), the selected one being the slide shown. File
' opens, makes and closes presentations; Slide Show runs the show full screen (a click or a key goes on,
' Esc ends it); Theme changes the Office theme.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class PowerPointWindow
    Inherits Form

    Private ReadOnly host As PowerPointHost
    Private ReadOnly ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
    Private ReadOnly leftDock As New Panel With {.Dock = DockStyle.Left, .Width = 300, .Visible = False}
    Private ReadOnly rightDock As New Panel With {.Dock = DockStyle.Right, .Width = 300, .Visible = False}
    Private ReadOnly slideList As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .Name = "Slides"}
    Private ReadOnly drawn As New Dictionary(Of Control, RibbonComponent)
    Private showing As Boolean

    Public Sub New(host As PowerPointHost)
        Me.host = host
        Text = "PowerPoint " & host.Application.Version
        Size = New Size(1100, 720)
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
        Controls.Add(slideList)
        Controls.Add(leftDock)
        Controls.Add(rightDock)
        Controls.Add(ribbonBar)
        Controls.Add(menu)
        AddHandler slideList.SelectedIndexChanged, AddressOf SlideClicked
        AddHandler host.Application.WindowSelectionChange, Sub(sel) ShowState()
        For Each panes As CustomTaskPaneCollection In host.Factory.TaskPaneCollections
            AddHandler panes.PaneAdded, Sub(pane, e) AddHandler CType(pane, CustomTaskPane).VisibleChanged, AddressOf PaneVisibleChanged
        Next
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

    ''' <summary>Draws one box a group, for every tab of every ribbon.</summary>
    Public Sub BuildRibbon()
        For Each addInRibbon As RibbonBase In host.Ribbons
            For Each ribbonTab As RibbonTab In addInRibbon.Tabs
                For Each group As RibbonGroup In ribbonTab.Groups
                    Dim box As New GroupBox With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Tag = ribbonTab}
                    Dim row As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Location = New Point(3, 16), .WrapContents = False}
                    box.Controls.Add(row)
                    drawn(box) = group
                    For Each item In group.Items
                        row.Controls.Add(MakeControl(item))
                    Next
                    ribbonBar.Controls.Add(box)
                Next
            Next
        Next
        ShowState()
    End Sub

    Private Function MakeControl(item As RibbonControl) As Control
        Dim made As Control
        If TypeOf item Is RibbonToggleButton Then
            made = New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True, .MinimumSize = New Size(64, 48)}
            AddHandler made.Click, Sub() host.Run(AddressOf CType(item, RibbonButton).RaiseClick)
        ElseIf TypeOf item Is RibbonButton Then
            made = New Button With {.AutoSize = True, .MinimumSize = New Size(64, 48)}
            AddHandler made.Click, Sub() host.Run(AddressOf CType(item, RibbonButton).RaiseClick)
        ElseIf TypeOf item Is RibbonDropDown Then
            Dim list As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
            AddHandler list.SelectionChangeCommitted, Sub() host.Run(Sub() CType(item, RibbonDropDown).RaiseSelectionChanged(list.SelectedIndex))
            made = list
        ElseIf TypeOf item Is RibbonEditBox Then
            Dim box As New TextBox With {.Width = 120}
            AddHandler box.Leave, Sub() If box.Text <> CType(item, RibbonEditBox).Text Then host.Run(Sub() CType(item, RibbonEditBox).RaiseTextChanged(box.Text))
            made = box
        Else
            made = New Label With {.Width = 2, .Height = 48, .BorderStyle = BorderStyle.Fixed3D}
        End If
        made.Name = item.Name
        drawn(made) = item
        Return made
    End Function

    ''' <summary>Shows each ribbon object's state on its control, and the slide shown.</summary>
    Friend Sub ShowState()
        For Each pair In drawn
            Dim view As Control = pair.Key
            Dim item As RibbonComponent = pair.Value
            If TypeOf view Is GroupBox Then
                view.Text = item.Label
                view.Visible = item.Visible AndAlso CType(view.Tag, RibbonTab).Visible
                Continue For
            End If
            view.Visible = item.Visible
            view.Enabled = CType(item, RibbonControl).Enabled
            If TypeOf item Is RibbonButton Then
                Dim button As RibbonButton = CType(item, RibbonButton)
                view.Text = button.Label
                If TypeOf view Is ButtonBase AndAlso button.ShowImage Then
                    CType(view, ButtonBase).Image = button.Image
                    CType(view, ButtonBase).TextImageRelation = TextImageRelation.ImageAboveText
                End If
                If TypeOf item Is RibbonToggleButton Then CType(view, CheckBox).Checked = CType(item, RibbonToggleButton).Checked
            ElseIf TypeOf item Is RibbonDropDown Then
                Dim drop As RibbonDropDown = CType(item, RibbonDropDown)
                Dim list As ComboBox = CType(view, ComboBox)
                Dim labels = drop.Items.Select(Function(i) i.Label).ToArray()
                If Not labels.SequenceEqual(list.Items.Cast(Of String)()) Then
                    list.Items.Clear()
                    list.Items.AddRange(labels)
                End If
                If list.SelectedIndex <> drop.SelectedItemIndex Then list.SelectedIndex = drop.SelectedItemIndex
            ElseIf TypeOf item Is RibbonEditBox AndAlso Not view.Focused Then
                view.Text = CType(item, RibbonEditBox).Text
            End If
        Next
        If host.Application.Presentations.Count > 0 AndAlso slideList.Items.Count > 0 Then
            Dim shown = host.Application.ActiveWindow.Selection.SlideRange
            If shown IsNot Nothing AndAlso slideList.SelectedIndex <> shown.SlideIndex - 1 Then slideList.SelectedIndex = shown.SlideIndex - 1
        End If
    End Sub

    ''' <summary>Docks a pane's control at its side while it is visible.</summary>
    Private Sub PaneVisibleChanged(sender As Object, e As EventArgs)
        Dim pane As CustomTaskPane = CType(sender, CustomTaskPane)
        Dim dock As Panel = If(pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft, leftDock, rightDock)
        If pane.Visible Then
            Dim title As New Label With {.Text = pane.Title, .Dock = DockStyle.Top, .Height = 22}
            Dim closer As New Button With {.Text = "x", .Dock = DockStyle.Right, .Width = 24}
            AddHandler closer.Click, Sub() host.Run(Sub() pane.Visible = False)
            title.Controls.Add(closer)
            pane.Control.Dock = DockStyle.Fill
            dock.Controls.Clear()
            dock.Controls.Add(pane.Control)
            dock.Controls.Add(title)
            dock.Width = pane.Width
            dock.Visible = True
        Else
            For Each side In {leftDock, rightDock}
                If side.Controls.Contains(pane.Control) Then
                    side.Controls.Clear()
                    side.Visible = False
                End If
            Next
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
