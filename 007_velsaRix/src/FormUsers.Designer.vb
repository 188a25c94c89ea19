<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUsers
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUsers))
        Me.ListBox_Member = New System.Windows.Forms.ListBox()
        Me.TextBoxX_Find = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.SuspendLayout()
        '
        'ListBox_Member
        '
        resources.ApplyResources(Me.ListBox_Member, "ListBox_Member")
        Me.ListBox_Member.BackColor = System.Drawing.Color.White
        Me.ListBox_Member.ForeColor = System.Drawing.Color.Black
        Me.ListBox_Member.FormattingEnabled = True
        Me.ListBox_Member.Name = "ListBox_Member"
        Me.ListBox_Member.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'TextBoxX_Find
        '
        resources.ApplyResources(Me.TextBoxX_Find, "TextBoxX_Find")
        Me.TextBoxX_Find.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Find.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Find.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Find.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Find.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Find.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Find.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Find.ButtonCustom.Text = resources.GetString("TextBoxX_Find.ButtonCustom.Text")
        Me.TextBoxX_Find.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Find.ButtonCustom.Tooltip")
        Me.TextBoxX_Find.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Find.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Find.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Find.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Find.ButtonCustom2.Text = resources.GetString("TextBoxX_Find.ButtonCustom2.Text")
        Me.TextBoxX_Find.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Find.ButtonCustom2.Tooltip")
        Me.TextBoxX_Find.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Find.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Find.Name = "TextBoxX_Find"
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX3
        '
        resources.ApplyResources(Me.ButtonX3, "ButtonX3")
        Me.ButtonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX3.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX3.Name = "ButtonX3"
        Me.ButtonX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.Teal
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro4
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(108, Byte), Integer)))
        '
        'FormUsers
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ButtonX3)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.ListBox_Member)
        Me.Controls.Add(Me.TextBoxX_Find)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUsers"
        Me.ShowIcon = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox_Member As System.Windows.Forms.ListBox
    Private WithEvents TextBoxX_Find As DevComponents.DotNetBar.Controls.TextBoxX
    Private WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
End Class
