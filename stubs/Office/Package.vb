' Plain stand-in of the Office object model (Microsoft.Office.Core): what the Excel, Word and PowerPoint
' stand-ins share in reading and saving their .xlsx, .docx and .pptx files through DocumentFormat.OpenXml,
' the custom file properties (docProps/custom.xml) and the core Title.
Imports System.Globalization
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.CustomProperties
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.VariantTypes

Namespace Microsoft.Office.Core

    Friend Module Package
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Const CustomFormatId As String = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"

        ''' <summary>Reads the file's custom properties (all as text when asText) and its Title.</summary>
        Friend Sub LoadProperties(file As OpenXmlPackage, custom As DocumentProperties, builtIn As DocumentProperties, Optional asText As Boolean = False)
            Dim part = file.GetPartsOfType(Of CustomFilePropertiesPart)().FirstOrDefault()
            If part IsNot Nothing Then
                For Each p In part.Properties.Elements(Of CustomDocumentProperty)()
                    Dim v = p.FirstChild
                    If p.Name Is Nothing OrElse v Is Nothing Then Continue For
                    Dim type = MsoDocProperties.msoPropertyTypeString, value As Object = v.InnerText
                    Select Case If(asText, "", v.LocalName)
                        ' Integer types get msoPropertyTypeNumber but keep their text as the value
                        ' in this stub, so reading one back gives a String, unlike Office, whose
                        ' Value for a number property is a number.
                        Case "i1", "i2", "i4", "i8", "int", "ui1", "ui2", "ui4", "ui8", "uint"
                            type = MsoDocProperties.msoPropertyTypeNumber
                        Case "r4", "r8", "decimal"
                            type = MsoDocProperties.msoPropertyTypeFloat
                            value = Double.Parse(v.InnerText, Inv)
                        Case "bool"
                            type = MsoDocProperties.msoPropertyTypeBoolean
                            value = v.InnerText = "true" OrElse v.InnerText = "1"
                        Case "filetime", "date"
                            type = MsoDocProperties.msoPropertyTypeDate
                            value = Date.Parse(v.InnerText, Inv)
                    End Select
                    custom.Load(p.Name.Value, type, value)
                Next
            End If
            builtIn.Load("Title", MsoDocProperties.msoPropertyTypeString, file.PackageProperties.Title)
        End Sub

        ''' <summary>Writes the custom properties to the file (all as text when asText), and the Title unless it is Nothing.</summary>
        Friend Sub SaveProperties(file As OpenXmlPackage, custom As DocumentProperties, title As String, Optional asText As Boolean = False)
            Dim part = file.GetPartsOfType(Of CustomFilePropertiesPart)().FirstOrDefault()
            If custom.Count > 0 OrElse part IsNot Nothing Then
                If part Is Nothing Then part = file.AddNewPart(Of CustomFilePropertiesPart)()
                Dim props As New Properties()
                props.AddNamespaceDeclaration("vt", "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes")
                Dim id = 2
                For Each p As DocumentProperty In custom
                    Dim entry As New CustomDocumentProperty() With {.FormatId = CustomFormatId, .PropertyId = id, .Name = p.Name}
                    entry.AppendChild(VariantOf(If(asText, MsoDocProperties.msoPropertyTypeString, p.Type), p.Value))
                    props.AppendChild(entry)
                    id += 1
                Next
                part.Properties = props
            End If
            If title IsNot Nothing AndAlso title <> If(file.PackageProperties.Title, "") Then file.PackageProperties.Title = title
        End Sub

        Private Function VariantOf(type As MsoDocProperties, value As Object) As OpenXmlElement
            Select Case type
                Case MsoDocProperties.msoPropertyTypeNumber : Return New VTInt32(CInt(value).ToString(Inv))
                Case MsoDocProperties.msoPropertyTypeFloat : Return New VTDouble(CDbl(value).ToString("R", Inv))
                Case MsoDocProperties.msoPropertyTypeBoolean : Return New VTBool(If(CBool(value), "true", "false"))
                Case MsoDocProperties.msoPropertyTypeDate : Return New VTFileTime(CDate(value).ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ", Inv))
                Case Else : Return New VTLPWSTR(CStr(value))
            End Select
        End Function
    End Module

End Namespace
