' Replacement stand-in for DevComponents DotNetBar over WinForms: a selected appointment as the Day
' and Week views of a CalendarView show it.
Imports DevComponents.Schedule.Model

Namespace DevComponents.DotNetBar.Schedule

    Public Class AppointmentWeekDayView
        Inherits AppointmentView

        Friend Sub New(appointment As Appointment)
            MyBase.New(appointment)
        End Sub
    End Class

End Namespace
