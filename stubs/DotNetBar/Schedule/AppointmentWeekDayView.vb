' Replacement stand-in for DevComponents DotNetBar over WinForms: a selected appointment as the Day
' and Week views of a CalendarView show it. It is the base of the Month and TimeLine kinds, so a
' selected appointment of any view can be taken as this kind.
Imports DevComponents.Schedule.Model

Namespace DevComponents.DotNetBar.Schedule

    Public Class AppointmentWeekDayView
        Friend Sub New(appointment As Appointment)
            Me.Appointment = appointment
        End Sub

        Public ReadOnly Property Appointment As Appointment
    End Class

End Namespace
