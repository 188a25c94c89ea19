' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core):
' the PDF that Worksheet.ExportAsFixedFormat writes, drawn with PDFsharp. The printed range runs from
' the first to the last cell with text; it is laid out as a grid of the cell texts (numbers right-
' aligned, columns as wide as their text up to a limit) over as many A4 pages as it needs, down then
' across, as Excel prints by default. Fonts come from SystemFontResolver: text with Chinese or Japanese
' characters is drawn in its CJK face.
Imports Microsoft.Office.Core
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace Microsoft.Office.Interop.Excel

    Friend Module SheetPdf
        Private Const Margin As Double = 36
        Private Const FontSize As Double = 9
        Private Const MinColumnWidth As Double = 24
        Private Const MaxColumnWidth As Double = 240
        Private Const Padding As Double = 3

        Friend Sub Write(sheet As Worksheet, file As String, title As String)
            Dim texts As New Dictionary(Of Long, String)
            For Each k In sheet.CellKeys
                Dim t = Worksheet.DisplayText(sheet.GetValue(Worksheet.RowOf(k), Worksheet.ColumnOf(k)))
                If t <> "" Then texts(k) = t
            Next
            If texts.Count = 0 Then Throw New InvalidOperationException("The sheet """ & sheet.Name & """ has nothing to print.")
            Dim firstRow = texts.Keys.Min(Function(k) Worksheet.RowOf(k)), lastRow = texts.Keys.Max(Function(k) Worksheet.RowOf(k))
            Dim firstCol = texts.Keys.Min(Function(k) Worksheet.ColumnOf(k)), lastCol = texts.Keys.Max(Function(k) Worksheet.ColumnOf(k))

            SystemFontResolver.Register()
            Dim options As New XPdfFontOptions(PdfFontEncoding.Unicode)
            Dim latin As New XFont(SystemFontResolver.FamilyName, FontSize, XFontStyleEx.Regular, options)
            Dim cjk As New XFont(SystemFontResolver.CjkFamilyName, FontSize, XFontStyleEx.Regular, options)
            Dim fontOf = Function(text As String) If(text.Any(Function(ch) AscW(ch) >= &H2E80), cjk, latin)
            Dim widths As New Dictionary(Of Integer, Double)
            Dim measure = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards)
            For c = firstCol To lastCol
                widths(c) = MinColumnWidth
            Next
            For Each kv In texts
                Dim c = Worksheet.ColumnOf(kv.Key)
                widths(c) = Math.Min(MaxColumnWidth, Math.Max(widths(c), measure.MeasureString(kv.Value, fontOf(kv.Value)).Width + 2 * Padding))
            Next
            Dim rowHeight = Math.Max(latin.GetHeight(), cjk.GetHeight()) + 2 * Padding

            Using doc As New PdfDocument()
                If title IsNot Nothing Then doc.Info.Title = title
                Dim pageWidth = 595.0, pageHeight = 842.0 ' A4 in points
                Dim rowsPerPage = Math.Max(1, CInt(Math.Floor((pageHeight - 2 * Margin) / rowHeight)))
                Dim groupStart = firstCol
                While groupStart <= lastCol
                    ' The columns that fit across one page (at least one).
                    Dim groupEnd = groupStart, used = widths(groupStart)
                    While groupEnd < lastCol AndAlso used + widths(groupEnd + 1) <= pageWidth - 2 * Margin
                        groupEnd += 1
                        used += widths(groupEnd)
                    End While
                    For pageTop = firstRow To lastRow Step rowsPerPage
                        Dim page = doc.AddPage()
                        page.Size = PageSize.A4
                        Using gfx = XGraphics.FromPdfPage(page)
                            DrawPage(gfx, fontOf, texts, sheet, widths, rowHeight, pageTop, Math.Min(lastRow, pageTop + rowsPerPage - 1), groupStart, groupEnd)
                        End Using
                    Next
                    groupStart = groupEnd + 1
                End While
                doc.Save(file)
            End Using
        End Sub

        Private Sub DrawPage(gfx As XGraphics, fontOf As Func(Of String, XFont), texts As Dictionary(Of Long, String), sheet As Worksheet,
                             widths As Dictionary(Of Integer, Double), rowHeight As Double,
                             row1 As Integer, row2 As Integer, col1 As Integer, col2 As Integer)
            Dim pen As New XPen(XColors.Gray, 0.5)
            Dim y = Margin
            For r = row1 To row2
                Dim x = Margin
                For c = col1 To col2
                    Dim cellRect As New XRect(x, y, widths(c), rowHeight)
                    gfx.DrawRectangle(pen, cellRect)
                    Dim text As String = Nothing
                    If texts.TryGetValue(Worksheet.Key(r, c), text) Then
                        Dim state = gfx.Save()
                        gfx.IntersectClip(cellRect)
                        Dim align = If(TypeOf sheet.GetValue(r, c) Is Double, XStringFormats.CenterRight, XStringFormats.CenterLeft)
                        gfx.DrawString(text, fontOf(text), XBrushes.Black, New XRect(x + Padding, y, widths(c) - 2 * Padding, rowHeight), align)
                        gfx.Restore(state)
                    End If
                    x += widths(c)
                Next
                y += rowHeight
            Next
        End Sub
    End Module

End Namespace
