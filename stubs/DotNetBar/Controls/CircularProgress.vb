' Replacement stand-in for DevComponents DotNetBar over WinForms: CircularProgress is a WinForms
' ProgressBar that runs as a marquee while IsRunning.
Namespace DevComponents.DotNetBar.Controls

    Public Class CircularProgress
        Inherits ProgressBar

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public Property FocusCuesEnabled As Boolean
        Public Shadows Property Style As eDotNetBarStyle

        Public Property IsRunning As Boolean
            Get
                Return MyBase.Style = ProgressBarStyle.Marquee
            End Get
            Set(value As Boolean)
                MyBase.Style = If(value, ProgressBarStyle.Marquee, ProgressBarStyle.Blocks)
            End Set
        End Property
    End Class

End Namespace
