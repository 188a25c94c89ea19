' Replacement stand-in for DevComponents DotNetBar over WinForms: an item of a ComboBoxEx, shown by
' its Text.
Namespace DevComponents.Editors

    Public Class ComboItem
        Public Property Text As String = ""

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
