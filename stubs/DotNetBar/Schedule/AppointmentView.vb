' Replacement stand-in for DevComponents DotNetBar over WinForms: a selected appointment as a view
' of a CalendarView shows it; the Day and Week, Month and TimeLine kinds derive from it.
Imports DevComponents.Schedule.Model

Namespace DevComponents.DotNetBar.Schedule

    Public Class AppointmentView
        Friend Sub New(appointment As Appointment)
            Me.Appointment = appointment
        End Sub

        Public ReadOnly Property Appointment As Appointment
    End Class

End Namespace
