' Replacement stand-in for DevComponents DotNetBar over WinForms: MetroForm is a WinForms Form
' (Load, Shown, HelpRequested, Dispose and the rest come from Form).
Namespace DevComponents.DotNetBar.Metro

    Public Class MetroForm
        Inherits Form

        Private loaded As Boolean

        ' Under Mono a handle recreated inside Load (ShowInTaskbar does that) raises Load again;
        ' Windows raises it once a form.
        Protected Overrides Sub OnLoad(e As EventArgs)
            If loaded Then Return
            loaded = True
            MyBase.OnLoad(e)
        End Sub
    End Class

End Namespace
