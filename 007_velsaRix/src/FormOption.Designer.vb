<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOption
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOption))
        Me.LabelX_UserID = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_UserID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Pass = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Pass = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_URL = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_URL = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Target = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Target = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.CheckBoxX_autosearch = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX_GoogleID = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_GoogleID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_GooglePass = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_GooglePass = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Button_Ok = New DevComponents.DotNetBar.ButtonX()
        Me.Button_Cancel = New DevComponents.DotNetBar.ButtonX()
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.SuspendLayout()
        '
        'LabelX_UserID
        '
        resources.ApplyResources(Me.LabelX_UserID, "LabelX_UserID")
        Me.LabelX_UserID.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_UserID.Name = "LabelX_UserID"
        '
        'TextBox_UserID
        '
        resources.ApplyResources(Me.TextBox_UserID, "TextBox_UserID")
        Me.TextBox_UserID.Border.Class = "TextBoxBorder"
        Me.TextBox_UserID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_UserID.Name = "TextBox_UserID"
        '
        'LabelX_Pass
        '
        resources.ApplyResources(Me.LabelX_Pass, "LabelX_Pass")
        Me.LabelX_Pass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_Pass.Name = "LabelX_Pass"
        '
        'TextBox_Pass
        '
        resources.ApplyResources(Me.TextBox_Pass, "TextBox_Pass")
        Me.TextBox_Pass.Border.Class = "TextBoxBorder"
        Me.TextBox_Pass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Pass.Name = "TextBox_Pass"
        '
        'LabelX_URL
        '
        resources.ApplyResources(Me.LabelX_URL, "LabelX_URL")
        Me.LabelX_URL.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_URL.Name = "LabelX_URL"
        '
        'TextBox_URL
        '
        resources.ApplyResources(Me.TextBox_URL, "TextBox_URL")
        Me.TextBox_URL.Border.Class = "TextBoxBorder"
        Me.TextBox_URL.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_URL.Name = "TextBox_URL"
        '
        'LabelX_Target
        '
        resources.ApplyResources(Me.LabelX_Target, "LabelX_Target")
        Me.LabelX_Target.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_Target.Name = "LabelX_Target"
        '
        'TextBox_Target
        '
        resources.ApplyResources(Me.TextBox_Target, "TextBox_Target")
        Me.TextBox_Target.Border.Class = "TextBoxBorder"
        Me.TextBox_Target.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Target.ButtonCustom.Visible = True
        Me.TextBox_Target.Name = "TextBox_Target"
        '
        'CheckBoxX_autosearch
        '
        resources.ApplyResources(Me.CheckBoxX_autosearch, "CheckBoxX_autosearch")
        Me.CheckBoxX_autosearch.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_autosearch.Name = "CheckBoxX_autosearch"
        '
        'LabelX_GoogleID
        '
        resources.ApplyResources(Me.LabelX_GoogleID, "LabelX_GoogleID")
        Me.LabelX_GoogleID.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_GoogleID.Name = "LabelX_GoogleID"
        '
        'TextBox_GoogleID
        '
        resources.ApplyResources(Me.TextBox_GoogleID, "TextBox_GoogleID")
        Me.TextBox_GoogleID.Border.Class = "TextBoxBorder"
        Me.TextBox_GoogleID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_GoogleID.Name = "TextBox_GoogleID"
        '
        'LabelX_GooglePass
        '
        resources.ApplyResources(Me.LabelX_GooglePass, "LabelX_GooglePass")
        Me.LabelX_GooglePass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_GooglePass.Name = "LabelX_GooglePass"
        '
        'TextBox_GooglePass
        '
        resources.ApplyResources(Me.TextBox_GooglePass, "TextBox_GooglePass")
        Me.TextBox_GooglePass.Border.Class = "TextBoxBorder"
        Me.TextBox_GooglePass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_GooglePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_GooglePass.Name = "TextBox_GooglePass"
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Ok.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Ok.Name = "Button_Ok"
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Cancel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Cancel.Name = "Button_Cancel"
        '
        'Label_Help
        '
        resources.ApplyResources(Me.Label_Help, "Label_Help")
        Me.Label_Help.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetShowHelp(Me.Label_Help, True)
        Me.Label_Help.Name = "Label_Help"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        '
        'FormOption
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.Controls.Add(Me.TextBox_GooglePass)
        Me.Controls.Add(Me.LabelX_GooglePass)
        Me.Controls.Add(Me.TextBox_GoogleID)
        Me.Controls.Add(Me.LabelX_GoogleID)
        Me.Controls.Add(Me.CheckBoxX_autosearch)
        Me.Controls.Add(Me.TextBox_Target)
        Me.Controls.Add(Me.LabelX_Target)
        Me.Controls.Add(Me.TextBox_URL)
        Me.Controls.Add(Me.LabelX_URL)
        Me.Controls.Add(Me.TextBox_Pass)
        Me.Controls.Add(Me.LabelX_Pass)
        Me.Controls.Add(Me.TextBox_UserID)
        Me.Controls.Add(Me.LabelX_UserID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOption"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX_UserID As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_UserID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Pass As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Pass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_URL As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_URL As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Target As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Target As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckBoxX_autosearch As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX_GoogleID As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_GoogleID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_GooglePass As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_GooglePass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Button_Ok As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button_Cancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
End Class
