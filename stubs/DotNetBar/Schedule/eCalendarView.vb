' Replacement stand-in for DevComponents DotNetBar over WinForms: the views of a CalendarView.
Namespace DevComponents.DotNetBar.Schedule

    Public Enum eCalendarView
        Day
        Week
        Month
        TimeLine
    End Enum

End Namespace
