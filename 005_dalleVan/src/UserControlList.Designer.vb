<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlList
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
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlList))
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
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
        'TreeView1
        '
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.HelpProvider1.SetHelpKeyword(Me.TreeView1, resources.GetString("TreeView1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TreeView1, CType(resources.GetObject("TreeView1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TreeView1, resources.GetString("TreeView1.HelpString"))
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.CheckBoxes = True
        Me.HelpProvider1.SetShowHelp(Me.TreeView1, CType(resources.GetObject("TreeView1.ShowHelp"), Boolean))
        '
        'UserControlList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Label_Help)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "UserControlList"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

End Class
