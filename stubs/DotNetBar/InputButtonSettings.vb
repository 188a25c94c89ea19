' Replacement stand-in for DevComponents DotNetBar over WinForms: the settings of a button that an
' input control (TextBoxX, DateTimeInput) may show. The owner control listens to Changed and shows
' the button where it can.
Namespace DevComponents.DotNetBar

    Public Class InputButtonSettings
        Private _image As Image
        Private _text As String = ""
        Private _tooltip As String = ""
        Private _visible As Boolean

        Friend Event Changed As EventHandler

        Public Property DisplayPosition As Integer
        Public Property Shortcut As eShortcut

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

End Namespace
