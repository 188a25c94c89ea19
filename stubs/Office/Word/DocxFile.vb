' Plain stand-in of the Word object model (Microsoft.Office.Interop.Word): reading a document from
' its .docx file and saving it back, through DocumentFormat.OpenXml. Read: the body's paragraphs in
' order (those in table cells too, not those in text boxes) with their text, style name, outline
' level, list number (numbering.xml, counted per list), page breaks and pictures; the custom file
' properties (docProps/custom.xml) and the core Title. Saved: the custom properties and the Title (both in Package.vb).
Imports System.Globalization
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace Microsoft.Office.Interop.Word

    Friend Module DocxFile
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>A paragraph style: its name, the style it is based on, its list and outline level.</summary>
        Private Class StyleInfo
            Public Name As String, BasedOn As String, NumId As Integer = -1, Ilvl As Integer = -1, Outline As Integer = -1
        End Class

        ''' <summary>The file's lists: each list's levels (format and text) and its counters.</summary>
        Friend Class NumberingInfo
            Public ReadOnly Levels As New Dictionary(Of Integer, Dictionary(Of Integer, W.Level))
            Public ReadOnly Multi As New Dictionary(Of Integer, Boolean)
            Public ReadOnly Counters As New Dictionary(Of Integer, Integer())
        End Class

        Friend Sub Load(doc As Document)
            Using file = WordprocessingDocument.Open(doc.FullName, False)
                Dim main = file.MainDocumentPart
                Dim styles As New Dictionary(Of String, StyleInfo)
                Dim defaultStyle As String = Nothing
                If main.StyleDefinitionsPart IsNot Nothing Then
                    For Each s In main.StyleDefinitionsPart.Styles.Elements(Of W.Style)()
                        If s.Type Is Nothing OrElse s.Type.Value <> W.StyleValues.Paragraph Then Continue For
                        Dim info As New StyleInfo With {.Name = If(s.StyleName?.Val?.Value, s.StyleId.Value), .BasedOn = s.BasedOn?.Val?.Value}
                        Dim ppr = s.StyleParagraphProperties
                        If ppr?.NumberingProperties?.NumberingId IsNot Nothing Then info.NumId = ppr.NumberingProperties.NumberingId.Val.Value
                        If ppr?.NumberingProperties?.NumberingLevelReference IsNot Nothing Then info.Ilvl = ppr.NumberingProperties.NumberingLevelReference.Val.Value
                        If ppr?.OutlineLevel IsNot Nothing Then info.Outline = ppr.OutlineLevel.Val.Value
                        styles(s.StyleId.Value) = info
                        If s.Default IsNot Nothing AndAlso s.Default.Value Then defaultStyle = s.StyleId.Value
                    Next
                End If
                doc.Numbering = ReadNumbering(main)
                Dim tables As New Dictionary(Of W.Table, Table)
                For Each p In main.Document.Body.Descendants(Of W.Paragraph)()
                    If p.Ancestors(Of W.TextBoxContent)().Any() Then Continue For
                    Dim styleId = If(p.ParagraphProperties?.ParagraphStyleId?.Val?.Value, defaultStyle)
                    Dim para As New Paragraph(doc, ParagraphText(p), If(styleId IsNot Nothing AndAlso styles.ContainsKey(styleId), NameLocal(styles(styleId).Name), "Normal"))
                    Dim numId = -1, ilvl = -1, outline = -1
                    Dim id = styleId
                    While id IsNot Nothing AndAlso styles.ContainsKey(id)
                        If numId < 0 Then numId = styles(id).NumId
                        If ilvl < 0 Then ilvl = styles(id).Ilvl
                        If outline < 0 Then outline = styles(id).Outline
                        id = styles(id).BasedOn
                    End While
                    Dim numPr = p.ParagraphProperties?.NumberingProperties
                    If numPr?.NumberingId IsNot Nothing Then numId = numPr.NumberingId.Val.Value
                    If numPr?.NumberingLevelReference IsNot Nothing Then ilvl = numPr.NumberingLevelReference.Val.Value
                    If p.ParagraphProperties?.OutlineLevel IsNot Nothing Then outline = p.ParagraphProperties.OutlineLevel.Val.Value
                    ' Body text gets 0 here, while Word's OutlineLevel gives
                    ' wdOutlineLevelBodyText (10) for a paragraph with no outline level.
                    para.OutlineLevel = If(outline >= 0 AndAlso outline < 9, outline + 1, 0)
                    If numId > 0 Then Number(doc.Numbering, para, numId, System.Math.Max(ilvl, 0))
                    ' Any pageBreakBefore element counts here, even one whose value is false, and
                    ' the style's setting is not read; Word honours both the value and the style.
                    para.PageBreakBefore = p.ParagraphProperties?.PageBreakBefore IsNot Nothing
                    para.ShapeCount = p.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Inline)().Count()
                    For Each t In p.Ancestors(Of W.Table)().Reverse()
                        If Not tables.ContainsKey(t) Then tables(t) = New Table()
                        para.TableList.Add(tables(t))
                    Next
                    If para.TableList.Count > 0 Then AddToCell(para.TableList.Last(), p, para)
                    doc.ParagraphList.Add(para)
                Next

                Package.LoadProperties(file, doc.CustomDocumentProperties, doc.BuiltInDocumentProperties)
            End Using
        End Sub

        ''' <summary>Word shows a built-in style stored as "heading 1" as "Heading 1".</summary>
        Private Function NameLocal(name As String) As String
            Return If(name <> "" AndAlso Char.IsLower(name(0)), Char.ToUpperInvariant(name(0)) & name.Substring(1), name)
        End Function

        ''' <summary>The paragraph's text: its runs' texts, tabs, line breaks (VT) and page breaks (FF),
        ''' not field codes, deleted text nor the text of its text boxes.</summary>
        Private Function ParagraphText(p As W.Paragraph) As String
            Dim sb As New Text.StringBuilder
            For Each e In p.Descendants()
                If e.Ancestors(Of W.DeletedRun)().Any() OrElse e.Ancestors(Of W.TextBoxContent)().Any() Then Continue For
                If TypeOf e Is W.Text Then
                    sb.Append(e.InnerText)
                ElseIf TypeOf e Is W.TabChar Then
                    sb.Append(vbTab)
                ElseIf TypeOf e Is W.Break Then
                    Dim type = CType(e, W.Break).Type
                    ' A column break also becomes VT here, whereas Word's paragraph text shows a
                    ' column break as ChrW(14).
                    sb.Append(If(type IsNot Nothing AndAlso type.Value = W.BreakValues.Page, ChrW(12), ChrW(11)))
                End If
            Next
            Return sb.ToString()
        End Function

        Private Sub AddToCell(table As Table, p As W.Paragraph, para As Paragraph)
            Dim cell = p.Ancestors(Of W.TableCell)().First()
            Dim row = cell.Ancestors(Of W.TableRow)().First()
            Dim rowIndex = row.ElementsBefore().OfType(Of W.TableRow)().Count()
            Dim cellIndex = cell.ElementsBefore().OfType(Of W.TableCell)().Count()
            While table.Rows.Count <= rowIndex
                table.Rows.Add(New List(Of List(Of Paragraph)))
            End While
            While table.Rows(rowIndex).Count <= cellIndex
                table.Rows(rowIndex).Add(New List(Of Paragraph))
            End While
            table.Rows(rowIndex)(cellIndex).Add(para)
        End Sub

        Private Function ReadNumbering(main As MainDocumentPart) As NumberingInfo
            Dim info As New NumberingInfo
            If main.NumberingDefinitionsPart Is Nothing Then Return info
            Dim numbering = main.NumberingDefinitionsPart.Numbering
            Dim abstracts = numbering.Elements(Of W.AbstractNum)().ToDictionary(Function(a) CInt(a.AbstractNumberId.Value))
            For Each n In numbering.Elements(Of W.NumberingInstance)()
                Dim a As W.AbstractNum = Nothing
                If Not abstracts.TryGetValue(n.AbstractNumId.Val.Value, a) Then Continue For
                ' Only the abstract list's levels are read, so a lvlOverride or startOverride
                ' inside the num element is ignored here, unlike Word, which applies them.
                info.Levels(n.NumberID.Value) = a.Elements(Of W.Level)().ToDictionary(Function(l) CInt(l.LevelIndex.Value))
                info.Multi(n.NumberID.Value) = a.MultiLevelType IsNot Nothing AndAlso a.MultiLevelType.Val.Value <> W.MultiLevelValues.SingleLevel
            Next
            Return info
        End Function

        ''' <summary>Counts the paragraph in its list and gives it the list's number text and kind.</summary>
        Private Sub Number(info As NumberingInfo, para As Paragraph, numId As Integer, ilvl As Integer)
            Dim levels As Dictionary(Of Integer, W.Level) = Nothing
            If Not info.Levels.TryGetValue(numId, levels) OrElse Not levels.ContainsKey(ilvl) Then Return
            If Not info.Counters.ContainsKey(numId) Then info.Counters(numId) = New Integer(8) {}
            Dim counters = info.Counters(numId)
            counters(ilvl) = If(counters(ilvl) = 0, StartOf(levels(ilvl)), counters(ilvl) + 1)
            For i = ilvl + 1 To 8
                counters(i) = 0
            Next
            Dim level = levels(ilvl)
            Dim fmt = If(level.NumberingFormat?.Val?.Value, W.NumberFormatValues.Decimal)
            Dim text = If(level.LevelText?.Val?.Value, "")
            If fmt = W.NumberFormatValues.Bullet Then
                para.ListFormat.ListType = WdListType.wdListBullet
                para.ListFormat.ListString = text
                Return
            End If
            For i = 0 To 8
                If Not text.Contains("%" & (i + 1)) Then Continue For
                Dim n = If(counters(i) = 0 AndAlso levels.ContainsKey(i), StartOf(levels(i)), counters(i))
                text = text.Replace("%" & (i + 1), Format(n, If(levels.ContainsKey(i), If(levels(i).NumberingFormat?.Val?.Value, W.NumberFormatValues.Decimal), W.NumberFormatValues.Decimal)))
            Next
            para.ListFormat.ListType = If(info.Multi(numId), WdListType.wdListOutlineNumbering, WdListType.wdListSimpleNumbering)
            para.ListFormat.ListString = text
        End Sub

        Private Function StartOf(level As W.Level) As Integer
            Return If(level.StartNumberingValue?.Val?.Value, 1)
        End Function

        Private Function Format(n As Integer, fmt As W.NumberFormatValues) As String
            If fmt = W.NumberFormatValues.UpperLetter OrElse fmt = W.NumberFormatValues.LowerLetter Then
                Dim s = New String(ChrW(AscW("A"c) + (n - 1) Mod 26), (n - 1) \ 26 + 1)
                Return If(fmt = W.NumberFormatValues.LowerLetter, s.ToLowerInvariant(), s)
            End If
            If fmt = W.NumberFormatValues.UpperRoman OrElse fmt = W.NumberFormatValues.LowerRoman Then
                Dim s = Roman(n)
                Return If(fmt = W.NumberFormatValues.LowerRoman, s.ToLowerInvariant(), s)
            End If
            ' Every other number format, such as ordinal or text formats, comes out as plain
            ' decimal here, unlike Word.
            Return n.ToString(Inv)
        End Function

        Private Function Roman(n As Integer) As String
            Dim values = {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
            Dim names = {"M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I"}
            Dim sb As New Text.StringBuilder
            For i = 0 To values.Length - 1
                While n >= values(i)
                    sb.Append(names(i))
                    n -= values(i)
                End While
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Writes an empty document to the document's file, for a new document's first save.</summary>
        Friend Sub Create(doc As Document)
            Using file = WordprocessingDocument.Create(doc.FullName, WordprocessingDocumentType.Document)
                file.AddMainDocumentPart().Document = New W.Document(New W.Body(New W.Paragraph()))
            End Using
        End Sub

        ''' <summary>Writes the custom properties and the Title to the file.</summary>
        Friend Sub Save(doc As Document)
            Using file = WordprocessingDocument.Open(doc.FullName, True)
                ' Only the properties are written back; edits to paragraphs are not saved, whereas
                ' Word's Save writes the whole document.
                Package.SaveProperties(file, doc.CustomDocumentProperties, CStr(doc.BuiltInDocumentProperties("Title").Value))
            End Using
        End Sub
    End Module

End Namespace
