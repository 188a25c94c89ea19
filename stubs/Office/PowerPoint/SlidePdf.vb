' Plain stand-in of the PowerPoint object model (Microsoft.Office.Interop.PowerPoint / Microsoft.Office.Core):
' a slide's picture (white, its visible shapes' texts at their places, titles larger; shapes the file
' leaves to the layout go where a title and a body go) drawn with System.Drawing, and the PDF that
' Presentation.ExportAsFixedFormat writes with PDFsharp: one slide a page, handouts of 1, 2, 3, 4, 6 or 9
' slides an A4 page, notes pages (the slide on the upper half of A4) or the outline (each slide's texts).
Imports System.Drawing.Imaging
Imports System.IO
Imports Microsoft.Office.Core
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace Microsoft.Office.Interop.PowerPoint

    Friend Module SlidePdf

        Friend Function Picture(slide As Slide, width As Integer, height As Integer) As Bitmap
            Dim setup = slide.Presentation.PageSetup
            Dim scale = Math.Min(width / setup.SlideWidth, height / setup.SlideHeight)
            Dim bmp As New Bitmap(width, height)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                For Each shape In slide.Shapes.Items
                    Dim text = shape.TextFrame.TextRange.Text
                    If shape.Visible = MsoTriState.msoFalse OrElse text = "" Then Continue For
                    Dim isTitle = shape.Type = MsoShapeType.msoPlaceholder AndAlso (shape.PlaceholderFormat.Type = PpPlaceholderType.ppPlaceholderTitle OrElse shape.PlaceholderFormat.Type = PpPlaceholderType.ppPlaceholderCenterTitle)
                    Dim place As RectangleF
                    If Single.IsNaN(shape.Left) Then
                        place = If(isTitle, New RectangleF(36, 30, setup.SlideWidth - 72, 90), New RectangleF(36, 130, setup.SlideWidth - 72, setup.SlideHeight - 160))
                    Else
                        place = New RectangleF(shape.Left, shape.Top, shape.Width, shape.Height)
                    End If
                    place = New RectangleF(place.X * scale, place.Y * scale, place.Width * scale, place.Height * scale)
                    ' The size and weight come only from whether the shape is a title (32 or 20
                    ' points, scaled); the text's own font, size, colour and alignment are not
                    ' used, unlike PowerPoint.
                    Using font As New Font(FontFamily.GenericSansSerif, CSng(Math.Max(1, If(isTitle, 32, 20) * scale)), If(isTitle, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                        g.DrawString(text.Replace(vbCr, vbLf), font, Brushes.Black, place)
                    End Using
                Next
            End Using
            Return bmp
        End Function

        Friend Sub Write(pres As Presentation, slides As List(Of Slide), file As String, output As PpPrintOutputType, frame As Boolean, order As PpPrintHandoutOrder)
            SystemFontResolver.Register()
            Dim setup = pres.PageSetup
            Using doc As New PdfDocument()
                Dim title = CStr(pres.BuiltInDocumentProperties("Title").Value)
                If title <> "" Then doc.Info.Title = title
                Select Case output
                    ' Build slides give one page per slide here, while PowerPoint prints a page
                    ' for each animation build step.
                    Case PpPrintOutputType.ppPrintOutputSlides, PpPrintOutputType.ppPrintOutputBuildSlides
                        For Each slide In slides
                            Dim page = doc.AddPage()
                            page.Width = XUnit.FromPoint(setup.SlideWidth)
                            page.Height = XUnit.FromPoint(setup.SlideHeight)
                            Using gfx = XGraphics.FromPdfPage(page)
                                Draw(gfx, slide, New XRect(0, 0, setup.SlideWidth, setup.SlideHeight), frame)
                            End Using
                        Next
                    Case PpPrintOutputType.ppPrintOutputOutline
                        WriteOutline(doc, slides)
                    Case Else
                        Dim columns = 1, rows = 1
                        Select Case output
                            Case PpPrintOutputType.ppPrintOutputTwoSlideHandouts : rows = 2
                            ' A three-slide handout is one column of three slides here, while
                            ' PowerPoint puts lines for notes beside each slide.
                            Case PpPrintOutputType.ppPrintOutputThreeSlideHandouts : rows = 3
                            Case PpPrintOutputType.ppPrintOutputFourSlideHandouts : columns = 2 : rows = 2
                            Case PpPrintOutputType.ppPrintOutputSixSlideHandouts : columns = 2 : rows = 3
                            Case PpPrintOutputType.ppPrintOutputNineSlideHandouts : columns = 3 : rows = 3
                        End Select
                        Dim perPage = columns * rows, margin = 36.0
                        Dim cellW = (595 - 2 * margin) / columns
                        ' A notes page holds only the slide here, without the speaker notes that
                        ' PowerPoint prints below it.
                        Dim cellH = If(output = PpPrintOutputType.ppPrintOutputNotesPages, (842 - 2 * margin) / 2, (842 - 2 * margin) / rows)
                        For first = 0 To slides.Count - 1 Step perPage
                            Dim page = doc.AddPage()
                            page.Size = PdfSharp.PageSize.A4
                            Using gfx = XGraphics.FromPdfPage(page)
                                For i = 0 To Math.Min(perPage, slides.Count - first) - 1
                                    Dim col = If(order = PpPrintHandoutOrder.ppPrintHandoutVerticalFirst, i \ rows, i Mod columns)
                                    Dim row = If(order = PpPrintHandoutOrder.ppPrintHandoutVerticalFirst, i Mod rows, i \ columns)
                                    Dim k = Math.Min((cellW - 12) / setup.SlideWidth, (cellH - 12) / setup.SlideHeight)
                                    Draw(gfx, slides(first + i), New XRect(margin + col * cellW + 6, margin + row * cellH + 6, setup.SlideWidth * k, setup.SlideHeight * k), frame)
                                Next
                            End Using
                        Next
                End Select
                If doc.PageCount = 0 Then doc.AddPage()
                doc.Save(file)
            End Using
        End Sub

        Private Sub Draw(gfx As XGraphics, slide As Slide, place As XRect, frame As Boolean)
            Using picture = SlidePdf.Picture(slide, CInt(place.Width * 2), CInt(place.Height * 2)), stream As New MemoryStream()
                picture.Save(stream, ImageFormat.Png)
                stream.Position = 0
                Using image = XImage.FromStream(stream)
                    gfx.DrawImage(image, place)
                End Using
            End Using
            If frame Then gfx.DrawRectangle(New XPen(XColors.Black, 0.75), place)
        End Sub

        ''' <summary>Each slide's number and texts, line by line over as many A4 pages as they need.</summary>
        Private Sub WriteOutline(doc As PdfDocument, slides As List(Of Slide))
            Dim lines As New List(Of String)
            For Each slide In slides
                lines.Add(slide.SlideNumber & ".")
                For Each shape In slide.Shapes.Items.Where(Function(s) s.Visible <> MsoTriState.msoFalse)
                    lines.AddRange(shape.TextFrame.TextRange.Text.Split(ChrW(13)).Where(Function(l) l <> "").Select(Function(l) "    " & l))
                Next
            Next
            Dim gfx As XGraphics = Nothing, y = 842.0
            For Each line In lines
                If y > 842 - 48 Then
                    If gfx IsNot Nothing Then gfx.Dispose()
                    Dim page = doc.AddPage()
                    page.Size = PdfSharp.PageSize.A4
                    gfx = XGraphics.FromPdfPage(page)
                    y = 48
                End If
                gfx.DrawString(line, SystemFontResolver.FontFor(line, 11), XBrushes.Black, 48, y)
                y += 16
            Next
            If gfx IsNot Nothing Then gfx.Dispose()
        End Sub
    End Module

End Namespace
