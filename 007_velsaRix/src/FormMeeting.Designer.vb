<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMeeting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMeeting))
        Me.CalendarView1 = New DevComponents.DotNetBar.Schedule.CalendarView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Select = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthCalendarAdv1 = New DevComponents.Editors.DateTimeAdv.MonthCalendarAdv()
        Me.ButtonX_Day = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Week = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_TimeLine = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Month = New DevComponents.DotNetBar.ButtonX()
        Me.CheckBoxX_24h = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.ButtonX_add = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Setting = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_ImportGoogle = New DevComponents.DotNetBar.ButtonX()
        Me.ListViewEx1 = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CalendarView1
        '
        resources.ApplyResources(Me.CalendarView1, "CalendarView1")
        Me.CalendarView1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CalendarView1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.CalendarView1.ContainerControlProcessDialogKey = True
        Me.CalendarView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.CalendarView1.ForeColor = System.Drawing.Color.Black
        Me.CalendarView1.Is24HourFormat = True
        Me.CalendarView1.KeyTipsFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CalendarView1.LabelTimeSlots = True
        Me.CalendarView1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.CalendarView1.MultiUserTabHeight = 18
        Me.CalendarView1.Name = "CalendarView1"
        Me.CalendarView1.ShowOnlyWorkDayHours = True
        Me.CalendarView1.TimeIndicator.BorderColor = System.Drawing.Color.Empty
        Me.CalendarView1.TimeIndicator.Tag = Nothing
        Me.CalendarView1.TimeSlotDuration = 30
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_New, Me.ToolStripMenuItem_Select})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'ToolStripMenuItem_New
        '
        resources.ApplyResources(Me.ToolStripMenuItem_New, "ToolStripMenuItem_New")
        Me.ToolStripMenuItem_New.Name = "ToolStripMenuItem_New"
        '
        'ToolStripMenuItem_Select
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Select, "ToolStripMenuItem_Select")
        Me.ToolStripMenuItem_Select.Name = "ToolStripMenuItem_Select"
        '
        'MonthCalendarAdv1
        '
        resources.ApplyResources(Me.MonthCalendarAdv1, "MonthCalendarAdv1")
        Me.MonthCalendarAdv1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.MonthCalendarAdv1.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.MonthCalendarAdv1.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.MonthCalendarAdv1.BackgroundStyle.BorderBottomWidth = 1
        Me.MonthCalendarAdv1.BackgroundStyle.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.MonthCalendarAdv1.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.MonthCalendarAdv1.BackgroundStyle.BorderLeftWidth = 1
        Me.MonthCalendarAdv1.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.MonthCalendarAdv1.BackgroundStyle.BorderRightWidth = 1
        Me.MonthCalendarAdv1.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.MonthCalendarAdv1.BackgroundStyle.BorderTopWidth = 1
        Me.MonthCalendarAdv1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.MonthCalendarAdv1.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.MonthCalendarAdv1.ContainerControlProcessDialogKey = True
        Me.MonthCalendarAdv1.DisplayMonth = New Date(2011, 7, 1, 0, 0, 0, 0)
        Me.MonthCalendarAdv1.ForeColor = System.Drawing.Color.Black
        Me.MonthCalendarAdv1.Name = "MonthCalendarAdv1"
        Me.MonthCalendarAdv1.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.MonthCalendarAdv1.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.MonthCalendarAdv1.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.MonthCalendarAdv1.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.MonthCalendarAdv1.TodayButtonVisible = True
        '
        'ButtonX_Day
        '
        resources.ApplyResources(Me.ButtonX_Day, "ButtonX_Day")
        Me.ButtonX_Day.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Day.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_Day.Name = "ButtonX_Day"
        Me.ButtonX_Day.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_Week
        '
        resources.ApplyResources(Me.ButtonX_Week, "ButtonX_Week")
        Me.ButtonX_Week.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Week.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_Week.Name = "ButtonX_Week"
        Me.ButtonX_Week.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_TimeLine
        '
        resources.ApplyResources(Me.ButtonX_TimeLine, "ButtonX_TimeLine")
        Me.ButtonX_TimeLine.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_TimeLine.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_TimeLine.Name = "ButtonX_TimeLine"
        Me.ButtonX_TimeLine.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_Month
        '
        resources.ApplyResources(Me.ButtonX_Month, "ButtonX_Month")
        Me.ButtonX_Month.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Month.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_Month.Name = "ButtonX_Month"
        Me.ButtonX_Month.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'CheckBoxX_24h
        '
        resources.ApplyResources(Me.CheckBoxX_24h, "CheckBoxX_24h")
        Me.CheckBoxX_24h.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_24h.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.CheckBoxX_24h.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_24h.Name = "CheckBoxX_24h"
        Me.CheckBoxX_24h.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_add
        '
        resources.ApplyResources(Me.ButtonX_add, "ButtonX_add")
        Me.ButtonX_add.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_add.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_add.Name = "ButtonX_add"
        Me.ButtonX_add.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_Setting
        '
        resources.ApplyResources(Me.ButtonX_Setting, "ButtonX_Setting")
        Me.ButtonX_Setting.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Setting.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_Setting.Name = "ButtonX_Setting"
        Me.ButtonX_Setting.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_ImportGoogle
        '
        resources.ApplyResources(Me.ButtonX_ImportGoogle, "ButtonX_ImportGoogle")
        Me.ButtonX_ImportGoogle.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_ImportGoogle.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ButtonX_ImportGoogle.Name = "ButtonX_ImportGoogle"
        Me.ButtonX_ImportGoogle.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ListViewEx1
        '
        resources.ApplyResources(Me.ListViewEx1, "ListViewEx1")
        Me.ListViewEx1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx1.Border.Class = "ListViewBorder"
        Me.ListViewEx1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Rectangle
        Me.ListViewEx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.ListViewEx1.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewEx1.Name = "ListViewEx1"
        Me.ListViewEx1.UseCompatibleStateImageBehavior = False
        Me.ListViewEx1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.Teal
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(108, Byte), Integer)))
        '
        'FormMeeting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ListViewEx1)
        Me.Controls.Add(Me.ButtonX_ImportGoogle)
        Me.Controls.Add(Me.ButtonX_Setting)
        Me.Controls.Add(Me.ButtonX_add)
        Me.Controls.Add(Me.CheckBoxX_24h)
        Me.Controls.Add(Me.ButtonX_Month)
        Me.Controls.Add(Me.ButtonX_TimeLine)
        Me.Controls.Add(Me.ButtonX_Week)
        Me.Controls.Add(Me.ButtonX_Day)
        Me.Controls.Add(Me.MonthCalendarAdv1)
        Me.Controls.Add(Me.CalendarView1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMeeting"
        Me.ShowInTaskbar = False
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Select As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CalendarView1 As DevComponents.DotNetBar.Schedule.CalendarView
    Private WithEvents MonthCalendarAdv1 As DevComponents.Editors.DateTimeAdv.MonthCalendarAdv
    Private WithEvents ButtonX_Day As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX_Week As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX_TimeLine As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX_Month As DevComponents.DotNetBar.ButtonX
    Private WithEvents CheckBoxX_24h As DevComponents.DotNetBar.Controls.CheckBoxX
    Private WithEvents ButtonX_add As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX_Setting As DevComponents.DotNetBar.ButtonX
    Private WithEvents ButtonX_ImportGoogle As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ListViewEx1 As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
End Class
