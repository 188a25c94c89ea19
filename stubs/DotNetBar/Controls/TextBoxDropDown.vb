' Replacement stand-in for DevComponents DotNetBar over WinForms: TextBoxDropDown is a TextBoxX whose
' border is BackgroundStyle and which keeps the settings of its clear and drop-down buttons; only
' ButtonCustom shows.
Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxDropDown
        Inherits TextBoxX

        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property ButtonClear As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonDropDown As InputButtonSettings = New InputButtonSettings()
        Public Property Style As eDotNetBarStyle
    End Class

End Namespace
