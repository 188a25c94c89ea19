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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlList))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'ComboBoxEx1
        '
        resources.ApplyResources(Me.ComboBoxEx1, "ComboBoxEx1")
        Me.ComboBoxEx1.DisplayMember = "Text"
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx1.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxEx1, resources.GetString("ComboBoxEx1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxEx1, CType(resources.GetObject("ComboBoxEx1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ComboBoxEx1, resources.GetString("ComboBoxEx1.HelpString"))
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxEx1, CType(resources.GetObject("ComboBoxEx1.ShowHelp"), Boolean))
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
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
        'TreeView1
        '
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.HelpProvider1.SetHelpKeyword(Me.TreeView1, resources.GetString("TreeView1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TreeView1, CType(resources.GetObject("TreeView1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TreeView1, resources.GetString("TreeView1.HelpString"))
        Me.TreeView1.Name = "TreeView1"
        Me.HelpProvider1.SetShowHelp(Me.TreeView1, CType(resources.GetObject("TreeView1.ShowHelp"), Boolean))
        '
        'UserControlList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Label_Help)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "UserControlList"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

End Class
