' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core):
' reading a workbook from its .xlsx file and saving it back, through DocumentFormat.OpenXml. Read: the
' sheets in workbook.xml order (a chart sheet by its name only) with their cells (shared and inline
' strings, numbers, booleans, cached formula results), the active tab, the custom file properties
' (docProps/custom.xml) and the core Title.
' Saved: the custom properties and the Title (both in Package.vb, as for Word and PowerPoint).
Imports System.Globalization
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports S = DocumentFormat.OpenXml.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxFile
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>Fills a new workbook from its file.</summary>
        Friend Sub Load(book As Workbook)
            Using doc = SpreadsheetDocument.Open(book.FullName, False)
                Dim wbPart = doc.WorkbookPart
                Dim sst As String() = {}
                If wbPart.SharedStringTablePart IsNot Nothing Then
                    sst = wbPart.SharedStringTablePart.SharedStringTable.Elements(Of S.SharedStringItem)().Select(AddressOf ItemText).ToArray()
                End If
                For Each entry In wbPart.Workbook.Sheets.Elements(Of S.Sheet)()
                    Dim part = TryCast(wbPart.GetPartById(entry.Id.Value), WorksheetPart)
                    If part Is Nothing Then
                        book.AddSheet(New Chart(entry.Name.Value, book.Sheets.Count + 1))
                        Continue For
                    End If
                    Dim sheet As New Worksheet(book, entry.Name.Value, book.Sheets.Count + 1)
                    ReadCells(part, sst, sheet)
                    book.AddSheet(sheet)
                Next
                If book.Worksheets.Count = 0 Then Throw New InvalidDataException("The workbook has no worksheet.")
                Dim view = wbPart.Workbook.BookViews?.GetFirstChild(Of S.WorkbookView)()
                Dim tab = If(view?.ActiveTab Is Nothing, 0, CInt(view.ActiveTab.Value))
                book.SetActiveSheet(If(TryCast(book.Sheets(System.Math.Min(tab, book.Sheets.Count - 1) + 1), Worksheet), book.Worksheets(1)))

                Package.LoadProperties(doc, book.CustomDocumentProperties, book.BuiltinDocumentProperties)
            End Using
        End Sub

        Private Sub ReadCells(part As WorksheetPart, sst As String(), sheet As Worksheet)
            Dim r = 0
            For Each row In part.Worksheet.Descendants(Of S.Row)()
                r = If(row.RowIndex Is Nothing, r + 1, CInt(row.RowIndex.Value))
                Dim c = 0
                For Each cell In row.Elements(Of S.Cell)()
                    c = If(cell.CellReference Is Nothing, c + 1, ColumnNumber(cell.CellReference.Value))
                    sheet.LoadValue(r, c, CellValue(cell, sst))
                Next
            Next
        End Sub

        ''' <summary>A cell's value as Excel gives it: String, Double, Boolean or Nothing.</summary>
        Private Function CellValue(cell As S.Cell, sst As String()) As Object
            Dim type = If(cell.DataType Is Nothing, S.CellValues.Number, cell.DataType.Value)
            If type = S.CellValues.InlineString Then Return If(cell.InlineString Is Nothing, Nothing, ItemText(cell.InlineString))
            Dim raw = cell.CellValue?.Text
            If raw Is Nothing Then Return Nothing
            If type = S.CellValues.SharedString Then Return sst(Integer.Parse(raw, Inv))
            If type = S.CellValues.Boolean Then Return raw = "1" OrElse raw = "true"
            If type = S.CellValues.Number Then Return Double.Parse(raw, NumberStyles.Float, Inv)
            If type = S.CellValues.Date Then Return Date.Parse(raw, Inv)
            Return raw ' a formula's string result, or an error such as #N/A
        End Function

        ''' <summary>The text of a shared or inline string: its plain text or its runs, without the
        ''' phonetic (furigana) runs.</summary>
        Private Function ItemText(item As OpenXmlElement) As String
            Return String.Concat(item.ChildElements.Where(Function(e) TypeOf e Is S.Text OrElse TypeOf e Is S.Run).Select(Function(e) e.InnerText))
        End Function

        ''' <summary>The 1-based column of a reference such as "AB12".</summary>
        Private Function ColumnNumber(reference As String) As Integer
            Dim n = 0
            For Each ch In reference.ToUpperInvariant()
                If ch < "A"c OrElse ch > "Z"c Then Exit For
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        ''' <summary>Writes the custom properties and the Title to the file.</summary>
        Friend Sub Save(book As Workbook)
            Using doc = SpreadsheetDocument.Open(book.FullName, True)
                Package.SaveProperties(doc, book.CustomDocumentProperties, CStr(book.BuiltinDocumentProperties("Title").Value))
            End Using
        End Sub
    End Module

End Namespace
