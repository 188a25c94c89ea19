' Replacement of O2S PDF4NET (assembly O2S.Components.PDF4NET) over PDFsharp 6.2.4, namespace
' O2S.Components.PDF4NET.PDFFile: an existing PDF whose pages are taken into a PDFDocument.
Imports System.IO
Imports Sharp = PdfSharp.Pdf

Namespace O2S.Components.PDF4NET.PDFFile

    ''' <summary>An existing PDF opened for taking its pages. The file is read whole into memory,
    ''' so it is not kept open and may be deleted at once.</summary>
    Public Class PDFFile
        Private document As Sharp.PdfDocument

        Private Sub New(document As Sharp.PdfDocument)
            Me.document = document
        End Sub

        ''' <summary>Opens the PDF at path.</summary>
        Public Shared Function FromFile(path As String) As PDFFile
            Return New PDFFile(Sharp.IO.PdfReader.Open(New MemoryStream(File.ReadAllBytes(path)), Sharp.IO.PdfDocumentOpenMode.Import))
        End Function

        Public ReadOnly Property PagesCount As Integer
            Get
                Return document.PageCount
            End Get
        End Property

        ''' <summary>The page at index (0-based), to be added to a PDFDocument's pages.</summary>
        Public Function ExtractPage(index As Integer) As PDFImportedPage
            Return New PDFImportedPage(document.Pages(index))
        End Function

        ''' <summary>Lets the document go; pages already added to a PDFDocument stay there.</summary>
        Public Sub Close()
            document.Dispose()
        End Sub
    End Class

    ''' <summary>A page of a PDFFile, copied into a PDFDocument when added to its pages.</summary>
    Public Class PDFImportedPage
        Friend ReadOnly Page As Sharp.PdfPage

        Friend Sub New(page As Sharp.PdfPage)
            Me.Page = page
        End Sub
    End Class

End Namespace
