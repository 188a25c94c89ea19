' Replacement stand-in for DevComponents DotNetBar over WinForms: MonthCalendarAdv is a WinForms
' MonthCalendar. ItemClick is raised when the user clicks a date, MonthChanged when the shown month
' changes (by the user or by setting DisplayMonth); a day made bold through GetDay is a bolded date
' of the calendar, and the bold days are cleared when the month changes.
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors.DateTimeAdv

    Public Class MonthCalendarAdv
        Inherits MonthCalendar

        Private shownMonth As Date = New Date(Today.Year, Today.Month, 1)

        Public Event ItemClick As EventHandler
        Public Event MonthChanged As EventHandler

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property CommandsBackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property NavigationBackgroundStyle As ElementStyle = New ElementStyle()
        Public Property ContainerControlProcessDialogKey As Boolean

        ' The WinForms calendar sizes its days from its Font, so DaySize is kept only.
        Public Property DaySize As Size

        Public Property TodayButtonVisible As Boolean
            Get
                Return ShowToday
            End Get
            Set(value As Boolean)
                ShowToday = value
            End Set
        End Property

        ' The first day of the month shown.
        Public Property DisplayMonth As Date
            Get
                Return shownMonth
            End Get
            Set(value As Date)
                SetDate(value)
                CheckMonth(value)
            End Set
        End Property

        Public Property SelectedDate As Date
            Get
                Return SelectionStart.Date
            End Get
            Set(value As Date)
                SetDate(value)
            End Set
        End Property

        ' The label of a day of the shown month; Nothing for a day of another month.
        Public Function GetDay(day As Date) As DayLabel
            If day.Year <> shownMonth.Year OrElse day.Month <> shownMonth.Month Then Return Nothing
            Return New DayLabel(Me, day.Date)
        End Function

        Protected Overrides Sub OnDateChanged(e As DateRangeEventArgs)
            MyBase.OnDateChanged(e)
            CheckMonth(If(IsHandleCreated, GetDisplayRange(True).Start, e.Start))
        End Sub

        Protected Overrides Sub OnDateSelected(e As DateRangeEventArgs)
            MyBase.OnDateSelected(e)
            RaiseEvent ItemClick(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            CheckMonth(GetDisplayRange(True).Start)
        End Sub

        Private Sub CheckMonth(day As Date)
            Dim first As New Date(day.Year, day.Month, 1)
            If first = shownMonth Then Return
            shownMonth = first
            RemoveAllBoldedDates()
            UpdateBoldedDates()
            RaiseEvent MonthChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
