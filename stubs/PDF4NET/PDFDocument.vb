' Replacement for O2S PDF4NET (assembly O2S.Components.PDF4NET), namespace O2S.Components.PDF4NET:
' plain data classes holding only what the programs name (PDFDocument New/SerialNumber; PDFPage,
' PDFBookmark, PDFBookmarkDisplayStyle and PDFPageDestination for CreateBookmark). Nothing is drawn or
' written yet; PDFDocument is to be backed by PDFsharp later.
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Graphics

Namespace O2S.Components.PDF4NET

    Public Class PDFDocument
        ''' <summary>The licence serial; this replacement needs none and only keeps it.</summary>
        Public Property SerialNumber As String

        Public Sub New()
        End Sub
    End Class

    ''' <summary>One page of a document.</summary>
    Public Class PDFPage
    End Class

    Public Enum PDFBookmarkDisplayStyle
        Normal = 0
        Regular = 0
    End Enum

    ''' <summary>An outline entry: its title, colour and style, and the action it runs.</summary>
    Public Class PDFBookmark
        Public Property Title As String
        Public Property Color As PDFRgbColor
        Public Property DisplayStyle As PDFBookmarkDisplayStyle
        Public Property Action As PDFAction
    End Class

    ''' <summary>A destination that is a page of the document.</summary>
    Public Class PDFPageDestination
        Public Property Page As PDFPage
    End Class

End Namespace
