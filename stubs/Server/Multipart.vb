' Stand-in for the meeting server's reading of multipart/form-data bodies (restupload.php and the
' relay's upload.php), written for this project. The body is read as bytes, since the files are
' binary. It is lenient about the end, as the clients need: besides "--boundary--", a body may end
' with "--boundary" CRLF "--" CRLF; a trailing piece with no blank line after its headers is ignored.
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class FormPart
    Public Name As String
    ''' <summary>The filename="..." of a file part; Nothing for a plain field.</summary>
    Public FileName As String
    Public Bytes As Byte()
End Class

Friend Class MultipartForm
    Public ReadOnly Parts As New List(Of FormPart)

    ''' <summary>The first plain field of this name, or "".</summary>
    Public Function Value(name As String) As String
        Dim list As List(Of String) = Values(name)
        Return If(list.Count > 0, list(0), "")
    End Function

    ''' <summary>Every plain field of this name (e.g. members[]), in body order.</summary>
    Public Function Values(name As String) As List(Of String)
        Return Parts.Where(Function(p) p.FileName Is Nothing AndAlso p.Name = name).
            Select(Function(p) Encoding.UTF8.GetString(p.Bytes)).ToList()
    End Function

    ''' <summary>The file parts that name a file.</summary>
    Public Function Files() As List(Of FormPart)
        Return Parts.Where(Function(p) Not String.IsNullOrEmpty(p.FileName)).ToList()
    End Function

    Public Shared Function Parse(body As Byte(), contentType As String) As MultipartForm
        Dim form As New MultipartForm()
        Dim match As Match = Regex.Match(If(contentType, ""), "boundary=""?([^"";]+)""?", RegexOptions.IgnoreCase)
        If Not match.Success Then Return form

        ' A CRLF is put in front so that every delimiter, the first one too, is CRLF "--" boundary.
        Dim crlf As Byte() = Encoding.ASCII.GetBytes(vbCrLf)
        Dim data As Byte() = crlf.Concat(body).ToArray()
        Dim delimiter As Byte() = Encoding.ASCII.GetBytes(vbCrLf & "--" & match.Groups(1).Value.Trim())
        Dim blankLine As Byte() = Encoding.ASCII.GetBytes(vbCrLf & vbCrLf)

        Dim positions As New List(Of Integer)
        Dim at As Integer = IndexOf(data, delimiter, 0)
        While at >= 0
            positions.Add(at)
            at = IndexOf(data, delimiter, at + delimiter.Length)
        End While

        For i As Integer = 0 To positions.Count - 1
            Dim start As Integer = positions(i) + delimiter.Length
            Dim finish As Integer = If(i + 1 < positions.Count, positions(i + 1), data.Length)
            ' "--boundary--": the end of the body.
            If finish - start >= 2 AndAlso data(start) = AscW("-"c) AndAlso data(start + 1) = AscW("-"c) Then Exit For
            Dim lineEnd As Integer = IndexOf(data, crlf, start)
            If lineEnd < 0 OrElse lineEnd >= finish Then Continue For
            Dim headerEnd As Integer = IndexOf(data, blankLine, lineEnd)
            If headerEnd < 0 OrElse headerEnd + blankLine.Length > finish Then Continue For
            Dim headers As String = ""
            If headerEnd > lineEnd Then headers = Encoding.UTF8.GetString(data, lineEnd + 2, headerEnd - lineEnd - 2)

            Dim name As Match = Regex.Match(headers, "(?<![A-Za-z])name=""([^""]*)""", RegexOptions.IgnoreCase)
            If Not name.Success Then Continue For
            Dim part As New FormPart With {.Name = name.Groups(1).Value}
            Dim fileName As Match = Regex.Match(headers, "filename=""([^""]*)""", RegexOptions.IgnoreCase)
            If fileName.Success Then part.FileName = fileName.Groups(1).Value
            Dim contentStart As Integer = headerEnd + blankLine.Length
            part.Bytes = New Byte(finish - contentStart - 1) {}
            Array.Copy(data, contentStart, part.Bytes, 0, part.Bytes.Length)
            form.Parts.Add(part)
        Next
        Return form
    End Function

    Private Shared Function IndexOf(data As Byte(), pattern As Byte(), from As Integer) As Integer
        For i As Integer = from To data.Length - pattern.Length
            Dim j As Integer = 0
            While j < pattern.Length AndAlso data(i + j) = pattern(j)
                j += 1
            End While
            If j = pattern.Length Then Return i
        Next
        Return -1
    End Function
End Class
