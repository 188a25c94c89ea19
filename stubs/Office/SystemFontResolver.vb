' Plain stand-in of the Office object model (Microsoft.Office.Core): the fonts for the PDFs that the
' Excel, Word and PowerPoint stand-ins write. PDFsharp 6 finds no fonts by itself on Mono/Linux, so this resolver
' gives TrueType faces of this machine: for FamilyName, the file fontconfig matches to DejaVu Sans
' (Debian package fonts-dejavu-core), else Arial from the Windows fonts folder, else the first .ttf
' under /usr/share/fonts; for CjkFamilyName, the TrueType font fontconfig matches to Japanese (e.g.
' fonts-droid-fallback), else the same face. Bold and italic are simulated. It is registered only if
' no resolver is set yet.
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Microsoft.Office.Core

    Friend Class SystemFontResolver
        Implements IFontResolver

        ''' <summary>The family for Latin text.</summary>
        Friend Const FamilyName As String = "DejaVu Sans"
        ''' <summary>The family for text with Chinese or Japanese characters.</summary>
        Friend Const CjkFamilyName As String = "Office Stub CJK"
        Private Shared ReadOnly Gate As New Object()
        Private Shared ReadOnly Faces As New Dictionary(Of String, Byte())

        ''' <summary>Sets this resolver as PDFsharp's, unless one is set already.</summary>
        Friend Shared Sub Register()
            SyncLock Gate
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New SystemFontResolver()
            End SyncLock
        End Sub

        ''' <summary>The font for a text, this resolver registered: the CJK face when the text has Chinese or
        ''' Japanese characters, else the Latin one.</summary>
        Friend Shared Function FontFor(text As String, size As Double, Optional style As XFontStyleEx = XFontStyleEx.Regular) As XFont
            Register()
            Return New XFont(If(text.Any(Function(ch) AscW(ch) >= &H2E80), CjkFamilyName, FamilyName), size, style, New XPdfFontOptions(PdfFontEncoding.Unicode))
        End Function

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(familyName = CjkFamilyName, "cjk", "sans"), bold, italic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            SyncLock Gate
                If Not Faces.ContainsKey(faceName) Then
                    Dim file = If(faceName = "cjk", FontConfigMatch(":lang=ja:fontformat=TrueType"), Nothing)
                    If file Is Nothing Then file = LatinFontFile()
                    If file Is Nothing Then Throw New InvalidOperationException("No TrueType font was found; install fonts-dejavu-core.")
                    Faces(faceName) = System.IO.File.ReadAllBytes(file)
                End If
                Return Faces(faceName)
            End SyncLock
        End Function

        Private Shared Function LatinFontFile() As String
            Dim found = FontConfigMatch(FamilyName & ":fontformat=TrueType")
            If found IsNot Nothing Then Return found
            Dim windowsFonts = Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
            If windowsFonts <> "" AndAlso System.IO.File.Exists(Path.Combine(windowsFonts, "arial.ttf")) Then Return Path.Combine(windowsFonts, "arial.ttf")
            If Not Directory.Exists("/usr/share/fonts") Then Return Nothing
            Dim all = Directory.GetFiles("/usr/share/fonts", "*.ttf", SearchOption.AllDirectories).OrderBy(Function(f) f, StringComparer.Ordinal)
            Return If(all.FirstOrDefault(Function(f) Path.GetFileName(f) = "DejaVuSans.ttf"), all.FirstOrDefault())
        End Function

        ''' <summary>The .ttf file fontconfig's fc-match gives for a pattern, or Nothing.</summary>
        Private Shared Function FontConfigMatch(pattern As String) As String
            Try
                Using p = Process.Start(New ProcessStartInfo("fc-match", "-f %{file} """ & pattern & """") With {
                        .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True})
                    Dim file = p.StandardOutput.ReadToEnd().Trim()
                    p.WaitForExit()
                    If file.EndsWith(".ttf", StringComparison.OrdinalIgnoreCase) AndAlso System.IO.File.Exists(file) Then Return file
                End Using
            Catch ex As Exception ' no fontconfig here
            End Try
            Return Nothing
        End Function
    End Class

End Namespace
