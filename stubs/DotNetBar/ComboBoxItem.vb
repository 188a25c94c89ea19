' Replacement stand-in for DevComponents DotNetBar over WinForms: an item of a ComboBoxEx, shown by
' its Text.
Namespace DevComponents.DotNetBar

    Public Class ComboBoxItem
        Public Property Text As String = ""
        Public Property Tag As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
