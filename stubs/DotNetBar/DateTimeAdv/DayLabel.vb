' Replacement stand-in for DevComponents DotNetBar over WinForms: one day of a MonthCalendarAdv;
' IsBold is whether that date is a bolded date of the WinForms MonthCalendar.
Namespace DevComponents.Editors.DateTimeAdv

    Public Class DayLabel
        Private ReadOnly owner As MonthCalendarAdv
        Private ReadOnly day As Date

        Friend Sub New(owner As MonthCalendarAdv, day As Date)
            Me.owner = owner
            Me.day = day
        End Sub

        Public Property IsBold As Boolean
            Get
                Return owner.BoldedDates.Any(Function(d) d.Date = day)
            End Get
            Set(value As Boolean)
                If value = IsBold Then Return
                If value Then
                    owner.AddBoldedDate(day)
                Else
                    owner.RemoveBoldedDate(day)
                End If
                owner.UpdateBoldedDates()
            End Set
        End Property
    End Class

End Namespace
