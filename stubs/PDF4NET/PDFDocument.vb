' Replacement of O2S PDF4NET (assembly O2S.Components.PDF4NET) over PDFsharp 6.2.4, namespace
' O2S.Components.PDF4NET: the document the programs build (empty, or an existing PDF opened for
' modification), its pages (added empty at the page size set, drawn on through their canvas), its
' bookmarks, and Save, which writes the pages and the outline.
Imports System.IO
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.PDFFile
Imports PdfSharp.Drawing
Imports Sharp = PdfSharp.Pdf

Namespace O2S.Components.PDF4NET

    ''' <summary>A PDF document held in memory, written out by Save.</summary>
    Public Class PDFDocument
        Friend ReadOnly Document As Sharp.PdfDocument

        ''' <summary>The licence serial; this replacement needs none and only keeps it.</summary>
        Public Property SerialNumber As String

        ''' <summary>The pages of the document.</summary>
        Public ReadOnly Property Pages As PDFPageCollection

        ''' <summary>The top-level bookmarks, written as the document's outline by Save.</summary>
        Public ReadOnly Property Bookmarks As New PDFBookmarkCollection

        ''' <summary>The size of the pages AddPage adds, in points; PageSize sets both.</summary>
        Public Property PageWidth As Double = 595
        Public Property PageHeight As Double = 842

        Public WriteOnly Property PageSize As PDFPageSize
            Set(value As PDFPageSize)
                PageWidth = 595
                PageHeight = 842
            End Set
        End Property

        ''' <summary>Adds an empty page of PageWidth by PageHeight at the end.</summary>
        Public Function AddPage() As PDFPage
            Dim page = Document.AddPage()
            page.Width = XUnit.FromPoint(PageWidth)
            page.Height = XUnit.FromPoint(PageHeight)
            Return New PDFPage(page)
        End Function

        ''' <summary>An empty document.</summary>
        Public Sub New()
            Me.New(New Sharp.PdfDocument())
        End Sub

        ''' <summary>Opens an existing PDF for modification. The file is read whole first, so it is
        ''' not kept open and Save may write back to the same path.</summary>
        Public Sub New(path As String)
            Me.New(Sharp.IO.PdfReader.Open(New MemoryStream(File.ReadAllBytes(path)), Sharp.IO.PdfDocumentOpenMode.Modify))
        End Sub

        Private Sub New(document As Sharp.PdfDocument)
            Me.Document = document
            Pages = New PDFPageCollection(document)
        End Sub

        ''' <summary>Writes the document with its pages and its bookmarks (nested, each with its
        ''' title, colour and destination page) to path. A document is saved once: PDFsharp turns
        ''' it into the file and a second Save throws InvalidOperationException. PDFsharp writes no
        ''' linearized files, so webOptimize is accepted and has no effect.</summary>
        Public Sub Save(path As String, webOptimize As Boolean)
            For Each bookmark In Bookmarks
                AddOutline(Document.Outlines, bookmark)
            Next
            Document.Save(path)
        End Sub

        Private Shared Sub AddOutline(parent As Sharp.PdfOutlineCollection, bookmark As PDFBookmark)
            Dim outline As New Sharp.PdfOutline()
            outline.Title = If(bookmark.Title, "")
            outline.Opened = bookmark.Expanded
            outline.Style = Sharp.PdfOutlineStyle.Regular
            If bookmark.Color IsNot Nothing Then
                outline.TextColor = XColor.FromArgb(bookmark.Color.Value.ToArgb())
            End If
            Dim goToAction = TryCast(bookmark.Action, PDFGoToAction)
            If goToAction IsNot Nothing AndAlso goToAction.Destination IsNot Nothing AndAlso goToAction.Destination.Page IsNot Nothing Then
                outline.DestinationPage = goToAction.Destination.Page.Page
            End If
            parent.Add(outline)
            For Each child In bookmark.Bookmarks
                AddOutline(outline.Outlines, child)
            Next
        End Sub
    End Class

    ''' <summary>The pages of a PDFDocument.</summary>
    Public Class PDFPageCollection
        Private ReadOnly document As Sharp.PdfDocument

        Friend Sub New(document As Sharp.PdfDocument)
            Me.document = document
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return document.PageCount
            End Get
        End Property

        ''' <summary>The page at index (0-based).</summary>
        Default Public ReadOnly Property Item(index As Integer) As PDFPage
            Get
                Return New PDFPage(document.Pages(index))
            End Get
        End Property

        ''' <summary>Appends a copy of a page taken from another PDF.</summary>
        Public Sub Add(page As PDFImportedPage)
            document.AddPage(page.Page)
        End Sub
    End Class

    ''' <summary>One page of a document.</summary>
    Public Class PDFPage
        Friend ReadOnly Page As Sharp.PdfPage

        Friend Sub New(page As Sharp.PdfPage)
            Me.Page = page
        End Sub

        ''' <summary>What is drawn on the page.</summary>
        Public ReadOnly Property Canvas As PDFCanvas
            Get
                Return New PDFCanvas(Page)
            End Get
        End Property
    End Class

    ''' <summary>The page sizes PageSize takes; A4 only is stood in.</summary>
    Public Enum PDFPageSize
        A4 = 4
    End Enum

    Public Enum PDFBookmarkDisplayStyle
        Normal = 0
        Regular = 0
    End Enum

    ''' <summary>An outline entry: its title, colour and style, the action it runs, and the entries
    ''' under it.</summary>
    Public Class PDFBookmark
        Public Property Title As String
        Public Property Color As PDFRgbColor
        Public Property DisplayStyle As PDFBookmarkDisplayStyle
        Public Property Action As PDFAction
        ''' <summary>Whether the entry shows its children open.</summary>
        Public Property Expanded As Boolean
        ''' <summary>The entries under this one.</summary>
        Public ReadOnly Property Bookmarks As New PDFBookmarkCollection
    End Class

    ''' <summary>A list of bookmarks.</summary>
    Public Class PDFBookmarkCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFBookmark)
    End Class

    ''' <summary>A destination that is a page of the document.</summary>
    Public Class PDFPageDestination
        Public Property Page As PDFPage
    End Class

End Namespace
