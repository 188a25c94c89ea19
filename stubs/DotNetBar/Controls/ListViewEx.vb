' Replacement stand-in for DevComponents DotNetBar over WinForms: ListViewEx is a WinForms ListView.
Namespace DevComponents.DotNetBar.Controls

    Public Class ListViewEx
        Inherits ListView

        Public ReadOnly Property Border As ElementStyle = New ElementStyle()
        Public Property DisabledBackColor As Color
    End Class

End Namespace
