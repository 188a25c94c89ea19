' Plain stand-in of O2S PDFView4NET's viewer (assembly O2S.Components.PDFView4NET), namespace
' O2S.Components.PDFView4NET: the page view. PDFView4NET renders the pages; this stand-in draws one
' white box a page, sized as the page, two pages a row, with "Page n / N" and the file name in it,
' and scrolls through them. Nothing of the pages' content, annotations or forms is drawn.
Namespace O2S.Components.PDFView4NET

    ''' <summary>What dragging with the mouse does.</summary>
    Public Enum UserInteractiveWorkMode
        ''' <summary>Dragging moves the pages.</summary>
        Pan = 0
    End Enum

    ''' <summary>How the pages are placed.</summary>
    Public Enum PDFPageDisplayLayout
        ''' <summary>Two pages side by side, rows of them one under the other.</summary>
        SpreadsView = 0
    End Enum

    ''' <summary>How rendering in progress is shown; the stand-in renders nothing.</summary>
    Public Enum PDFRenderingProgressDisplayMode
        None = 0
    End Enum

    ''' <summary>Shows the pages of a PDFDocument as page boxes.</summary>
    Public Class PDFPageView
        Inherits ScrollableControl

        Private Const Gap As Integer = 10
        Private viewDocument As PDFDocument
        Private currentPage As Integer
        ' Each page's box, in scrolled (content) coordinates.
        Private ReadOnly boxes As New List(Of Rectangle)
        Private dragFrom As Point

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            AutoScroll = True
        End Sub

        ''' <summary>The document whose pages are shown.</summary>
        Public Property Document As PDFDocument
            Get
                Return viewDocument
            End Get
            Set(value As PDFDocument)
                If viewDocument IsNot Nothing Then RemoveHandler viewDocument.Changed, AddressOf DocumentChanged
                viewDocument = value
                If viewDocument IsNot Nothing Then AddHandler viewDocument.Changed, AddressOf DocumentChanged
                DocumentChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The page shown (0-based); setting it scrolls to that page.</summary>
        Public Property PageNumber As Integer
            Get
                Return currentPage
            End Get
            Set(value As Integer)
                currentPage = value
                If value >= 0 AndAlso value < boxes.Count Then
                    AutoScrollPosition = New Point(0, boxes(value).Top - Gap)
                End If
                Invalidate()
            End Set
        End Property

        ''' <summary>How far the pages are scrolled, in pixels from the top left.</summary>
        Public Property ScrollPosition As Point
            Get
                Return New Point(-AutoScrollPosition.X, -AutoScrollPosition.Y)
            End Get
            Set(value As Point)
                AutoScrollPosition = value
            End Set
        End Property

        Public Property WorkMode As UserInteractiveWorkMode
        Public Property PageDisplayLayout As PDFPageDisplayLayout
        Public Property RenderingProgressDisplay As PDFRenderingProgressDisplayMode

        ' Settings of rendering, annotations and forms: kept; the stand-in draws none of these.
        Public Property RenderingProgressColor As Color
        Public Property RequiredFormFieldHighlightColor As Color
        Public Property DefaultEllipseAnnotationBorderWidth As Double
        Public Property DefaultInkAnnotationWidth As Double
        Public Property DefaultRectangleAnnotationBorderWidth As Double
        Public Property DownscaleLargeImages As Boolean
        Public Property EnableRepeatedKeys As Boolean
        Public Property SubstituteFonts As Object

        Private Sub DocumentChanged(sender As Object, e As EventArgs)
            currentPage = 0
            LayOutPages()
            AutoScrollPosition = Point.Empty
            Invalidate()
        End Sub

        ' Two pages a row, each as wide as half the view and as high as its page's proportions ask.
        Private Sub LayOutPages()
            boxes.Clear()
            Dim count = If(viewDocument Is Nothing, 0, viewDocument.PageCount)
            Dim columnWidth = Math.Max(40, (Width - SystemInformation.VerticalScrollBarWidth - 3 * Gap) \ 2)
            Dim top = Gap
            For first = 0 To count - 1 Step 2
                Dim rowHeight = 0
                For i = first To Math.Min(first + 1, count - 1)
                    Dim size = viewDocument.PageSize(i)
                    Dim height = If(size.Width > 0, CInt(columnWidth * size.Height / size.Width), columnWidth)
                    boxes.Add(New Rectangle(Gap + (i - first) * (columnWidth + Gap), top, columnWidth, height))
                    rowHeight = Math.Max(rowHeight, height)
                Next
                top += rowHeight + Gap
            Next
            AutoScrollMinSize = New Size(0, If(count = 0, 0, top))
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            LayOutPages()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If boxes.Count = 0 Then Return
            Dim name = System.IO.Path.GetFileName(viewDocument.FilePath)
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Using format As New StringFormat(), text As New SolidBrush(ForeColor)
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                For i = 0 To boxes.Count - 1
                    e.Graphics.FillRectangle(Brushes.White, boxes(i))
                    e.Graphics.DrawRectangle(If(i = currentPage, Pens.SteelBlue, Pens.Gray), boxes(i))
                    e.Graphics.DrawString("Page " & (i + 1) & " / " & boxes.Count & vbLf & name, Font, text, boxes(i), format)
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            dragFrom = e.Location
        End Sub

        ' Pan: dragging with the left button moves the pages with the mouse.
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If WorkMode = UserInteractiveWorkMode.Pan AndAlso e.Button = MouseButtons.Left Then
                ScrollPosition = New Point(ScrollPosition.X - (e.X - dragFrom.X), ScrollPosition.Y - (e.Y - dragFrom.Y))
                dragFrom = e.Location
            End If
        End Sub
    End Class

End Namespace
