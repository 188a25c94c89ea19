' Replacement stand-in for DevComponents DotNetBar over WinForms: LabelX is a WinForms Label
' (Image, Click and the text come from Label).
Namespace DevComponents.DotNetBar

    Public Class LabelX
        Inherits Label

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public Property Style As eDotNetBarStyle
    End Class

End Namespace
