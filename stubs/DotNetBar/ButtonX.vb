' Replacement stand-in for DevComponents DotNetBar over WinForms: ButtonX is a WinForms Button;
' Checked shows by a highlight back colour.
Namespace DevComponents.DotNetBar

    Public Class ButtonX
        Inherits Button

        Private _checked As Boolean
        Private uncheckedBackColor As Color

        ''' <summary>
        ''' These are only stored here. In DotNetBar both set the button's colours and look.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If value = _checked Then Return
                _checked = value
                If value Then
                    uncheckedBackColor = If(UseVisualStyleBackColor, Color.Empty, BackColor)
                    BackColor = Color.FromArgb(178, 223, 219)
                ElseIf uncheckedBackColor.IsEmpty Then
                    ResetBackColor()
                    UseVisualStyleBackColor = True
                Else
                    BackColor = uncheckedBackColor
                End If
            End Set
        End Property
    End Class

End Namespace
