' Plain stand-in of the PowerPoint object model (Microsoft.Office.Interop.PowerPoint / Microsoft.Office.Core):
' reading a presentation from its .pptx file and saving it back, through DocumentFormat.OpenXml. Read: the
' slide size, the slides in order (id, name, hidden flag), their shapes with text (name, placeholder kind,
' text, place, hidden flag), the custom file properties (as text) and the core Title. Saved: the custom properties,
' and the shapes that changed or were added (name, text, hidden flag). The properties are read and saved in Package.vb.
Imports System.Globalization
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports A = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Presentation

Namespace Microsoft.Office.Interop.PowerPoint

    ''' <summary>
    ''' Loads a .pptx file's slide size, slides, text shapes and properties into the object model,
    ''' and saves back only the name, text and hidden flag of shapes marked changed.
    ''' </summary>
    Friend Module PptxFile
        Private Const Emu As Single = 12700 ' a point

        Friend Sub Load(pres As Presentation)
            Using doc = PresentationDocument.Open(pres.FullName, False)
                Dim part = doc.PresentationPart
                Dim size = part.Presentation.SlideSize
                If size IsNot Nothing Then
                    pres.PageSetup.SlideWidth = size.Cx.Value / Emu
                    pres.PageSetup.SlideHeight = size.Cy.Value / Emu
                End If
                For Each entry In part.Presentation.SlideIdList.Elements(Of P.SlideId)()
                    Dim slidePart = CType(part.GetPartById(entry.RelationshipId.Value), SlidePart)
                    Dim data = slidePart.Slide.CommonSlideData
                    Dim hidden = If(slidePart.Slide.Show IsNot Nothing AndAlso Not slidePart.Slide.Show.Value, MsoTriState.msoTrue, MsoTriState.msoFalse)
                    Dim slide As New Slide(pres, CInt(entry.Id.Value), If(data.Name?.Value, "Slide" & entry.Id.Value), hidden)
                    ' Only p:sp elements become shapes, so pictures, groups, tables and charts,
                    ' which PowerPoint counts among a slide's Shapes, are missing here.
                    For Each sp In data.ShapeTree.Elements(Of P.Shape)()
                        Dim drawing = sp.NonVisualShapeProperties.NonVisualDrawingProperties
                        Dim ph = sp.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties?.PlaceholderShape
                        Dim kind As PpPlaceholderType? = Nothing
                        If ph IsNot Nothing Then kind = PlaceholderKind(If(ph.Type?.InnerText, ""))
                        Dim shape As New Shape(slide, CInt(drawing.Id.Value), drawing.Name.Value, TextOf(sp.TextBody), kind)
                        If drawing.Hidden IsNot Nothing AndAlso drawing.Hidden.Value Then shape.LoadHidden()
                        Dim xfrm = sp.ShapeProperties?.Transform2D
                        ' In this stub, a shape without its own transform keeps NaN for its place,
                        ' whereas PowerPoint reports the place it inherits from the layout.
                        If xfrm?.Offset IsNot Nothing AndAlso xfrm.Extents IsNot Nothing Then
                            shape.Left = xfrm.Offset.X.Value / Emu
                            shape.Top = xfrm.Offset.Y.Value / Emu
                            shape.Width = xfrm.Extents.Cx.Value / Emu
                            shape.Height = xfrm.Extents.Cy.Value / Emu
                        End If
                        slide.Shapes.Items.Add(shape)
                    Next
                    pres.Slides.Items.Add(slide)
                Next
                Package.LoadProperties(doc, pres.CustomDocumentProperties, pres.BuiltInDocumentProperties, asText:=True)
            End Using
        End Sub

        ''' <summary>
        ''' Date, footer, slide number and other placeholder types all come out as
        ''' ppPlaceholderObject here, unlike PowerPoint, which gives each its own type.
        ''' </summary>
        Private Function PlaceholderKind(type As String) As PpPlaceholderType
            Select Case type
                Case "title" : Return PpPlaceholderType.ppPlaceholderTitle
                Case "ctrTitle" : Return PpPlaceholderType.ppPlaceholderCenterTitle
                Case "subTitle" : Return PpPlaceholderType.ppPlaceholderSubtitle
                Case "body" : Return PpPlaceholderType.ppPlaceholderBody
                Case Else : Return PpPlaceholderType.ppPlaceholderObject
            End Select
        End Function

        ''' <summary>The paragraphs' texts joined by carriage returns.</summary>
        Private Function TextOf(body As P.TextBody) As String
            If body Is Nothing Then Return ""
            Return String.Join(vbCr, body.Elements(Of A.Paragraph)().Select(Function(para) String.Concat(para.Descendants(Of A.Text)().Select(Function(t) t.Text))))
        End Function

        Friend Sub Save(pres As Presentation)
            Using doc = PresentationDocument.Open(pres.FullName, True)
                Dim part = doc.PresentationPart
                For Each entry In part.Presentation.SlideIdList.Elements(Of P.SlideId)()
                    Dim slide = pres.Slides.Items.Find(Function(s) s.SlideID = entry.Id.Value)
                    Dim tree = CType(part.GetPartById(entry.RelationshipId.Value), SlidePart).Slide.CommonSlideData.ShapeTree
                    Dim nextId = CUInt(tree.Descendants(Of P.NonVisualDrawingProperties)().Select(Function(d) d.Id.Value).DefaultIfEmpty(1UI).Max())
                    For Each shape In slide.Shapes.Items.Where(Function(s) s.Changed)
                        Dim sp As P.Shape
                        If shape.Id = 0 Then
                            nextId += 1UI
                            sp = NewTextBox(nextId, shape)
                            tree.AppendChild(sp)
                        Else
                            sp = tree.Elements(Of P.Shape)().First(Function(s) s.NonVisualShapeProperties.NonVisualDrawingProperties.Id.Value = shape.Id)
                        End If
                        Dim drawing = sp.NonVisualShapeProperties.NonVisualDrawingProperties
                        drawing.Name = shape.Name
                        drawing.Hidden = If(shape.Visible = MsoTriState.msoFalse, New BooleanValue(True), Nothing)
                        If sp.TextBody Is Nothing Then sp.TextBody = New P.TextBody(New A.BodyProperties(), New A.ListStyle())
                        sp.TextBody.RemoveAllChildren(Of A.Paragraph)()
                        For Each line In shape.TextFrame.TextRange.Text.Split(ChrW(13))
                            sp.TextBody.AppendChild(New A.Paragraph(New A.Run(New A.Text(line))))
                        Next
                    Next
                Next
                part.Presentation.Save()
                For Each slidePart In part.SlideParts
                    slidePart.Slide.Save()
                Next

                Package.SaveProperties(doc, pres.CustomDocumentProperties, Nothing, asText:=True)
            End Using
        End Sub

        Private Function NewTextBox(id As UInteger, shape As Shape) As P.Shape
            Dim place As New A.Transform2D(New A.Offset() With {.X = CLng(shape.Left * Emu), .Y = CLng(shape.Top * Emu)},
                                           New A.Extents() With {.Cx = CLng(shape.Width * Emu), .Cy = CLng(shape.Height * Emu)})
            Return New P.Shape(
                New P.NonVisualShapeProperties(
                    New P.NonVisualDrawingProperties() With {.Id = id, .Name = shape.Name},
                    New P.NonVisualShapeDrawingProperties() With {.TextBox = True},
                    New P.ApplicationNonVisualDrawingProperties()),
                New P.ShapeProperties(place, New A.PresetGeometry(New A.AdjustValueList()) With {.Preset = A.ShapeTypeValues.Rectangle}))
        End Function
    End Module

End Namespace
