' Replacement for O2S PDF4NET (assembly O2S.Components.PDF4NET), namespace
' O2S.Components.PDF4NET.Actions: plain data classes for the go-to action a bookmark runs.
Namespace O2S.Components.PDF4NET.Actions

    ''' <summary>What a bookmark does when chosen.</summary>
    Public MustInherit Class PDFAction
    End Class

    ''' <summary>Goes to a destination in the document.</summary>
    Public Class PDFGoToAction
        Inherits PDFAction

        Public Property Destination As PDFPageDestination
    End Class

End Namespace
