' Plain stand-in of O2S PDFView4NET's viewer (assembly O2S.Components.PDFView4NET), namespace
' O2S.Components.PDFView4NET: the document component the viewer form holds. Setting FilePath opens
' the file with PDFsharp 6.2.4 (asking for a password through PasswordRequired when it is
' protected) and keeps what the two views show: the page count, the page sizes and the outline.
' Nothing of the pages' content is read or rendered.
Imports System.ComponentModel
Imports System.IO
Imports Sharp = PdfSharp.Pdf

Namespace O2S.Components.PDFView4NET

    ''' <summary>How the document asks to be laid out; kept, not written to the file.</summary>
    Public Enum PDFPageLayout
        SinglePage = 0
    End Enum

    ''' <summary>What the document asks to show beside the pages; kept, not written to the file.</summary>
    Public Enum PDFPageMode
        UseNone = 0
    End Enum

    ''' <summary>Asks for the password of a protected file. Set Password (UTF-8 bytes) to try it, or
    ''' Cancel to leave the file closed.</summary>
    Public Class PasswordRequiredEventArgs
        Inherits CancelEventArgs

        Public Property Password As Byte()
    End Class

    ''' <summary>An outline entry of an opened file: its title, the page it goes to (0-based, -1 when
    ''' it names none) and the entries under it.</summary>
    Public Class PDFOutlineItem
        Public ReadOnly Property Title As String
        Public ReadOnly Property PageNumber As Integer
        Public ReadOnly Property Items As New List(Of PDFOutlineItem)

        Friend Sub New(title As String, pageNumber As Integer)
            Me.Title = title
            Me.PageNumber = pageNumber
        End Sub
    End Class

    ''' <summary>A PDF file opened for viewing.</summary>
    Public Class PDFDocument
        Inherits Component

        Private openedPath As String
        Private ReadOnly sizes As New List(Of SizeF)

        ''' <summary>Raised when a protected file is opened, again after each wrong password.</summary>
        Public Event PasswordRequired(sender As Object, e As PasswordRequiredEventArgs)

        ''' <summary>Raised when a file has been opened or closed, so that the views show it.</summary>
        Friend Event Changed As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The licence serial; this stand-in needs none and only keeps it.</summary>
        Public Property SerialNumber As String
        ''' <summary>The document's XMP metadata; kept, not read from the file.</summary>
        Public Property Metadata As Object
        Public Property PageLayout As PDFPageLayout
        Public Property PageMode As PDFPageMode

        ''' <summary>The number of pages of the opened file (0 when none is open).</summary>
        Public ReadOnly Property PageCount As Integer
            Get
                Return sizes.Count
            End Get
        End Property

        ''' <summary>The top-level outline entries of the opened file.</summary>
        Public ReadOnly Property Outline As New List(Of PDFOutlineItem)

        ''' <summary>The opened file. Setting it opens that file (Nothing or "" closes); when the file is
        ''' protected, PasswordRequired is raised until a password opens it or the handler cancels
        ''' (or gives no password), and then no file is open.</summary>
        Public Property FilePath As String
            Get
                Return openedPath
            End Get
            Set(value As String)
                openedPath = Nothing
                sizes.Clear()
                Outline.Clear()
                If Not String.IsNullOrEmpty(value) Then Open(value)
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The size in points of the page at index (0-based).</summary>
        Friend Function PageSize(index As Integer) As SizeF
            Return sizes(index)
        End Function

        Private Sub Open(fileName As String)
            ' Read whole, so the file is not kept open.
            Dim stream As New MemoryStream(System.IO.File.ReadAllBytes(fileName))
            Dim document = Sharp.IO.PdfReader.Open(stream, Sharp.IO.PdfDocumentOpenMode.Import, AddressOf AskPassword)
            If document Is Nothing Then Return
            Dim pageNumbers As New Dictionary(Of Sharp.Advanced.PdfReference, Integer)
            For i = 0 To document.PageCount - 1
                Dim page = document.Pages(i)
                sizes.Add(New SizeF(CSng(page.Width.Point), CSng(page.Height.Point)))
                If page.Reference IsNot Nothing Then pageNumbers(page.Reference) = i
            Next
            AddItems(document.Outlines, Outline, pageNumbers)
            document.Dispose()
            openedPath = fileName
        End Sub

        ' PDFsharp calls this for a protected file until the password fits or Abort is set.
        Private Sub AskPassword(args As Sharp.IO.PdfPasswordProviderArgs)
            Dim e As New PasswordRequiredEventArgs()
            RaiseEvent PasswordRequired(Me, e)
            If e.Cancel OrElse e.Password Is Nothing Then
                args.Abort = True
            Else
                args.Password = System.Text.Encoding.UTF8.GetString(e.Password)
            End If
        End Sub

        Private Shared Sub AddItems(outlines As Sharp.PdfOutlineCollection, items As List(Of PDFOutlineItem), pageNumbers As Dictionary(Of Sharp.Advanced.PdfReference, Integer))
            For Each entry As Sharp.PdfOutline In outlines
                Dim pageNumber = -1
                Dim page = entry.DestinationPage
                If page IsNot Nothing AndAlso page.Reference IsNot Nothing AndAlso pageNumbers.ContainsKey(page.Reference) Then
                    pageNumber = pageNumbers(page.Reference)
                End If
                Dim item As New PDFOutlineItem(entry.Title, pageNumber)
                items.Add(item)
                AddItems(entry.Outlines, item.Items, pageNumbers)
            Next
        End Sub
    End Class

End Namespace
