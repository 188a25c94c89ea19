<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicForm
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicForm))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxX_MacAddr = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxX_Serial = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label_Email = New System.Windows.Forms.Label()
        Me.TextBoxX_EMail = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label_Errmsg = New System.Windows.Forms.Label()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.SuspendLayout()
        '
        'ListBox1
        '
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.BackColor = System.Drawing.Color.White
        Me.ListBox1.ForeColor = System.Drawing.Color.Black
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Name = "ListBox1"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'TextBoxX_MacAddr
        '
        resources.ApplyResources(Me.TextBoxX_MacAddr, "TextBoxX_MacAddr")
        Me.TextBoxX_MacAddr.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_MacAddr.Border.Class = "TextBoxBorder"
        Me.TextBoxX_MacAddr.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBoxX_MacAddr.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_MacAddr.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_MacAddr.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_MacAddr.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_MacAddr.ButtonCustom.Text = resources.GetString("TextBoxX_MacAddr.ButtonCustom.Text")
        Me.TextBoxX_MacAddr.ButtonCustom.Tooltip = resources.GetString("TextBoxX_MacAddr.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBoxX_MacAddr.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_MacAddr.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_MacAddr.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_MacAddr.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_MacAddr.ButtonCustom2.Text = resources.GetString("TextBoxX_MacAddr.ButtonCustom2.Text")
        Me.TextBoxX_MacAddr.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_MacAddr.ButtonCustom2.Tooltip")
        Me.TextBoxX_MacAddr.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_MacAddr.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_MacAddr.Name = "TextBoxX_MacAddr"
        Me.TextBoxX_MacAddr.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.ForeColor = System.Drawing.Color.Black
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'TextBoxX_Serial
        '
        resources.ApplyResources(Me.TextBoxX_Serial, "TextBoxX_Serial")
        Me.TextBoxX_Serial.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Serial.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Serial.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBoxX_Serial.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Serial.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Serial.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Serial.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Serial.ButtonCustom.Text = resources.GetString("TextBoxX_Serial.ButtonCustom.Text")
        Me.TextBoxX_Serial.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Serial.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBoxX_Serial.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Serial.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Serial.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Serial.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Serial.ButtonCustom2.Text = resources.GetString("TextBoxX_Serial.ButtonCustom2.Text")
        Me.TextBoxX_Serial.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Serial.ButtonCustom2.Tooltip")
        Me.TextBoxX_Serial.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Serial.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Serial.Name = "TextBoxX_Serial"
        '
        'Label_Email
        '
        resources.ApplyResources(Me.Label_Email, "Label_Email")
        Me.Label_Email.BackColor = System.Drawing.Color.White
        Me.Label_Email.ForeColor = System.Drawing.Color.Black
        Me.Label_Email.Name = "Label_Email"
        '
        'TextBoxX_EMail
        '
        resources.ApplyResources(Me.TextBoxX_EMail, "TextBoxX_EMail")
        Me.TextBoxX_EMail.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_EMail.Border.Class = "TextBoxBorder"
        Me.TextBoxX_EMail.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBoxX_EMail.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_EMail.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_EMail.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_EMail.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_EMail.ButtonCustom.Text = resources.GetString("TextBoxX_EMail.ButtonCustom.Text")
        Me.TextBoxX_EMail.ButtonCustom.Tooltip = resources.GetString("TextBoxX_EMail.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBoxX_EMail.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_EMail.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_EMail.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_EMail.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_EMail.ButtonCustom2.Text = resources.GetString("TextBoxX_EMail.ButtonCustom2.Text")
        Me.TextBoxX_EMail.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_EMail.ButtonCustom2.Tooltip")
        Me.TextBoxX_EMail.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_EMail.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_EMail.Name = "TextBoxX_EMail"
        '
        'Label_Errmsg
        '
        resources.ApplyResources(Me.Label_Errmsg, "Label_Errmsg")
        Me.Label_Errmsg.BackColor = System.Drawing.Color.White
        Me.Label_Errmsg.ForeColor = System.Drawing.Color.Black
        Me.Label_Errmsg.Name = "Label_Errmsg"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.Teal
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(108, Byte), Integer)))
        '
        'LicForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Label_Errmsg)
        Me.Controls.Add(Me.Label_Email)
        Me.Controls.Add(Me.TextBoxX_EMail)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxX_Serial)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxX_MacAddr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicForm"
        Me.ShowIcon = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX_MacAddr As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX_Serial As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label_Email As System.Windows.Forms.Label
    Friend WithEvents TextBoxX_EMail As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label_Errmsg As System.Windows.Forms.Label
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
End Class
