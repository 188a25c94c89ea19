' Replacement stand-in for DevComponents DotNetBar over WinForms: CheckBoxX is a WinForms CheckBox
' (Checked and CheckedChanged come from CheckBox).
Namespace DevComponents.DotNetBar.Controls

    Public Class CheckBoxX
        Inherits CheckBox

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public Property Style As eDotNetBarStyle
        Public Property CheckValue As Object
    End Class

End Namespace
