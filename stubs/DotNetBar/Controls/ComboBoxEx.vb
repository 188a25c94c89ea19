' Replacement stand-in for DevComponents DotNetBar over WinForms: ComboBoxEx is a WinForms ComboBox
' that draws its items itself (the designer sets DrawMode.OwnerDrawFixed), each by its display text
' (a ComboBoxItem by its Text).
Namespace DevComponents.DotNetBar.Controls

    Public Class ComboBoxEx
        Inherits ComboBox

        Public Property Style As eDotNetBarStyle

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Using brush As New SolidBrush(e.ForeColor), format As New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                    e.Graphics.DrawString(GetItemText(Items(e.Index)), e.Font, brush, e.Bounds, format)
                End Using
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
