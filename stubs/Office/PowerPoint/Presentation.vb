' Plain stand-in of the PowerPoint object model (Microsoft.Office.Interop.PowerPoint / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.PowerPoint: Presentation (a .pptx file read when opened: its slides,
' custom document properties and Title; Saved, Save, Close, ExportAsFixedFormat), Slides, Slide (its ids,
' number, name, hidden flag, shapes; Select, Export), Shapes (by name, AddTextbox) and Shape (name, kind,
' placeholder type, text, visibility). Reading and writing the file is in PptxFile.vb, the pictures and
' the PDF in SlidePdf.vb.
Imports System.IO
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    ''' <summary>An open presentation.</summary>
    Public Class Presentation
        Private _saved As MsoTriState = MsoTriState.msoTrue

        ''' <summary>Reads the .pptx file at fullName; Nothing makes a new presentation with one slide.</summary>
        Friend Sub New(app As Application, fullName As String)
            Application = app
            CustomDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            BuiltInDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            Slides = New Slides(Me)
            Window = New DocumentWindow(Me)
            SlideShowSettings = New SlideShowSettings(Me)
            If fullName Is Nothing Then
                Me.FullName = "Presentation" & (app.Presentations.Count + 1)
                BuiltInDocumentProperties.Load("Title", MsoDocProperties.msoPropertyTypeString, "")
                Slides.Items.Add(New Slide(Me, 256, "", MsoTriState.msoFalse))
                Slides.Items(0).Shapes.Items.Add(New Shape(Slides.Items(0), 0, "Title 1", "", PpPlaceholderType.ppPlaceholderTitle))
            Else
                Me.FullName = fullName
                PptxFile.Load(Me)
            End If
            If Slides.Count > 0 Then Window.Selection.SlideRange = New SlideRange(Slides(1))
        End Sub

        Friend ReadOnly Property Application As Application
        Friend ReadOnly Property Window As DocumentWindow

        ''' <summary>The file's full path; a new presentation's name until it is saved.</summary>
        Public ReadOnly Property FullName As String

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        ''' <summary>msoFalse after a change through the object model, msoTrue after opening or saving.</summary>
        Public Property Saved As MsoTriState
            Get
                Return _saved
            End Get
            Set(value As MsoTriState)
                _saved = If(value = MsoTriState.msoFalse, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Set
        End Property

        Public ReadOnly Property Slides As Slides
        Public ReadOnly Property PageSetup As New PageSetup
        Public ReadOnly Property SlideShowSettings As SlideShowSettings

        ''' <summary>The custom document properties, read from the file and saved back by Save.</summary>
        Public ReadOnly Property CustomDocumentProperties As DocumentProperties

        ''' <summary>The built-in document properties held here: "Title", from the package's core properties.</summary>
        Public ReadOnly Property BuiltInDocumentProperties As DocumentProperties

        ''' <summary>Writes the custom properties, the Title and the changed or added text boxes back
        ''' to the file. A new presentation has no file: saving it is not stood in.</summary>
        Public Sub Save()
            If Not File.Exists(FullName) Then Throw New NotSupportedException("Saving a new presentation (Save As) is not stood in.")
            PptxFile.Save(Me)
            Saved = MsoTriState.msoTrue
        End Sub

        ''' <summary>Raises PresentationClose, then closes the presentation unsaved.</summary>
        Public Sub Close()
            Application.OnClose(Me)
            Application.Presentations.Remove(Me)
        End Sub

        ''' <summary>Writes a PDF of the slides (FixedFormatType PDF; XPS is not stood in and other
        ''' values are refused as PowerPoint refuses them): slides, handouts, notes pages or the outline
        ''' as OutputType asks, hidden slides only with PrintHiddenSlides, frames with FrameSlides.</summary>
        Public Sub ExportAsFixedFormat(Path As String, FixedFormatType As PpFixedFormatType,
                                       Optional Intent As PpFixedFormatIntent = PpFixedFormatIntent.ppFixedFormatIntentScreen,
                                       Optional FrameSlides As MsoTriState = MsoTriState.msoFalse,
                                       Optional HandoutOrder As PpPrintHandoutOrder = PpPrintHandoutOrder.ppPrintHandoutVerticalFirst,
                                       Optional OutputType As PpPrintOutputType = PpPrintOutputType.ppPrintOutputSlides,
                                       Optional PrintHiddenSlides As MsoTriState = MsoTriState.msoFalse,
                                       Optional PrintRange As Object = Nothing,
                                       Optional RangeType As PpPrintRangeType = PpPrintRangeType.ppPrintAll,
                                       Optional SlideShowName As String = "")
            If FixedFormatType = PpFixedFormatType.ppFixedFormatTypeXPS Then Throw New NotSupportedException("XPS is not stood in.")
            If FixedFormatType <> PpFixedFormatType.ppFixedFormatTypePDF Then Throw New ArgumentException("The value is out of range.", NameOf(FixedFormatType))
            If Not [Enum].IsDefined(GetType(PpPrintOutputType), OutputType) Then Throw New ArgumentException("The value is out of range.", NameOf(OutputType))
            Dim printed = Slides.Items.Where(Function(s) PrintHiddenSlides = MsoTriState.msoTrue OrElse s.SlideShowTransition.Hidden <> MsoTriState.msoTrue).ToList()
            SlidePdf.Write(Me, printed, Path, OutputType, FrameSlides = MsoTriState.msoTrue, HandoutOrder)
        End Sub

        Friend Sub MarkChanged()
            Saved = MsoTriState.msoFalse
        End Sub
    End Class

    ''' <summary>A presentation's slide size, in points.</summary>
    Public Class PageSetup
        Public Property SlideWidth As Single = 720
        Public Property SlideHeight As Single = 540
    End Class

    ''' <summary>A presentation's slides in order, 1-based.</summary>
    Public Class Slides
        Inherits NamedItems(Of Slide)

        Private ReadOnly _pres As Presentation

        Friend Sub New(pres As Presentation)
            MyBase.New(Function(s) s.Name, "slide")
            _pres = pres
        End Sub

        ''' <summary>The slide with this id; as PowerPoint, a missing id throws.</summary>
        Public Function FindBySlideID(SlideID As Integer) As Slide
            Dim found = Items.Find(Function(s) s.SlideID = SlideID)
            If found Is Nothing Then Throw New ArgumentException("No slide has the id " & SlideID & ".", NameOf(SlideID))
            Return found
        End Function
    End Class

    ''' <summary>One slide.</summary>
    Public Class Slide
        Friend Sub New(pres As Presentation, id As Integer, name As String, hidden As MsoTriState)
            Presentation = pres
            SlideID = id
            Me.Name = name
            SlideShowTransition = New SlideShowTransition With {.Hidden = hidden}
            Shapes = New Shapes(Me)
        End Sub

        Friend ReadOnly Property Presentation As Presentation

        ''' <summary>The id the slide keeps while slides move.</summary>
        Public ReadOnly Property SlideID As Integer
        Public Property Name As String
        Public ReadOnly Property SlideShowTransition As SlideShowTransition
        Public ReadOnly Property Shapes As Shapes

        ''' <summary>The 1-based position among the slides.</summary>
        Public ReadOnly Property SlideIndex As Integer
            Get
                Return Presentation.Slides.Items.IndexOf(Me) + 1
            End Get
        End Property

        ''' <summary>The number printed on the slide: its position, as the first slide is number 1.</summary>
        Public ReadOnly Property SlideNumber As Integer
            Get
                Return SlideIndex
            End Get
        End Property

        ''' <summary>Shows the slide in its window: it becomes the selection (WindowSelectionChange).</summary>
        Public Sub [Select]()
            Presentation.Window.Selection.SlideRange = New SlideRange(Me)
            Presentation.Application.OnSelectionChange(Presentation.Window.Selection)
        End Sub

        ''' <summary>Writes the slide's picture (its shapes' texts at their places) of ScaleWidth by
        ''' ScaleHeight pixels to FileName. Whatever the filter asks, the picture is written as PNG,
        ''' which the PDF writers here read.</summary>
        Public Sub Export(FileName As String, FilterName As String, Optional ScaleWidth As Integer = 0, Optional ScaleHeight As Integer = 0)
            If ScaleWidth <= 0 Then ScaleWidth = CInt(Presentation.PageSetup.SlideWidth)
            If ScaleHeight <= 0 Then ScaleHeight = CInt(Presentation.PageSetup.SlideHeight)
            Using picture = SlidePdf.Picture(Me, ScaleWidth, ScaleHeight), file As New FileStream(FileName, FileMode.Create)
                picture.Save(file, System.Drawing.Imaging.ImageFormat.Png)
            End Using
        End Sub
    End Class

    Public Class SlideShowTransition
        ''' <summary>msoTrue when the slide is left out of the show.</summary>
        Public Property Hidden As MsoTriState
    End Class

    ''' <summary>A slide's shapes in their order, by 1-based position or by name.</summary>
    Public Class Shapes
        Inherits NamedItems(Of Shape)

        Private ReadOnly _slide As Slide

        Friend Sub New(slide As Slide)
            MyBase.New(Function(s) s.Name, "shape")
            _slide = slide
        End Sub

        ''' <summary>Adds an empty text box at that place (in points), named "TextBox n" until renamed.</summary>
        Public Function AddTextbox(Orientation As MsoTextOrientation, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            Dim shape As New Shape(_slide, 0, "TextBox " & (Items.Count + 1), "", Nothing) With {.Left = Left, .Top = Top, .Width = Width, .Height = Height}
            Items.Add(shape)
            _slide.Presentation.MarkChanged()
            Return shape
        End Function
    End Class

    ''' <summary>A shape with text: a placeholder, a text box or another shape.</summary>
    Public Class Shape
        Private _name As String
        Private _visible As MsoTriState = MsoTriState.msoTrue
        Private ReadOnly _placeholder As PpPlaceholderType?

        ''' <param name="id">The shape's id in its slide's file; 0 for a shape added since it was read.</param>
        Friend Sub New(slide As Slide, id As Integer, name As String, text As String, placeholder As PpPlaceholderType?)
            Me.Slide = slide
            Me.Id = id
            _name = name
            _placeholder = placeholder
            TextFrame = New TextFrame(Me, text)
        End Sub

        Friend ReadOnly Property Slide As Slide
        Friend ReadOnly Property Id As Integer
        ''' <summary>True once the name, text or visibility changed since the file was read.</summary>
        Friend Property Changed As Boolean
        ''' <summary>The place in points; NaN where the file leaves it to the layout.</summary>
        Friend Property Left As Single = Single.NaN
        Friend Property Top As Single = Single.NaN
        Friend Property Width As Single = Single.NaN
        Friend Property Height As Single = Single.NaN

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
                OnChanged()
            End Set
        End Property

        Public ReadOnly Property Type As MsoShapeType
            Get
                If _placeholder.HasValue Then Return MsoShapeType.msoPlaceholder
                Return MsoShapeType.msoTextBox
            End Get
        End Property

        ''' <summary>The placeholder's kind; a shape that is no placeholder throws, as in PowerPoint.</summary>
        Public ReadOnly Property PlaceholderFormat As PlaceholderFormat
            Get
                If Not _placeholder.HasValue Then Throw New InvalidOperationException("This shape is not a placeholder.")
                Return New PlaceholderFormat With {.Type = _placeholder.Value}
            End Get
        End Property

        Public ReadOnly Property TextFrame As TextFrame

        Public Property Visible As MsoTriState
            Get
                Return _visible
            End Get
            Set(value As MsoTriState)
                _visible = If(value = MsoTriState.msoFalse, MsoTriState.msoFalse, MsoTriState.msoTrue)
                OnChanged()
            End Set
        End Property

        Friend Sub LoadHidden()
            _visible = MsoTriState.msoFalse
        End Sub

        Friend Sub OnChanged()
            Changed = True
            Slide.Presentation.MarkChanged()
        End Sub
    End Class

    Public Class PlaceholderFormat
        Public Property Type As PpPlaceholderType
    End Class

    Public Class TextFrame
        Friend Sub New(shape As Shape, text As String)
            TextRange = New TextRange(shape, text)
        End Sub

        Public ReadOnly Property TextRange As TextRange
    End Class

    ''' <summary>A shape's text; paragraphs are separated by a carriage return, as in PowerPoint.</summary>
    Public Class TextRange
        Private ReadOnly _shape As Shape
        Private _text As String

        Friend Sub New(shape As Shape, text As String)
            _shape = shape
            _text = text
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                _shape.OnChanged()
            End Set
        End Property
    End Class

End Namespace
