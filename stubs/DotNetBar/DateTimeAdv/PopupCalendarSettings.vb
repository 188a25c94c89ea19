' Replacement stand-in for DevComponents DotNetBar over WinForms: the settings of DateTimeInput's
' drop-down calendar. The DateTimePicker draws its own calendar, so the values are kept only.
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors.DateTimeAdv

    Public Class PopupCalendarSettings
        Public Property AnnuallyMarkedDates As Date()
        Public Property MonthlyMarkedDates As Date()
        Public Property MarkedDates As Date()
        Public Property WeeklyMarkedDays As DayOfWeek()
        Public Property DayNames As String()
        Public Property DisplayMonth As Date
        Public Property CalendarDimensions As Size
        Public Property ClearButtonVisible As Boolean
        Public Property TodayButtonVisible As Boolean
        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property CommandsBackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property NavigationBackgroundStyle As ElementStyle = New ElementStyle()
        Public Property Category As String
        Public Property CommandParameter As Object
        Public Property Description As String
        Public Property Tag As Object
        Public Property Text As String
        Public Property Tooltip As String
    End Class

End Namespace
