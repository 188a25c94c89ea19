' Replacement stand-in for DevComponents DotNetBar over WinForms: the appointments a CalendarView
' shows.
Namespace DevComponents.Schedule.Model

    Public Class CalendarModel
        Public ReadOnly Property Appointments As AppointmentCollection = New AppointmentCollection()
    End Class

End Namespace
