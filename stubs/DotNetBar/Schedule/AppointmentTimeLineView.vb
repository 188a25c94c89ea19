' Replacement stand-in for DevComponents DotNetBar over WinForms: a selected appointment as the
' TimeLine view of a CalendarView shows it.
Imports DevComponents.Schedule.Model

Namespace DevComponents.DotNetBar.Schedule

    Public Class AppointmentTimeLineView
        Inherits AppointmentView

        Friend Sub New(appointment As Appointment)
            MyBase.New(appointment)
        End Sub
    End Class

End Namespace
