' Replacement stand-in for DevComponents DotNetBar over WinForms: DateTimeInput is a WinForms
' DateTimePicker in short date format unless the form's resources set another (Value, Text and the
' drop-down calendar come from it).
' The buttons and the MonthCalendar settings the designer sets are kept only: the picker has its own
' drop-down button (Alt+Down opens it) and its own calendar.
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors.DateTimeAdv

    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize

        Private popupOpen As Boolean

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property ButtonClear As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonCustom As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonCustom2 As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonDropDown As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonFreeText As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property MonthCalendar As PopupCalendarSettings = New PopupCalendarSettings()
        Public Property Style As eDotNetBarStyle

        ' True while the drop-down calendar is open. Only the user opens and closes the WinForms
        ' drop-down, so a value set here (the designer sets False) changes nothing.
        Public Property IsPopupCalendarOpen As Boolean
            Get
                Return popupOpen
            End Get
            Set(value As Boolean)
            End Set
        End Property

        Protected Overrides Sub OnDropDown(e As EventArgs)
            popupOpen = True
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnCloseUp(e As EventArgs)
            popupOpen = False
            MyBase.OnCloseUp(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
