' Replacement stand-in for DevComponents DotNetBar over WinForms: the canvas and base colours given
' to a StyleManager. WinForms keeps its own colours, so nothing reads them.
Namespace DevComponents.DotNetBar.Metro.ColorTables

    Public Class MetroColorGeneratorParameters

        Public Sub New(canvasColor As Color, baseColor As Color)
        End Sub

    End Class

End Namespace
