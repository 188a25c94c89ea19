' Plain stand-in of the Word object model (Microsoft.Office.Interop.Word): the PDF that
' Document.ExportAsFixedFormat writes, drawn with PDFsharp, and the page each paragraph lands on
' (Range.Information(wdActiveEndPageNumber)), from the same layout. Each paragraph is its list number
' and text, wrapped to the width of an A4 page with Word's default margins; headings (outline levels
' 1-3) are larger and bold, table paragraphs indented; a page break, or a paragraph set to start a
' page, starts a new page.
' Fonts come from SystemFontResolver (Core): text with CJK characters uses its CJK face.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Word

    Friend Module DocumentPdf
        Private Const PageWidth As Double = 595, PageHeight As Double = 842, Margin As Double = 72

        ''' <summary>Lays the paragraphs out on pages, drawing them into pdf unless it is Nothing.</summary>
        ''' <returns>The page (1-based) each paragraph ends on.</returns>
        Friend Function Layout(doc As Document, pdf As PdfDocument) As Integer()
            Dim measure = XGraphics.CreateMeasureContext(New XSize(PageWidth, PageHeight), XGraphicsUnit.Point, XPageDirection.Downwards)
            Dim pages(doc.ParagraphList.Count - 1) As Integer
            Dim page = 1, y = Margin
            Dim gfx As XGraphics = Nothing
            Dim startPage = Sub()
                                If gfx IsNot Nothing Then gfx.Dispose()
                                gfx = Nothing
                                If pdf IsNot Nothing Then
                                    Dim p = pdf.AddPage()
                                    p.Size = PageSize.A4
                                    gfx = XGraphics.FromPdfPage(p)
                                End If
                            End Sub
            startPage()
            For i = 0 To doc.ParagraphList.Count - 1
                Dim para = doc.ParagraphList(i)
                If para.PageBreakBefore AndAlso y > Margin Then
                    page += 1 : y = Margin : startPage()
                End If
                Dim size = If(para.OutlineLevel = 1, 16.0, If(para.OutlineLevel = 2, 14.0, If(para.OutlineLevel = 3, 12.0, 10.5)))
                Dim text = para.Text.Replace(ChrW(11), " ").Replace(vbTab, "    ")
                If para.ListFormat.ListString <> "" Then text = para.ListFormat.ListString & " " & text
                Dim font = SystemFontResolver.FontFor(text, size, If(para.OutlineLevel >= 1 AndAlso para.OutlineLevel <= 3, XFontStyleEx.Bold, XFontStyleEx.Regular))
                Dim indent = If(para.TableList.Count > 0, 18.0 * para.TableList.Count, 0.0)
                Dim lineHeight = font.GetHeight() * 1.15
                Dim segments = text.Split(ChrW(12))
                For k = 0 To segments.Length - 1
                    If k > 0 Then
                        page += 1 : y = Margin : startPage()
                    End If
                    If k > 0 AndAlso segments(k) = "" Then Continue For
                    For Each line In Wrap(segments(k), font, measure, PageWidth - 2 * Margin - indent)
                        If y + lineHeight > PageHeight - Margin Then
                            page += 1 : y = Margin : startPage()
                        End If
                        If gfx IsNot Nothing Then gfx.DrawString(line, font, XBrushes.Black, New XPoint(Margin + indent, y), XStringFormats.TopLeft)
                        y += lineHeight
                    Next
                Next
                y += If(para.OutlineLevel >= 1 AndAlso para.OutlineLevel <= 3, size * 0.6, 6.0)
                pages(i) = page
            Next
            If gfx IsNot Nothing Then gfx.Dispose()
            Return pages
        End Function

        ''' <summary>The lines of a text as wide as width at most: broken at the last space, or anywhere
        ''' in a word longer than the line (and in CJK text, which has no spaces). An empty text is one line.</summary>
        Private Function Wrap(text As String, font As XFont, measure As XGraphics, width As Double) As List(Of String)
            Dim lines As New List(Of String)
            Dim line = ""
            For Each ch In text
                If measure.MeasureString(line & ch, font).Width > width AndAlso line <> "" Then
                    Dim cut = line.LastIndexOf(" "c)
                    If cut > 0 AndAlso ch <> " "c Then
                        lines.Add(line.Substring(0, cut))
                        line = line.Substring(cut + 1)
                    Else
                        lines.Add(line)
                        line = ""
                    End If
                    If ch = " "c Then Continue For
                End If
                line &= ch
            Next
            lines.Add(line)
            Return lines
        End Function

        Friend Sub Write(doc As Document, file As String, title As String)
            Using pdf As New PdfDocument()
                If title IsNot Nothing Then pdf.Info.Title = title
                Layout(doc, pdf)
                pdf.Save(file)
            End Using
        End Sub
    End Module

End Namespace
