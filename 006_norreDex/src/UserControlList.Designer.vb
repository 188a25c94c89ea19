<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlList
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために Dispose をオーバーライドします。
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
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlList))
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.NodeStyle1 = New DevComponents.AdvTree.Node()
        Me.ElementStyle3 = New DevComponents.DotNetBar.ElementStyle()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.Button_Right = New DevComponents.DotNetBar.ButtonX()
        Me.Button_Left = New DevComponents.DotNetBar.ButtonX()
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AdvTree1
        '
        resources.ApplyResources(Me.AdvTree1, "AdvTree1")
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.AdvTree1.CellEdit = True
        Me.HelpProvider1.SetHelpKeyword(Me.AdvTree1, resources.GetString("AdvTree1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdvTree1, CType(resources.GetObject("AdvTree1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdvTree1, resources.GetString("AdvTree1.HelpString"))
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.NodeStyle1})
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.HelpProvider1.SetShowHelp(Me.AdvTree1, CType(resources.GetObject("AdvTree1.ShowHelp"), Boolean))
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.Styles.Add(Me.ElementStyle2)
        Me.AdvTree1.Styles.Add(Me.ElementStyle3)
        '
        'NodeStyle1
        '
        Me.NodeStyle1.Expanded = True
        Me.NodeStyle1.Name = "NodeStyle1"
        Me.NodeStyle1.StyleSelected = Me.ElementStyle3
        resources.ApplyResources(Me.NodeStyle1, "NodeStyle1")
        '
        'ElementStyle3
        '
        Me.ElementStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.ElementStyle3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.ElementStyle3.BackColorGradientAngle = 90
        Me.ElementStyle3.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle3.BorderBottomWidth = 1
        Me.ElementStyle3.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle3.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle3.BorderLeftWidth = 1
        Me.ElementStyle3.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle3.BorderRightWidth = 1
        Me.ElementStyle3.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle3.BorderTopWidth = 1
        Me.ElementStyle3.CornerDiameter = 4
        Me.ElementStyle3.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle3.Description = "Yellow"
        Me.ElementStyle3.Name = "ElementStyle3"
        Me.ElementStyle3.PaddingBottom = 1
        Me.ElementStyle3.PaddingLeft = 1
        Me.ElementStyle3.PaddingRight = 1
        Me.ElementStyle3.PaddingTop = 1
        Me.ElementStyle3.TextColor = System.Drawing.Color.Black
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle2
        '
        Me.ElementStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementStyle2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.ElementStyle2.BackColorGradientAngle = 90
        Me.ElementStyle2.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderBottomWidth = 1
        Me.ElementStyle2.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle2.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderLeftWidth = 1
        Me.ElementStyle2.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderRightWidth = 1
        Me.ElementStyle2.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderTopWidth = 1
        Me.ElementStyle2.CornerDiameter = 4
        Me.ElementStyle2.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle2.Description = "Blue"
        Me.ElementStyle2.Name = "ElementStyle2"
        Me.ElementStyle2.PaddingBottom = 1
        Me.ElementStyle2.PaddingLeft = 1
        Me.ElementStyle2.PaddingRight = 1
        Me.ElementStyle2.PaddingTop = 1
        Me.ElementStyle2.TextColor = System.Drawing.Color.Black
        '
        'Button_Right
        '
        resources.ApplyResources(Me.Button_Right, "Button_Right")
        Me.Button_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Right.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.Button_Right, resources.GetString("Button_Right.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Button_Right, CType(resources.GetObject("Button_Right.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Button_Right, resources.GetString("Button_Right.HelpString"))
        Me.Button_Right.Image = CType(resources.GetObject("Button_Right.Image"), System.Drawing.Image)
        Me.Button_Right.Name = "Button_Right"
        Me.HelpProvider1.SetShowHelp(Me.Button_Right, CType(resources.GetObject("Button_Right.ShowHelp"), Boolean))
        '
        'Button_Left
        '
        resources.ApplyResources(Me.Button_Left, "Button_Left")
        Me.Button_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Left.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.Button_Left, resources.GetString("Button_Left.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Button_Left, CType(resources.GetObject("Button_Left.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Button_Left, resources.GetString("Button_Left.HelpString"))
        Me.Button_Left.Image = CType(resources.GetObject("Button_Left.Image"), System.Drawing.Image)
        Me.Button_Left.Name = "Button_Left"
        Me.HelpProvider1.SetShowHelp(Me.Button_Left, CType(resources.GetObject("Button_Left.ShowHelp"), Boolean))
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
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'UserControlList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.Button_Right)
        Me.Controls.Add(Me.Button_Left)
        Me.Controls.Add(Me.AdvTree1)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "UserControlList"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents NodeStyle1 As DevComponents.AdvTree.Node
    Friend WithEvents ElementStyle3 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents Button_Right As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button_Left As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

End Class
