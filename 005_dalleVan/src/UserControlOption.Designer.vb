<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlOption
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlOption))
        Me.Button_Cancel = New DevComponents.DotNetBar.ButtonX()
        Me.Button_Ok = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX_MacID = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_MacID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBox_Target = New DevComponents.DotNetBar.Controls.TextBoxDropDown()
        Me.LabelX_Target = New DevComponents.DotNetBar.LabelX()
        Me.LabelX_URL = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_URL = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Pass = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Pass = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_UserID = New DevComponents.DotNetBar.LabelX()
        Me.LabelX_ServerType = New DevComponents.DotNetBar.LabelX()
        Me.ComboBox_ServerType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem_iES = New DevComponents.Editors.ComboItem()
        Me.ComboItem_Cloud = New DevComponents.Editors.ComboItem()
        Me.ComboItem_Eserver = New DevComponents.Editors.ComboItem()
        Me.TextBox_UserID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.LabelX_GooglePass = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_GooglePass = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_GoogleID = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_GoogleID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.GroupBox_Google = New System.Windows.Forms.GroupBox()
        Me.CheckBoxX_autosearch = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.GroupBox_Google.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Cancel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.HelpProvider1.SetHelpKeyword(Me.Button_Cancel, resources.GetString("Button_Cancel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Button_Cancel, CType(resources.GetObject("Button_Cancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Button_Cancel, resources.GetString("Button_Cancel.HelpString"))
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.HelpProvider1.SetShowHelp(Me.Button_Cancel, CType(resources.GetObject("Button_Cancel.ShowHelp"), Boolean))
        Me.Button_Cancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Ok.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.HelpProvider1.SetHelpKeyword(Me.Button_Ok, resources.GetString("Button_Ok.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Button_Ok, CType(resources.GetObject("Button_Ok.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Button_Ok, resources.GetString("Button_Ok.HelpString"))
        Me.Button_Ok.Name = "Button_Ok"
        Me.HelpProvider1.SetShowHelp(Me.Button_Ok, CType(resources.GetObject("Button_Ok.ShowHelp"), Boolean))
        Me.Button_Ok.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX_MacID
        '
        resources.ApplyResources(Me.LabelX_MacID, "LabelX_MacID")
        Me.LabelX_MacID.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_MacID.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_MacID, resources.GetString("LabelX_MacID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_MacID, CType(resources.GetObject("LabelX_MacID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_MacID, resources.GetString("LabelX_MacID.HelpString"))
        Me.LabelX_MacID.Name = "LabelX_MacID"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_MacID, CType(resources.GetObject("LabelX_MacID.ShowHelp"), Boolean))
        '
        'TextBoxX_MacID
        '
        resources.ApplyResources(Me.TextBoxX_MacID, "TextBoxX_MacID")
        Me.TextBoxX_MacID.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_MacID.Border.Class = "TextBoxBorder"
        Me.TextBoxX_MacID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBoxX_MacID.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_MacID.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBoxX_MacID.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_MacID.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_MacID.ButtonCustom.Text = resources.GetString("TextBoxX_MacID.ButtonCustom.Text")
        Me.TextBoxX_MacID.ButtonCustom.Tooltip = resources.GetString("TextBoxX_MacID.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBoxX_MacID.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_MacID.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBoxX_MacID.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_MacID.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_MacID.ButtonCustom2.Text = resources.GetString("TextBoxX_MacID.ButtonCustom2.Text")
        Me.TextBoxX_MacID.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_MacID.ButtonCustom2.Tooltip")
        Me.TextBoxX_MacID.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_MacID.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_MacID, resources.GetString("TextBoxX_MacID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_MacID, CType(resources.GetObject("TextBoxX_MacID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_MacID, resources.GetString("TextBoxX_MacID.HelpString"))
        Me.TextBoxX_MacID.Name = "TextBoxX_MacID"
        Me.TextBoxX_MacID.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_MacID, CType(resources.GetObject("TextBoxX_MacID.ShowHelp"), Boolean))
        '
        'TextBox_Target
        '
        resources.ApplyResources(Me.TextBox_Target, "TextBox_Target")
        '
        '
        '
        Me.TextBox_Target.BackgroundStyle.Class = "TextBoxBorder"
        Me.TextBox_Target.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Target.ButtonClear.DisplayPosition = CType(resources.GetObject("TextBox_Target.ButtonClear.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Target.ButtonClear.Image = CType(resources.GetObject("TextBox_Target.ButtonClear.Image"), System.Drawing.Image)
        Me.TextBox_Target.ButtonClear.Text = resources.GetString("TextBox_Target.ButtonClear.Text")
        Me.TextBox_Target.ButtonClear.Tooltip = resources.GetString("TextBox_Target.ButtonClear.Tooltip")
        '
        '
        '
        Me.TextBox_Target.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Target.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Target.ButtonCustom.Image = CType(resources.GetObject("TextBox_Target.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Target.ButtonCustom.Text = resources.GetString("TextBox_Target.ButtonCustom.Text")
        Me.TextBox_Target.ButtonCustom.Tooltip = resources.GetString("TextBox_Target.ButtonCustom.Tooltip")
        Me.TextBox_Target.ButtonCustom.Visible = True
        '
        '
        '
        Me.TextBox_Target.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Target.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Target.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Target.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Target.ButtonCustom2.Text = resources.GetString("TextBox_Target.ButtonCustom2.Text")
        Me.TextBox_Target.ButtonCustom2.Tooltip = resources.GetString("TextBox_Target.ButtonCustom2.Tooltip")
        '
        '
        '
        Me.TextBox_Target.ButtonDropDown.DisplayPosition = CType(resources.GetObject("TextBox_Target.ButtonDropDown.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Target.ButtonDropDown.Image = CType(resources.GetObject("TextBox_Target.ButtonDropDown.Image"), System.Drawing.Image)
        Me.TextBox_Target.ButtonDropDown.Text = resources.GetString("TextBox_Target.ButtonDropDown.Text")
        Me.TextBox_Target.ButtonDropDown.Tooltip = resources.GetString("TextBox_Target.ButtonDropDown.Tooltip")
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_Target, resources.GetString("TextBox_Target.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_Target, CType(resources.GetObject("TextBox_Target.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_Target, resources.GetString("TextBox_Target.HelpString"))
        Me.TextBox_Target.Name = "TextBox_Target"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_Target, CType(resources.GetObject("TextBox_Target.ShowHelp"), Boolean))
        Me.TextBox_Target.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'LabelX_Target
        '
        resources.ApplyResources(Me.LabelX_Target, "LabelX_Target")
        Me.LabelX_Target.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_Target.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_Target, resources.GetString("LabelX_Target.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_Target, CType(resources.GetObject("LabelX_Target.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_Target, resources.GetString("LabelX_Target.HelpString"))
        Me.LabelX_Target.Name = "LabelX_Target"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_Target, CType(resources.GetObject("LabelX_Target.ShowHelp"), Boolean))
        Me.LabelX_Target.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'LabelX_URL
        '
        resources.ApplyResources(Me.LabelX_URL, "LabelX_URL")
        Me.LabelX_URL.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_URL.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_URL, resources.GetString("LabelX_URL.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_URL, CType(resources.GetObject("LabelX_URL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_URL, resources.GetString("LabelX_URL.HelpString"))
        Me.LabelX_URL.Name = "LabelX_URL"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_URL, CType(resources.GetObject("LabelX_URL.ShowHelp"), Boolean))
        Me.LabelX_URL.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'TextBox_URL
        '
        resources.ApplyResources(Me.TextBox_URL, "TextBox_URL")
        Me.TextBox_URL.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_URL.Border.Class = "TextBoxBorder"
        Me.TextBox_URL.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_URL.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_URL.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_URL.ButtonCustom.Image = CType(resources.GetObject("TextBox_URL.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_URL.ButtonCustom.Text = resources.GetString("TextBox_URL.ButtonCustom.Text")
        Me.TextBox_URL.ButtonCustom.Tooltip = resources.GetString("TextBox_URL.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_URL.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_URL.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_URL.ButtonCustom2.Image = CType(resources.GetObject("TextBox_URL.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_URL.ButtonCustom2.Text = resources.GetString("TextBox_URL.ButtonCustom2.Text")
        Me.TextBox_URL.ButtonCustom2.Tooltip = resources.GetString("TextBox_URL.ButtonCustom2.Tooltip")
        Me.TextBox_URL.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_URL.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_URL, resources.GetString("TextBox_URL.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_URL, CType(resources.GetObject("TextBox_URL.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_URL, resources.GetString("TextBox_URL.HelpString"))
        Me.TextBox_URL.Name = "TextBox_URL"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_URL, CType(resources.GetObject("TextBox_URL.ShowHelp"), Boolean))
        '
        'LabelX_Pass
        '
        resources.ApplyResources(Me.LabelX_Pass, "LabelX_Pass")
        Me.LabelX_Pass.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_Pass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_Pass, resources.GetString("LabelX_Pass.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_Pass, CType(resources.GetObject("LabelX_Pass.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_Pass, resources.GetString("LabelX_Pass.HelpString"))
        Me.LabelX_Pass.Name = "LabelX_Pass"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_Pass, CType(resources.GetObject("LabelX_Pass.ShowHelp"), Boolean))
        Me.LabelX_Pass.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'TextBox_Pass
        '
        resources.ApplyResources(Me.TextBox_Pass, "TextBox_Pass")
        Me.TextBox_Pass.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Pass.Border.Class = "TextBoxBorder"
        Me.TextBox_Pass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Pass.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Pass.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Pass.ButtonCustom.Image = CType(resources.GetObject("TextBox_Pass.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Pass.ButtonCustom.Text = resources.GetString("TextBox_Pass.ButtonCustom.Text")
        Me.TextBox_Pass.ButtonCustom.Tooltip = resources.GetString("TextBox_Pass.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Pass.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Pass.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_Pass.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Pass.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Pass.ButtonCustom2.Text = resources.GetString("TextBox_Pass.ButtonCustom2.Text")
        Me.TextBox_Pass.ButtonCustom2.Tooltip = resources.GetString("TextBox_Pass.ButtonCustom2.Tooltip")
        Me.TextBox_Pass.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Pass.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_Pass, resources.GetString("TextBox_Pass.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_Pass, CType(resources.GetObject("TextBox_Pass.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_Pass, resources.GetString("TextBox_Pass.HelpString"))
        Me.TextBox_Pass.Name = "TextBox_Pass"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_Pass, CType(resources.GetObject("TextBox_Pass.ShowHelp"), Boolean))
        '
        'LabelX_UserID
        '
        resources.ApplyResources(Me.LabelX_UserID, "LabelX_UserID")
        Me.LabelX_UserID.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_UserID.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_UserID, resources.GetString("LabelX_UserID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_UserID, CType(resources.GetObject("LabelX_UserID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_UserID, resources.GetString("LabelX_UserID.HelpString"))
        Me.LabelX_UserID.Name = "LabelX_UserID"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_UserID, CType(resources.GetObject("LabelX_UserID.ShowHelp"), Boolean))
        Me.LabelX_UserID.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'LabelX_ServerType
        '
        resources.ApplyResources(Me.LabelX_ServerType, "LabelX_ServerType")
        Me.LabelX_ServerType.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_ServerType.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_ServerType, resources.GetString("LabelX_ServerType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_ServerType, CType(resources.GetObject("LabelX_ServerType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_ServerType, resources.GetString("LabelX_ServerType.HelpString"))
        Me.LabelX_ServerType.Name = "LabelX_ServerType"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_ServerType, CType(resources.GetObject("LabelX_ServerType.ShowHelp"), Boolean))
        Me.LabelX_ServerType.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'ComboBox_ServerType
        '
        resources.ApplyResources(Me.ComboBox_ServerType, "ComboBox_ServerType")
        Me.ComboBox_ServerType.DisplayMember = "Text"
        Me.ComboBox_ServerType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_ServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ServerType.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_ServerType.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBox_ServerType, resources.GetString("ComboBox_ServerType.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBox_ServerType, CType(resources.GetObject("ComboBox_ServerType.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ComboBox_ServerType, resources.GetString("ComboBox_ServerType.HelpString"))
        Me.ComboBox_ServerType.Items.AddRange(New Object() {Me.ComboItem_iES, Me.ComboItem_Cloud, Me.ComboItem_Eserver})
        Me.ComboBox_ServerType.Name = "ComboBox_ServerType"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox_ServerType, CType(resources.GetObject("ComboBox_ServerType.ShowHelp"), Boolean))
        Me.ComboBox_ServerType.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'ComboItem_iES
        '
        resources.ApplyResources(Me.ComboItem_iES, "ComboItem_iES")
        '
        'ComboItem_Cloud
        '
        resources.ApplyResources(Me.ComboItem_Cloud, "ComboItem_Cloud")
        '
        'ComboItem_Eserver
        '
        resources.ApplyResources(Me.ComboItem_Eserver, "ComboItem_Eserver")
        '
        'TextBox_UserID
        '
        resources.ApplyResources(Me.TextBox_UserID, "TextBox_UserID")
        Me.TextBox_UserID.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_UserID.Border.Class = "TextBoxBorder"
        Me.TextBox_UserID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_UserID.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_UserID.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_UserID.ButtonCustom.Image = CType(resources.GetObject("TextBox_UserID.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_UserID.ButtonCustom.Text = resources.GetString("TextBox_UserID.ButtonCustom.Text")
        Me.TextBox_UserID.ButtonCustom.Tooltip = resources.GetString("TextBox_UserID.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_UserID.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_UserID.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_UserID.ButtonCustom2.Image = CType(resources.GetObject("TextBox_UserID.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_UserID.ButtonCustom2.Text = resources.GetString("TextBox_UserID.ButtonCustom2.Text")
        Me.TextBox_UserID.ButtonCustom2.Tooltip = resources.GetString("TextBox_UserID.ButtonCustom2.Tooltip")
        Me.TextBox_UserID.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_UserID.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_UserID, resources.GetString("TextBox_UserID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_UserID, CType(resources.GetObject("TextBox_UserID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_UserID, resources.GetString("TextBox_UserID.HelpString"))
        Me.TextBox_UserID.Name = "TextBox_UserID"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_UserID, CType(resources.GetObject("TextBox_UserID.ShowHelp"), Boolean))
        '
        'Label_Help
        '
        resources.ApplyResources(Me.Label_Help, "Label_Help")
        '
        '
        '
        Me.Label_Help.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.Label_Help, resources.GetString("Label_Help.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label_Help, CType(resources.GetObject("Label_Help.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label_Help, resources.GetString("Label_Help.HelpString"))
        Me.Label_Help.Image = CType(resources.GetObject("Label_Help.Image"), System.Drawing.Image)
        Me.Label_Help.Name = "Label_Help"
        Me.HelpProvider1.SetShowHelp(Me.Label_Help, CType(resources.GetObject("Label_Help.ShowHelp"), Boolean))
        Me.Label_Help.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'LabelX_GooglePass
        '
        resources.ApplyResources(Me.LabelX_GooglePass, "LabelX_GooglePass")
        Me.LabelX_GooglePass.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_GooglePass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_GooglePass, resources.GetString("LabelX_GooglePass.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_GooglePass, CType(resources.GetObject("LabelX_GooglePass.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_GooglePass, resources.GetString("LabelX_GooglePass.HelpString"))
        Me.LabelX_GooglePass.Name = "LabelX_GooglePass"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_GooglePass, CType(resources.GetObject("LabelX_GooglePass.ShowHelp"), Boolean))
        Me.LabelX_GooglePass.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'TextBox_GooglePass
        '
        resources.ApplyResources(Me.TextBox_GooglePass, "TextBox_GooglePass")
        Me.TextBox_GooglePass.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_GooglePass.Border.Class = "TextBoxBorder"
        Me.TextBox_GooglePass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_GooglePass.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_GooglePass.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_GooglePass.ButtonCustom.Image = CType(resources.GetObject("TextBox_GooglePass.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_GooglePass.ButtonCustom.Text = resources.GetString("TextBox_GooglePass.ButtonCustom.Text")
        Me.TextBox_GooglePass.ButtonCustom.Tooltip = resources.GetString("TextBox_GooglePass.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_GooglePass.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_GooglePass.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_GooglePass.ButtonCustom2.Image = CType(resources.GetObject("TextBox_GooglePass.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_GooglePass.ButtonCustom2.Text = resources.GetString("TextBox_GooglePass.ButtonCustom2.Text")
        Me.TextBox_GooglePass.ButtonCustom2.Tooltip = resources.GetString("TextBox_GooglePass.ButtonCustom2.Tooltip")
        Me.TextBox_GooglePass.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_GooglePass.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_GooglePass, resources.GetString("TextBox_GooglePass.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_GooglePass, CType(resources.GetObject("TextBox_GooglePass.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_GooglePass, resources.GetString("TextBox_GooglePass.HelpString"))
        Me.TextBox_GooglePass.Name = "TextBox_GooglePass"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_GooglePass, CType(resources.GetObject("TextBox_GooglePass.ShowHelp"), Boolean))
        '
        'LabelX_GoogleID
        '
        resources.ApplyResources(Me.LabelX_GoogleID, "LabelX_GoogleID")
        Me.LabelX_GoogleID.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX_GoogleID.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX_GoogleID, resources.GetString("LabelX_GoogleID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX_GoogleID, CType(resources.GetObject("LabelX_GoogleID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX_GoogleID, resources.GetString("LabelX_GoogleID.HelpString"))
        Me.LabelX_GoogleID.Name = "LabelX_GoogleID"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_GoogleID, CType(resources.GetObject("LabelX_GoogleID.ShowHelp"), Boolean))
        Me.LabelX_GoogleID.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'TextBox_GoogleID
        '
        resources.ApplyResources(Me.TextBox_GoogleID, "TextBox_GoogleID")
        Me.TextBox_GoogleID.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_GoogleID.Border.Class = "TextBoxBorder"
        Me.TextBox_GoogleID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_GoogleID.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_GoogleID.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_GoogleID.ButtonCustom.Image = CType(resources.GetObject("TextBox_GoogleID.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_GoogleID.ButtonCustom.Text = resources.GetString("TextBox_GoogleID.ButtonCustom.Text")
        Me.TextBox_GoogleID.ButtonCustom.Tooltip = resources.GetString("TextBox_GoogleID.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_GoogleID.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_GoogleID.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonDisplayPosition)
        Me.TextBox_GoogleID.ButtonCustom2.Image = CType(resources.GetObject("TextBox_GoogleID.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_GoogleID.ButtonCustom2.Text = resources.GetString("TextBox_GoogleID.ButtonCustom2.Text")
        Me.TextBox_GoogleID.ButtonCustom2.Tooltip = resources.GetString("TextBox_GoogleID.ButtonCustom2.Tooltip")
        Me.TextBox_GoogleID.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_GoogleID.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox_GoogleID, resources.GetString("TextBox_GoogleID.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox_GoogleID, CType(resources.GetObject("TextBox_GoogleID.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox_GoogleID, resources.GetString("TextBox_GoogleID.HelpString"))
        Me.TextBox_GoogleID.Name = "TextBox_GoogleID"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_GoogleID, CType(resources.GetObject("TextBox_GoogleID.ShowHelp"), Boolean))
        '
        'GroupBox_Google
        '
        resources.ApplyResources(Me.GroupBox_Google, "GroupBox_Google")
        Me.GroupBox_Google.Controls.Add(Me.LabelX_GoogleID)
        Me.GroupBox_Google.Controls.Add(Me.LabelX_GooglePass)
        Me.GroupBox_Google.Controls.Add(Me.TextBox_GoogleID)
        Me.GroupBox_Google.Controls.Add(Me.TextBox_GooglePass)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox_Google, resources.GetString("GroupBox_Google.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox_Google, CType(resources.GetObject("GroupBox_Google.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.GroupBox_Google, resources.GetString("GroupBox_Google.HelpString"))
        Me.GroupBox_Google.Name = "GroupBox_Google"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox_Google, CType(resources.GetObject("GroupBox_Google.ShowHelp"), Boolean))
        Me.GroupBox_Google.TabStop = False
        '
        'CheckBoxX_autosearch
        '
        resources.ApplyResources(Me.CheckBoxX_autosearch, "CheckBoxX_autosearch")
        '
        '
        '
        Me.CheckBoxX_autosearch.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_autosearch.Checked = True
        Me.CheckBoxX_autosearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX_autosearch.CheckValue = "Y"
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxX_autosearch, resources.GetString("CheckBoxX_autosearch.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxX_autosearch, CType(resources.GetObject("CheckBoxX_autosearch.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CheckBoxX_autosearch, resources.GetString("CheckBoxX_autosearch.HelpString"))
        Me.CheckBoxX_autosearch.Name = "CheckBoxX_autosearch"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxX_autosearch, CType(resources.GetObject("CheckBoxX_autosearch.ShowHelp"), Boolean))
        Me.CheckBoxX_autosearch.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.Green
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(38, Byte), Integer)))
        '
        'UserControlOption
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CheckBoxX_autosearch)
        Me.Controls.Add(Me.GroupBox_Google)
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.LabelX_MacID)
        Me.Controls.Add(Me.TextBoxX_MacID)
        Me.Controls.Add(Me.TextBox_Target)
        Me.Controls.Add(Me.LabelX_Target)
        Me.Controls.Add(Me.LabelX_URL)
        Me.Controls.Add(Me.TextBox_URL)
        Me.Controls.Add(Me.LabelX_Pass)
        Me.Controls.Add(Me.TextBox_Pass)
        Me.Controls.Add(Me.LabelX_UserID)
        Me.Controls.Add(Me.LabelX_ServerType)
        Me.Controls.Add(Me.ComboBox_ServerType)
        Me.Controls.Add(Me.TextBox_UserID)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Ok)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "UserControlOption"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.GroupBox_Google.ResumeLayout(False)
        Me.GroupBox_Google.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Cancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button_Ok As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX_MacID As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_MacID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBox_Target As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents LabelX_Target As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX_URL As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_URL As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Pass As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Pass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_UserID As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX_ServerType As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBox_ServerType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem_iES As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Cloud As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Eserver As DevComponents.Editors.ComboItem
    Friend WithEvents TextBox_UserID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LabelX_GooglePass As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_GooglePass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_GoogleID As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_GoogleID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents GroupBox_Google As System.Windows.Forms.GroupBox
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents CheckBoxX_autosearch As DevComponents.DotNetBar.Controls.CheckBoxX

End Class
