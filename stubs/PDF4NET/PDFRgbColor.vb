' Replacement for O2S PDF4NET (assembly O2S.Components.PDF4NET), namespace
' O2S.Components.PDF4NET.Graphics: an RGB colour, kept as a System.Drawing.Color.
Namespace O2S.Components.PDF4NET.Graphics

    Public Class PDFRgbColor
        Friend ReadOnly Value As System.Drawing.Color

        ''' <summary>Black.</summary>
        Public Sub New()
            Me.New(System.Drawing.Color.Black)
        End Sub

        Public Sub New(color As System.Drawing.Color)
            Value = color
        End Sub
    End Class

End Namespace
