' Plain stand-in of the PowerPoint object model (Microsoft.Office.Interop.PowerPoint / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.PowerPoint: Application (the version it reports, its open presentations,
' the active presentation and window, FileDialog, the slide show windows and the events PowerPoint raises for new,
' opened and closed presentations, a slide selected, colour scheme changes and slide shows), Presentations, the document
' window with its panes and selection, and the slide show (SlideShowSettings.Run, its window and view,
' which step through the slides that are not hidden and raise the show's events as PowerPoint does).
Imports System.IO

Namespace Microsoft.Office.Interop.PowerPoint

    ''' <summary>The PowerPoint application an add-in is given.</summary>
    Public Class Application
        Private _active As Presentation

        Public Event AfterNewPresentation(Pres As Presentation)
        Public Event AfterPresentationOpen(Pres As Presentation)
        Public Event PresentationClose(Pres As Presentation)
        Public Event ColorSchemeChanged(SldRange As SlideRange)
        Public Event SlideShowBegin(Wn As SlideShowWindow)
        Public Event SlideShowNextSlide(Wn As SlideShowWindow)
        Public Event SlideShowNextClick(Wn As SlideShowWindow, nEffect As Effect)
        Public Event SlideShowNextBuild(Wn As SlideShowWindow)
        Public Event SlideShowEnd(Pres As Presentation)
        Public Event WindowSelectionChange(Sel As Selection)

        ''' <param name="version">The version this PowerPoint reports, e.g. "14.0" for PowerPoint 2010.</param>
        Public Sub New(version As String)
            Me.Version = version
            Presentations = New Presentations(Me)
        End Sub

        ''' <summary>The version number, e.g. "14.0".</summary>
        Public ReadOnly Property Version As String

        ''' <summary>The open presentations.</summary>
        Public ReadOnly Property Presentations As Presentations

        ''' <summary>The running slide shows.</summary>
        Public ReadOnly Property SlideShowWindows As New SlideShowWindows

        ''' <summary>The active presentation; as in PowerPoint, reading it with none open throws.</summary>
        Public ReadOnly Property ActivePresentation As Presentation
            Get
                If _active Is Nothing Then Throw New InvalidOperationException("No presentation is open.")
                Return _active
            End Get
        End Property

        ''' <summary>The active presentation's window; reading it with none open throws.</summary>
        Public ReadOnly Property ActiveWindow As DocumentWindow
            Get
                Return ActivePresentation.Window
            End Get
        End Property

        ''' <summary>A file dialog of the given type (Office's, in Core.vb).</summary>
        Public ReadOnly Property FileDialog(Type As Microsoft.Office.Core.MsoFileDialogType) As Microsoft.Office.Core.FileDialog
            Get
                Return New Microsoft.Office.Core.FileDialog(Type)
            End Get
        End Property

        ''' <summary>Raises ColorSchemeChanged, as PowerPoint does when a slide's colours change; the
        ''' host raises it when its theme is changed.</summary>
        Public Sub OnColorSchemeChanged(range As SlideRange)
            RaiseEvent ColorSchemeChanged(range)
        End Sub

        Friend Sub Activate(pres As Presentation)
            _active = pres
        End Sub

        Friend Sub OnOpened(pres As Presentation, isNew As Boolean)
            If isNew Then
                RaiseEvent AfterNewPresentation(pres)
            Else
                RaiseEvent AfterPresentationOpen(pres)
            End If
        End Sub

        Friend Sub OnSelectionChange(sel As Selection)
            RaiseEvent WindowSelectionChange(sel)
        End Sub

        Friend Sub OnClose(pres As Presentation)
            RaiseEvent PresentationClose(pres)
        End Sub

        Friend Sub OnShow(kind As String, wn As SlideShowWindow)
            Select Case kind
                Case "begin" : RaiseEvent SlideShowBegin(wn)
                Case "next" : RaiseEvent SlideShowNextSlide(wn)
                Case "end" : RaiseEvent SlideShowEnd(wn.Presentation)
            End Select
        End Sub
    End Class

    ''' <summary>The open presentations, in the order they were opened.</summary>
    Public Class Presentations
        Inherits Microsoft.Office.Core.NamedItems(Of Presentation)

        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            MyBase.New(Function(p) p.Name, "open presentation")
            _app = app
        End Sub

        ''' <summary>Opens a .pptx file, makes it active and raises AfterPresentationOpen; a file that is
        ''' already open is only activated.</summary>
        Public Function Open(FileName As String) As Presentation
            Dim full = Path.GetFullPath(FileName)
            Dim pres = Items.Find(Function(p) String.Equals(p.FullName, full, StringComparison.OrdinalIgnoreCase))
            If pres Is Nothing Then Return Added(New Presentation(_app, full), False)
            _app.Activate(pres)
            Return pres
        End Function

        ''' <summary>A new presentation with one empty slide, not yet saved; raises AfterNewPresentation.</summary>
        Public Function Add() As Presentation
            Return Added(New Presentation(_app, Nothing), True)
        End Function

        Private Function Added(pres As Presentation, isNew As Boolean) As Presentation
            Items.Add(pres)
            _app.Activate(pres)
            _app.OnOpened(pres, isNew)
            Return pres
        End Function

        ''' <summary>Takes a closed presentation out and activates the last one left.</summary>
        Friend Sub Remove(pres As Presentation)
            Items.Remove(pres)
            _app.Activate(Items.LastOrDefault())
        End Sub
    End Class

    ''' <summary>A presentation's window: its view, its panes (1 the slide list, 2 the slide, 3 the
    ''' notes, in normal view) and the selection, which is the slide shown.</summary>
    Public Class DocumentWindow
        Private ReadOnly _panes As Pane()

        Friend Sub New(pres As Presentation)
            Me.Presentation = pres
            _panes = {New Pane(Me, PpViewType.ppViewThumbnails), New Pane(Me, PpViewType.ppViewSlide), New Pane(Me, PpViewType.ppViewNotesPage)}
            ActivePane = _panes(0)
        End Sub

        Public ReadOnly Property Presentation As Presentation
        Public Property ViewType As PpViewType = PpViewType.ppViewNormal
        Public Property ActivePane As Pane

        ''' <summary>The pane at this 1-based position.</summary>
        Public ReadOnly Property Panes(Index As Integer) As Pane
            Get
                Return _panes(Index - 1)
            End Get
        End Property

        ''' <summary>What is selected: the slide shown (Slide.Select changes it).</summary>
        Public ReadOnly Property Selection As New Selection
    End Class

    ''' <summary>A pane of a document window.</summary>
    Public Class Pane
        Private ReadOnly _window As DocumentWindow

        Friend Sub New(window As DocumentWindow, viewType As PpViewType)
            _window = window
            Me.ViewType = viewType
        End Sub

        Public ReadOnly Property ViewType As PpViewType

        Public Sub Activate()
            _window.ActivePane = Me
        End Sub
    End Class

    ''' <summary>What is selected in a window: the slide shown.</summary>
    Public Class Selection
        ''' <summary>The selected slide; Nothing in a presentation without slides.</summary>
        Public Property SlideRange As SlideRange
    End Class

    ''' <summary>One slide, as PowerPoint gives a range of one.</summary>
    Public Class SlideRange
        Friend Sub New(slide As Slide)
            Me.Slide = slide
        End Sub

        Friend ReadOnly Property Slide As Slide

        Public ReadOnly Property SlideID As Integer
            Get
                Return Slide.SlideID
            End Get
        End Property

        Public ReadOnly Property SlideIndex As Integer
            Get
                Return Slide.SlideIndex
            End Get
        End Property
    End Class

    ''' <summary>The running slide shows, 1-based.</summary>
    Public Class SlideShowWindows
        Inherits Microsoft.Office.Core.NamedItems(Of SlideShowWindow)
    End Class

    ''' <summary>How a presentation's show runs; Run starts it.</summary>
    Public Class SlideShowSettings
        Private ReadOnly _pres As Presentation

        Friend Sub New(pres As Presentation)
            _pres = pres
        End Sub

        ''' <summary>Starts the show on the first slide that is not hidden: SlideShowBegin, then
        ''' SlideShowNextSlide for that slide, as PowerPoint raises them.</summary>
        Public Function Run() As SlideShowWindow
            Dim wn As New SlideShowWindow(_pres)
            _pres.Application.SlideShowWindows.Items.Add(wn)
            _pres.Application.OnShow("begin", wn)
            wn.View.Next()
            Return wn
        End Function
    End Class

    ''' <summary>A running show's window; it fills the primary screen.</summary>
    Public Class SlideShowWindow
        Friend Sub New(pres As Presentation)
            Presentation = pres
            View = New SlideShowView(Me)
        End Sub

        Public ReadOnly Property Presentation As Presentation
        Public ReadOnly Property View As SlideShowView
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single = Screen.PrimaryScreen.Bounds.Width * 0.75F
        Public Property Height As Single = Screen.PrimaryScreen.Bounds.Height * 0.75F
    End Class

    ''' <summary>The show's view: the slide shown; Next goes on to the next slide that is not
    ''' hidden (raising SlideShowNextSlide), and past the last one ends the show.</summary>
    Public Class SlideShowView
        Private ReadOnly _wn As SlideShowWindow

        Friend Sub New(wn As SlideShowWindow)
            _wn = wn
        End Sub

        ''' <summary>The slide shown; Nothing before the first and after the last.</summary>
        Public ReadOnly Property Slide As Slide

        Public Sub [Next]()
            Dim slides = _wn.Presentation.Slides.Items
            Dim start = If(Slide Is Nothing, 0, Slide.SlideIndex)
            Dim following = slides.Skip(start).FirstOrDefault(Function(s) s.SlideShowTransition.Hidden <> Microsoft.Office.Core.MsoTriState.msoTrue)
            If following Is Nothing Then
                [Exit]()
                Return
            End If
            _Slide = following
            _wn.Presentation.Application.OnShow("next", _wn)
        End Sub

        ''' <summary>Ends the show and raises SlideShowEnd.</summary>
        Public Sub [Exit]()
            Dim app = _wn.Presentation.Application
            If Not app.SlideShowWindows.Items.Remove(_wn) Then Return
            _Slide = Nothing
            app.OnShow("end", _wn)
        End Sub
    End Class

    ''' <summary>An animation effect, given with SlideShowNextClick.</summary>
    Public Class Effect
    End Class

    Public Enum PpViewType
        ppViewSlide = 1
        ppViewSlideMaster = 2
        ppViewNotesPage = 3
        ppViewOutline = 6
        ppViewSlideSorter = 7
        ppViewNormal = 9
        ppViewThumbnails = 11
    End Enum

    Public Enum PpPlaceholderType
        ppPlaceholderTitle = 1
        ppPlaceholderBody = 2
        ppPlaceholderCenterTitle = 3
        ppPlaceholderSubtitle = 4
        ppPlaceholderObject = 7
    End Enum

    Public Enum PpPrintHandoutOrder
        ppPrintHandoutVerticalFirst = 1
        ppPrintHandoutHorizontalFirst = 2
    End Enum

    Public Enum PpFixedFormatType
        ppFixedFormatTypeXPS = 1
        ppFixedFormatTypePDF = 2
    End Enum

    Public Enum PpFixedFormatIntent
        ppFixedFormatIntentScreen = 1
        ppFixedFormatIntentPrint = 2
    End Enum

    ''' <summary>What ExportAsFixedFormat prints: slides, handouts of 1 to 9 slides a page, notes or the outline.</summary>
    Public Enum PpPrintOutputType
        ppPrintOutputSlides = 1
        ppPrintOutputTwoSlideHandouts = 2
        ppPrintOutputThreeSlideHandouts = 3
        ppPrintOutputSixSlideHandouts = 4
        ppPrintOutputNotesPages = 5
        ppPrintOutputOutline = 6
        ppPrintOutputBuildSlides = 7
        ppPrintOutputFourSlideHandouts = 8
        ppPrintOutputNineSlideHandouts = 9
        ppPrintOutputOneSlideHandouts = 10
    End Enum

    Public Enum PpPrintRangeType
        ppPrintAll = 1
        ppPrintSelection = 2
        ppPrintCurrent = 3
        ppPrintSlideRange = 4
        ppPrintNamedSlideShow = 5
    End Enum

End Namespace
