''' <summary>
''' A form whose constructor runs setLocale before InitializeComponent.
''' </summary>
Public Class FormPassword

    Public Sub New()
        setLocale()
        InitializeComponent()

    End Sub
End Class
