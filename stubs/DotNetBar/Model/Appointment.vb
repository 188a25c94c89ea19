' Replacement stand-in for DevComponents DotNetBar over WinForms: an appointment of a CalendarModel.
' CategoryColor is an HTML colour ("#RRGGBB") that the CalendarView fills the appointment with.
' Locked is kept only: the CalendarView never moves or resizes appointments.
Namespace DevComponents.Schedule.Model

    Public Class Appointment
        Public Property Subject As String = ""
        Public Property Description As String = ""
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property CategoryColor As String = ""
        Public Property Locked As Boolean
        Public Property Tag As Object
    End Class

End Namespace
