' Replacement stand-in for DevComponents DotNetBar over WinForms: the line a CalendarView draws at
' the current time in the Day and Week views, in BorderColor (orange when Empty).
Namespace DevComponents.DotNetBar.Schedule

    Public Class TimeIndicator
        Public Property BorderColor As Color
        Public Property Tag As Object
    End Class

End Namespace
