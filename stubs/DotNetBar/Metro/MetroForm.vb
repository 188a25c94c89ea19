' Replacement stand-in for DevComponents DotNetBar over WinForms: MetroForm is a WinForms Form
' (Load, Shown, HelpRequested, Dispose and the rest come from Form).
Namespace DevComponents.DotNetBar.Metro

    Public Class MetroForm
        Inherits Form

        Private loaded As Boolean
        Private loading As Boolean
        Private closeAsked As Boolean

        ' Under Mono a modal box shown inside Load lets the form's own show message through, which
        ' raises Load again inside the first; Windows raises it once a form.
        Protected Overrides Sub OnLoad(e As EventArgs)
            If loaded Then Return
            loaded = True
            loading = True
            MyBase.OnLoad(e)
            loading = False
            If closeAsked Then Close()
        End Sub

        ' Under Mono a form closed inside its Load, with a message box shown after the close, leaves its
        ' Application.Run waiting with no window: the box's loop takes the quit that the close posted,
        ' where Windows hands it on. So a close asked for in Load is done once Load has ended.
        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If loading Then
                closeAsked = True
                e.Cancel = True
                Return
            End If
            MyBase.OnFormClosing(e)
        End Sub

        ' Under Mono, ShowInTaskbar changed on a form whose window exists recreates the window and
        ' leaves the old one behind, so that closing the form no longer ends its message loop. X11 without a window manager has no taskbar: once the window exists, a
        ' change is not applied.
        Public Shadows Property ShowInTaskbar As Boolean
            Get
                Return MyBase.ShowInTaskbar
            End Get
            Set(value As Boolean)
                If Not IsHandleCreated Then MyBase.ShowInTaskbar = value
            End Set
        End Property
    End Class

End Namespace
