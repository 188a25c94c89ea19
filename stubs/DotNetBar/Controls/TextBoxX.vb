' Replacement stand-in for DevComponents DotNetBar over WinForms: TextBoxX is a WinForms TextBox.
' A visible ButtonCustom shows as a small button inside the box, at its right edge, whose click
' raises ButtonCustomClick.
Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxX
        Inherits TextBox

        Private customButton As Button
        Private customText As String = ""
        Private tip As ToolTip

        Public Event ButtonCustomClick As EventHandler

        Public ReadOnly Property Border As ElementStyle = New ElementStyle()
        Public ReadOnly Property ButtonCustom As InputButtonSettings = New InputButtonSettings()
        Public ReadOnly Property ButtonCustom2 As InputButtonSettings = New InputButtonSettings()
        Public Property DisabledBackColor As Color

        Public Sub New()
            AddHandler ButtonCustom.Changed, AddressOf ShowButtonCustom
        End Sub

        Private Sub ShowButtonCustom(sender As Object, e As EventArgs)
            If customButton Is Nothing Then
                If Not ButtonCustom.Visible Then Return
                customButton = New Button With {.Dock = DockStyle.Right, .Cursor = Cursors.Default, .TabStop = False, .BackColor = SystemColors.Control, .ForeColor = SystemColors.ControlText}
                AddHandler customButton.Click, Sub() RaiseEvent ButtonCustomClick(Me, EventArgs.Empty)
                ' The button is as low as the box, too low for Button's own text layout: drawn here.
                AddHandler customButton.Paint, Sub(s, pe) TextRenderer.DrawText(pe.Graphics, customText, Font, customButton.ClientRectangle, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                Controls.Add(customButton)
                tip = New ToolTip()
            End If
            customButton.Image = ButtonCustom.Image
            customText = If(ButtonCustom.Text = "" AndAlso ButtonCustom.Image Is Nothing, "...", ButtonCustom.Text)
            customButton.Width = Math.Max(22, TextRenderer.MeasureText(customText, Font).Width + 8)
            customButton.Invalidate()
            customButton.Visible = ButtonCustom.Visible
            tip.SetToolTip(customButton, ButtonCustom.Tooltip)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso tip IsNot Nothing Then tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
