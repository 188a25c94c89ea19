' Replacement of O2S PDF4NET (assembly O2S.Components.PDF4NET) over PDFsharp 6.2.4, namespace
' O2S.Components.PDF4NET.Graphics: a page's canvas (rectangles and pictures drawn on the page), and
' the pen and brush it draws with.
Imports System.IO
Imports PdfSharp.Drawing
Imports Sharp = PdfSharp.Pdf

Namespace O2S.Components.PDF4NET.Graphics

    ''' <summary>What is drawn on a page; coordinates in points from the top left corner.</summary>
    Public Class PDFCanvas
        Private ReadOnly page As Sharp.PdfPage

        Friend Sub New(page As Sharp.PdfPage)
            Me.page = page
        End Sub

        Public Sub DrawRectangle(pen As PDFPen, x As Double, y As Double, width As Double, height As Double)
            Using gfx = XGraphics.FromPdfPage(page, XGraphicsPdfPageOptions.Append)
                gfx.DrawRectangle(New XPen(XColor.FromArgb(pen.Color.Value.ToArgb()), pen.Width), x, y, width, height)
            End Using
        End Sub

        ''' <summary>Draws the picture in the file (any format PDFsharp reads: JPEG, PNG, BMP) into the box.</summary>
        Public Sub DrawImage(fileName As String, x As Double, y As Double, width As Double, height As Double)
            Using stream As New MemoryStream(File.ReadAllBytes(fileName)), image = XImage.FromStream(stream),
                  gfx = XGraphics.FromPdfPage(page, XGraphicsPdfPageOptions.Append)
                gfx.DrawImage(image, x, y, width, height)
            End Using
        End Sub
    End Class

    Public Class PDFPen
        Public Sub New(color As PDFRgbColor, width As Double)
            Me.Color = color
            Me.Width = width
        End Sub

        Public ReadOnly Property Color As PDFRgbColor
        Public ReadOnly Property Width As Double
    End Class

    Public Class PDFBrush
        Public Sub New(color As PDFRgbColor)
            Me.Color = color
        End Sub

        Public ReadOnly Property Color As PDFRgbColor
    End Class

End Namespace
