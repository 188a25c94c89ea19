Partial Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPDFDialog))
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.TextBoxX_CourseName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.Panel_Footer = New System.Windows.Forms.Panel()
        Me.Label_Help = New DevComponents.DotNetBar.LabelX()
        Me.Panel_Opion = New System.Windows.Forms.Panel()
        Me.ButtonX_Add = New DevComponents.DotNetBar.ButtonX()
        Me.TextBoxX_FileName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_DocName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX_newCourse = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Panel_Course = New System.Windows.Forms.Panel()
        Me.TextBoxX_CourseId = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Panel_newCourse = New System.Windows.Forms.Panel()
        Me.TextBoxX_Description = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_End = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX_Start = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.ComboBoxEx_Room = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.TextBoxX_CourseId2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX_CourseName2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.ButtonX_M_Del = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_M_Add = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.ListBox_Member = New System.Windows.Forms.ListBox()
        Me.Panel_Member = New System.Windows.Forms.Panel()
        Me.Panel_Doc = New System.Windows.Forms.Panel()
        Me.ListBox_Doc = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ButtonX_Del = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel_Footer.SuspendLayout()
        Me.Panel_Opion.SuspendLayout()
        Me.Panel_Course.SuspendLayout()
        Me.Panel_newCourse.SuspendLayout()
        CType(Me.DateTimeInput1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Member.SuspendLayout()
        Me.Panel_Doc.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX1, resources.GetString("ButtonX1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX1, CType(resources.GetObject("ButtonX1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX1, resources.GetString("ButtonX1.HelpString"))
        Me.ButtonX1.Name = "ButtonX1"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX1, CType(resources.GetObject("ButtonX1.ShowHelp"), Boolean))
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX2, resources.GetString("ButtonX2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX2, CType(resources.GetObject("ButtonX2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX2, resources.GetString("ButtonX2.HelpString"))
        Me.ButtonX2.Name = "ButtonX2"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX2, CType(resources.GetObject("ButtonX2.ShowHelp"), Boolean))
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_CourseName
        '
        resources.ApplyResources(Me.TextBoxX_CourseName, "TextBoxX_CourseName")
        Me.TextBoxX_CourseName.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_CourseName.Border.Class = "TextBoxBorder"
        Me.TextBoxX_CourseName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_CourseName.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseName.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_CourseName.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_CourseName.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseName.ButtonCustom.Text = resources.GetString("TextBoxX_CourseName.ButtonCustom.Text")
        Me.TextBoxX_CourseName.ButtonCustom.Tooltip = resources.GetString("TextBoxX_CourseName.ButtonCustom.Tooltip")
        Me.TextBoxX_CourseName.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseName.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_CourseName.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_CourseName.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseName.ButtonCustom2.Text = resources.GetString("TextBoxX_CourseName.ButtonCustom2.Text")
        Me.TextBoxX_CourseName.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_CourseName.ButtonCustom2.Tooltip")
        Me.TextBoxX_CourseName.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_CourseName.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_CourseName, resources.GetString("TextBoxX_CourseName.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_CourseName, CType(resources.GetObject("TextBoxX_CourseName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_CourseName, resources.GetString("TextBoxX_CourseName.HelpString"))
        Me.TextBoxX_CourseName.Name = "TextBoxX_CourseName"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_CourseName, CType(resources.GetObject("TextBoxX_CourseName.ShowHelp"), Boolean))
        '
        'LabelX1
        '
        resources.ApplyResources(Me.LabelX1, "LabelX1")
        Me.LabelX1.BackColor = System.Drawing.Color.White
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX1, resources.GetString("LabelX1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX1, CType(resources.GetObject("LabelX1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX1, resources.GetString("LabelX1.HelpString"))
        Me.LabelX1.Name = "LabelX1"
        Me.HelpProvider1.SetShowHelp(Me.LabelX1, CType(resources.GetObject("LabelX1.ShowHelp"), Boolean))
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX2
        '
        resources.ApplyResources(Me.LabelX2, "LabelX2")
        Me.LabelX2.BackColor = System.Drawing.Color.White
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX2, resources.GetString("LabelX2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX2, CType(resources.GetObject("LabelX2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX2, resources.GetString("LabelX2.HelpString"))
        Me.LabelX2.Name = "LabelX2"
        Me.HelpProvider1.SetShowHelp(Me.LabelX2, CType(resources.GetObject("LabelX2.ShowHelp"), Boolean))
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'CircularProgress1
        '
        resources.ApplyResources(Me.CircularProgress1, "CircularProgress1")
        Me.CircularProgress1.BackColor = System.Drawing.Color.White
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress1.FocusCuesEnabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.CircularProgress1, resources.GetString("CircularProgress1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CircularProgress1, CType(resources.GetObject("CircularProgress1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CircularProgress1, resources.GetString("CircularProgress1.HelpString"))
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.HelpProvider1.SetShowHelp(Me.CircularProgress1, CType(resources.GetObject("CircularProgress1.ShowHelp"), Boolean))
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
        Me.CircularProgress1.TabStop = False
        '
        'Panel_Footer
        '
        resources.ApplyResources(Me.Panel_Footer, "Panel_Footer")
        Me.Panel_Footer.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Footer.Controls.Add(Me.Label_Help)
        Me.Panel_Footer.Controls.Add(Me.ButtonX1)
        Me.Panel_Footer.Controls.Add(Me.ButtonX2)
        Me.Panel_Footer.Controls.Add(Me.CircularProgress1)
        Me.Panel_Footer.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_Footer, resources.GetString("Panel_Footer.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_Footer, CType(resources.GetObject("Panel_Footer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_Footer, resources.GetString("Panel_Footer.HelpString"))
        Me.Panel_Footer.Name = "Panel_Footer"
        Me.HelpProvider1.SetShowHelp(Me.Panel_Footer, CType(resources.GetObject("Panel_Footer.ShowHelp"), Boolean))
        '
        'Label_Help
        '
        resources.ApplyResources(Me.Label_Help, "Label_Help")
        Me.Label_Help.BackColor = System.Drawing.Color.White
        Me.Label_Help.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Help.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Label_Help, resources.GetString("Label_Help.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label_Help, CType(resources.GetObject("Label_Help.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label_Help, resources.GetString("Label_Help.HelpString"))
        Me.Label_Help.Image = CType(resources.GetObject("Label_Help.Image"), System.Drawing.Image)
        Me.Label_Help.Name = "Label_Help"
        Me.HelpProvider1.SetShowHelp(Me.Label_Help, CType(resources.GetObject("Label_Help.ShowHelp"), Boolean))
        '
        'Panel_Opion
        '
        resources.ApplyResources(Me.Panel_Opion, "Panel_Opion")
        Me.Panel_Opion.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Opion.Controls.Add(Me.ButtonX_Add)
        Me.Panel_Opion.Controls.Add(Me.TextBoxX_FileName)
        Me.Panel_Opion.Controls.Add(Me.LabelX3)
        Me.Panel_Opion.Controls.Add(Me.TextBoxX_DocName)
        Me.Panel_Opion.Controls.Add(Me.LabelX13)
        Me.Panel_Opion.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_Opion, resources.GetString("Panel_Opion.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_Opion, CType(resources.GetObject("Panel_Opion.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_Opion, resources.GetString("Panel_Opion.HelpString"))
        Me.Panel_Opion.Name = "Panel_Opion"
        Me.HelpProvider1.SetShowHelp(Me.Panel_Opion, CType(resources.GetObject("Panel_Opion.ShowHelp"), Boolean))
        '
        'ButtonX_Add
        '
        resources.ApplyResources(Me.ButtonX_Add, "ButtonX_Add")
        Me.ButtonX_Add.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Add.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX_Add, resources.GetString("ButtonX_Add.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX_Add, CType(resources.GetObject("ButtonX_Add.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX_Add, resources.GetString("ButtonX_Add.HelpString"))
        Me.ButtonX_Add.Name = "ButtonX_Add"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX_Add, CType(resources.GetObject("ButtonX_Add.ShowHelp"), Boolean))
        Me.ButtonX_Add.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_FileName
        '
        resources.ApplyResources(Me.TextBoxX_FileName, "TextBoxX_FileName")
        Me.TextBoxX_FileName.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_FileName.Border.Class = "TextBoxBorder"
        Me.TextBoxX_FileName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_FileName.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_FileName.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_FileName.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_FileName.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_FileName.ButtonCustom.Text = resources.GetString("TextBoxX_FileName.ButtonCustom.Text")
        Me.TextBoxX_FileName.ButtonCustom.Tooltip = resources.GetString("TextBoxX_FileName.ButtonCustom.Tooltip")
        Me.TextBoxX_FileName.ButtonCustom.Visible = True
        Me.TextBoxX_FileName.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_FileName.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_FileName.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_FileName.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_FileName.ButtonCustom2.Text = resources.GetString("TextBoxX_FileName.ButtonCustom2.Text")
        Me.TextBoxX_FileName.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_FileName.ButtonCustom2.Tooltip")
        Me.TextBoxX_FileName.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_FileName.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_FileName, resources.GetString("TextBoxX_FileName.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_FileName, CType(resources.GetObject("TextBoxX_FileName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_FileName, resources.GetString("TextBoxX_FileName.HelpString"))
        Me.TextBoxX_FileName.Name = "TextBoxX_FileName"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_FileName, CType(resources.GetObject("TextBoxX_FileName.ShowHelp"), Boolean))
        '
        'LabelX3
        '
        resources.ApplyResources(Me.LabelX3, "LabelX3")
        Me.LabelX3.BackColor = System.Drawing.Color.White
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX3, resources.GetString("LabelX3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX3, CType(resources.GetObject("LabelX3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX3, resources.GetString("LabelX3.HelpString"))
        Me.LabelX3.Name = "LabelX3"
        Me.HelpProvider1.SetShowHelp(Me.LabelX3, CType(resources.GetObject("LabelX3.ShowHelp"), Boolean))
        Me.LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_DocName
        '
        resources.ApplyResources(Me.TextBoxX_DocName, "TextBoxX_DocName")
        Me.TextBoxX_DocName.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_DocName.Border.Class = "TextBoxBorder"
        Me.TextBoxX_DocName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_DocName.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_DocName.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_DocName.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_DocName.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_DocName.ButtonCustom.Text = resources.GetString("TextBoxX_DocName.ButtonCustom.Text")
        Me.TextBoxX_DocName.ButtonCustom.Tooltip = resources.GetString("TextBoxX_DocName.ButtonCustom.Tooltip")
        Me.TextBoxX_DocName.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_DocName.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_DocName.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_DocName.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_DocName.ButtonCustom2.Text = resources.GetString("TextBoxX_DocName.ButtonCustom2.Text")
        Me.TextBoxX_DocName.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_DocName.ButtonCustom2.Tooltip")
        Me.TextBoxX_DocName.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_DocName.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_DocName, resources.GetString("TextBoxX_DocName.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_DocName, CType(resources.GetObject("TextBoxX_DocName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_DocName, resources.GetString("TextBoxX_DocName.HelpString"))
        Me.TextBoxX_DocName.Name = "TextBoxX_DocName"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_DocName, CType(resources.GetObject("TextBoxX_DocName.ShowHelp"), Boolean))
        '
        'LabelX13
        '
        resources.ApplyResources(Me.LabelX13, "LabelX13")
        Me.LabelX13.BackColor = System.Drawing.Color.White
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX13, resources.GetString("LabelX13.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX13, CType(resources.GetObject("LabelX13.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX13, resources.GetString("LabelX13.HelpString"))
        Me.LabelX13.Name = "LabelX13"
        Me.HelpProvider1.SetShowHelp(Me.LabelX13, CType(resources.GetObject("LabelX13.ShowHelp"), Boolean))
        Me.LabelX13.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'CheckBoxX_newCourse
        '
        resources.ApplyResources(Me.CheckBoxX_newCourse, "CheckBoxX_newCourse")
        Me.CheckBoxX_newCourse.BackColor = System.Drawing.Color.White
        Me.CheckBoxX_newCourse.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_newCourse.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.CheckBoxX_newCourse, resources.GetString("CheckBoxX_newCourse.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CheckBoxX_newCourse, CType(resources.GetObject("CheckBoxX_newCourse.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CheckBoxX_newCourse, resources.GetString("CheckBoxX_newCourse.HelpString"))
        Me.CheckBoxX_newCourse.Name = "CheckBoxX_newCourse"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxX_newCourse, CType(resources.GetObject("CheckBoxX_newCourse.ShowHelp"), Boolean))
        Me.CheckBoxX_newCourse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'Panel_Course
        '
        resources.ApplyResources(Me.Panel_Course, "Panel_Course")
        Me.Panel_Course.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Course.Controls.Add(Me.TextBoxX_CourseId)
        Me.Panel_Course.Controls.Add(Me.TextBoxX_CourseName)
        Me.Panel_Course.Controls.Add(Me.LabelX1)
        Me.Panel_Course.Controls.Add(Me.LabelX2)
        Me.Panel_Course.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_Course, resources.GetString("Panel_Course.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_Course, CType(resources.GetObject("Panel_Course.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_Course, resources.GetString("Panel_Course.HelpString"))
        Me.Panel_Course.Name = "Panel_Course"
        Me.HelpProvider1.SetShowHelp(Me.Panel_Course, CType(resources.GetObject("Panel_Course.ShowHelp"), Boolean))
        '
        'TextBoxX_CourseId
        '
        resources.ApplyResources(Me.TextBoxX_CourseId, "TextBoxX_CourseId")
        Me.TextBoxX_CourseId.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_CourseId.Border.Class = "TextBoxBorder"
        Me.TextBoxX_CourseId.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_CourseId.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseId.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_CourseId.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_CourseId.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseId.ButtonCustom.Text = resources.GetString("TextBoxX_CourseId.ButtonCustom.Text")
        Me.TextBoxX_CourseId.ButtonCustom.Tooltip = resources.GetString("TextBoxX_CourseId.ButtonCustom.Tooltip")
        Me.TextBoxX_CourseId.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseId.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_CourseId.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_CourseId.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseId.ButtonCustom2.Text = resources.GetString("TextBoxX_CourseId.ButtonCustom2.Text")
        Me.TextBoxX_CourseId.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_CourseId.ButtonCustom2.Tooltip")
        Me.TextBoxX_CourseId.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_CourseId.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_CourseId, resources.GetString("TextBoxX_CourseId.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_CourseId, CType(resources.GetObject("TextBoxX_CourseId.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_CourseId, resources.GetString("TextBoxX_CourseId.HelpString"))
        Me.TextBoxX_CourseId.Name = "TextBoxX_CourseId"
        Me.TextBoxX_CourseId.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_CourseId, CType(resources.GetObject("TextBoxX_CourseId.ShowHelp"), Boolean))
        '
        'Panel_newCourse
        '
        resources.ApplyResources(Me.Panel_newCourse, "Panel_newCourse")
        Me.Panel_newCourse.BackColor = System.Drawing.Color.Transparent
        Me.Panel_newCourse.Controls.Add(Me.TextBoxX_Description)
        Me.Panel_newCourse.Controls.Add(Me.LabelX11)
        Me.Panel_newCourse.Controls.Add(Me.LabelX10)
        Me.Panel_newCourse.Controls.Add(Me.TextBoxX_End)
        Me.Panel_newCourse.Controls.Add(Me.TextBoxX_Start)
        Me.Panel_newCourse.Controls.Add(Me.LabelX8)
        Me.Panel_newCourse.Controls.Add(Me.LabelX7)
        Me.Panel_newCourse.Controls.Add(Me.DateTimeInput1)
        Me.Panel_newCourse.Controls.Add(Me.ComboBoxEx_Room)
        Me.Panel_newCourse.Controls.Add(Me.TextBoxX_CourseId2)
        Me.Panel_newCourse.Controls.Add(Me.TextBoxX_CourseName2)
        Me.Panel_newCourse.Controls.Add(Me.LabelX5)
        Me.Panel_newCourse.Controls.Add(Me.LabelX6)
        Me.Panel_newCourse.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_newCourse, resources.GetString("Panel_newCourse.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_newCourse, CType(resources.GetObject("Panel_newCourse.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_newCourse, resources.GetString("Panel_newCourse.HelpString"))
        Me.Panel_newCourse.Name = "Panel_newCourse"
        Me.HelpProvider1.SetShowHelp(Me.Panel_newCourse, CType(resources.GetObject("Panel_newCourse.ShowHelp"), Boolean))
        '
        'TextBoxX_Description
        '
        resources.ApplyResources(Me.TextBoxX_Description, "TextBoxX_Description")
        Me.TextBoxX_Description.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Description.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Description.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Description.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Description.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Description.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Description.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Description.ButtonCustom.Text = resources.GetString("TextBoxX_Description.ButtonCustom.Text")
        Me.TextBoxX_Description.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Description.ButtonCustom.Tooltip")
        Me.TextBoxX_Description.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Description.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Description.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Description.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Description.ButtonCustom2.Text = resources.GetString("TextBoxX_Description.ButtonCustom2.Text")
        Me.TextBoxX_Description.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Description.ButtonCustom2.Tooltip")
        Me.TextBoxX_Description.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Description.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_Description, resources.GetString("TextBoxX_Description.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_Description, CType(resources.GetObject("TextBoxX_Description.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_Description, resources.GetString("TextBoxX_Description.HelpString"))
        Me.TextBoxX_Description.Name = "TextBoxX_Description"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_Description, CType(resources.GetObject("TextBoxX_Description.ShowHelp"), Boolean))
        '
        'LabelX11
        '
        resources.ApplyResources(Me.LabelX11, "LabelX11")
        Me.LabelX11.BackColor = System.Drawing.Color.White
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX11, resources.GetString("LabelX11.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX11, CType(resources.GetObject("LabelX11.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX11, resources.GetString("LabelX11.HelpString"))
        Me.LabelX11.Name = "LabelX11"
        Me.HelpProvider1.SetShowHelp(Me.LabelX11, CType(resources.GetObject("LabelX11.ShowHelp"), Boolean))
        Me.LabelX11.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX10
        '
        resources.ApplyResources(Me.LabelX10, "LabelX10")
        Me.LabelX10.BackColor = System.Drawing.Color.White
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX10, resources.GetString("LabelX10.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX10, CType(resources.GetObject("LabelX10.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX10, resources.GetString("LabelX10.HelpString"))
        Me.LabelX10.Name = "LabelX10"
        Me.HelpProvider1.SetShowHelp(Me.LabelX10, CType(resources.GetObject("LabelX10.ShowHelp"), Boolean))
        '
        'TextBoxX_End
        '
        resources.ApplyResources(Me.TextBoxX_End, "TextBoxX_End")
        Me.TextBoxX_End.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_End.Border.Class = "TextBoxBorder"
        Me.TextBoxX_End.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_End.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_End.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_End.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_End.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_End.ButtonCustom.Text = resources.GetString("TextBoxX_End.ButtonCustom.Text")
        Me.TextBoxX_End.ButtonCustom.Tooltip = resources.GetString("TextBoxX_End.ButtonCustom.Tooltip")
        Me.TextBoxX_End.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_End.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_End.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_End.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_End.ButtonCustom2.Text = resources.GetString("TextBoxX_End.ButtonCustom2.Text")
        Me.TextBoxX_End.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_End.ButtonCustom2.Tooltip")
        Me.TextBoxX_End.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_End.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_End, resources.GetString("TextBoxX_End.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_End, CType(resources.GetObject("TextBoxX_End.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_End, resources.GetString("TextBoxX_End.HelpString"))
        Me.TextBoxX_End.Name = "TextBoxX_End"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_End, CType(resources.GetObject("TextBoxX_End.ShowHelp"), Boolean))
        '
        'TextBoxX_Start
        '
        resources.ApplyResources(Me.TextBoxX_Start, "TextBoxX_Start")
        Me.TextBoxX_Start.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Start.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Start.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Start.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Start.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Start.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Start.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Start.ButtonCustom.Text = resources.GetString("TextBoxX_Start.ButtonCustom.Text")
        Me.TextBoxX_Start.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Start.ButtonCustom.Tooltip")
        Me.TextBoxX_Start.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Start.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Start.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Start.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Start.ButtonCustom2.Text = resources.GetString("TextBoxX_Start.ButtonCustom2.Text")
        Me.TextBoxX_Start.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Start.ButtonCustom2.Tooltip")
        Me.TextBoxX_Start.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Start.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_Start, resources.GetString("TextBoxX_Start.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_Start, CType(resources.GetObject("TextBoxX_Start.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_Start, resources.GetString("TextBoxX_Start.HelpString"))
        Me.TextBoxX_Start.Name = "TextBoxX_Start"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_Start, CType(resources.GetObject("TextBoxX_Start.ShowHelp"), Boolean))
        '
        'LabelX8
        '
        resources.ApplyResources(Me.LabelX8, "LabelX8")
        Me.LabelX8.BackColor = System.Drawing.Color.White
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX8, resources.GetString("LabelX8.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX8, CType(resources.GetObject("LabelX8.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX8, resources.GetString("LabelX8.HelpString"))
        Me.LabelX8.Name = "LabelX8"
        Me.HelpProvider1.SetShowHelp(Me.LabelX8, CType(resources.GetObject("LabelX8.ShowHelp"), Boolean))
        Me.LabelX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX7
        '
        resources.ApplyResources(Me.LabelX7, "LabelX7")
        Me.LabelX7.BackColor = System.Drawing.Color.White
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX7, resources.GetString("LabelX7.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX7, CType(resources.GetObject("LabelX7.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX7, resources.GetString("LabelX7.HelpString"))
        Me.LabelX7.Name = "LabelX7"
        Me.HelpProvider1.SetShowHelp(Me.LabelX7, CType(resources.GetObject("LabelX7.ShowHelp"), Boolean))
        Me.LabelX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'DateTimeInput1
        '
        resources.ApplyResources(Me.DateTimeInput1, "DateTimeInput1")
        '
        '
        '
        Me.DateTimeInput1.BackColor = System.Drawing.Color.White
        Me.DateTimeInput1.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.DateTimeInput1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput1.ButtonClear.DisplayPosition = CType(resources.GetObject("DateTimeInput1.ButtonClear.DisplayPosition"), Integer)
        Me.DateTimeInput1.ButtonClear.Image = CType(resources.GetObject("DateTimeInput1.ButtonClear.Image"), System.Drawing.Image)
        Me.DateTimeInput1.ButtonClear.Text = resources.GetString("DateTimeInput1.ButtonClear.Text")
        Me.DateTimeInput1.ButtonClear.Tooltip = resources.GetString("DateTimeInput1.ButtonClear.Tooltip")
        Me.DateTimeInput1.ButtonCustom.DisplayPosition = CType(resources.GetObject("DateTimeInput1.ButtonCustom.DisplayPosition"), Integer)
        Me.DateTimeInput1.ButtonCustom.Image = CType(resources.GetObject("DateTimeInput1.ButtonCustom.Image"), System.Drawing.Image)
        Me.DateTimeInput1.ButtonCustom.Text = resources.GetString("DateTimeInput1.ButtonCustom.Text")
        Me.DateTimeInput1.ButtonCustom.Tooltip = resources.GetString("DateTimeInput1.ButtonCustom.Tooltip")
        Me.DateTimeInput1.ButtonCustom2.DisplayPosition = CType(resources.GetObject("DateTimeInput1.ButtonCustom2.DisplayPosition"), Integer)
        Me.DateTimeInput1.ButtonCustom2.Image = CType(resources.GetObject("DateTimeInput1.ButtonCustom2.Image"), System.Drawing.Image)
        Me.DateTimeInput1.ButtonCustom2.Text = resources.GetString("DateTimeInput1.ButtonCustom2.Text")
        Me.DateTimeInput1.ButtonCustom2.Tooltip = resources.GetString("DateTimeInput1.ButtonCustom2.Tooltip")
        Me.DateTimeInput1.ButtonDropDown.DisplayPosition = CType(resources.GetObject("DateTimeInput1.ButtonDropDown.DisplayPosition"), Integer)
        Me.DateTimeInput1.ButtonDropDown.Image = CType(resources.GetObject("DateTimeInput1.ButtonDropDown.Image"), System.Drawing.Image)
        Me.DateTimeInput1.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.DateTimeInput1.ButtonDropDown.Text = resources.GetString("DateTimeInput1.ButtonDropDown.Text")
        Me.DateTimeInput1.ButtonDropDown.Tooltip = resources.GetString("DateTimeInput1.ButtonDropDown.Tooltip")
        Me.DateTimeInput1.ButtonDropDown.Visible = True
        Me.DateTimeInput1.ButtonFreeText.DisplayPosition = CType(resources.GetObject("DateTimeInput1.ButtonFreeText.DisplayPosition"), Integer)
        Me.DateTimeInput1.ButtonFreeText.Image = CType(resources.GetObject("DateTimeInput1.ButtonFreeText.Image"), System.Drawing.Image)
        Me.DateTimeInput1.ButtonFreeText.Text = resources.GetString("DateTimeInput1.ButtonFreeText.Text")
        Me.DateTimeInput1.ButtonFreeText.Tooltip = resources.GetString("DateTimeInput1.ButtonFreeText.Tooltip")
        Me.DateTimeInput1.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.DateTimeInput1, resources.GetString("DateTimeInput1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.DateTimeInput1, CType(resources.GetObject("DateTimeInput1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.DateTimeInput1, resources.GetString("DateTimeInput1.HelpString"))
        Me.DateTimeInput1.IsPopupCalendarOpen = False
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.AnnuallyMarkedDates = CType(resources.GetObject("DateTimeInput1.MonthCalendar.AnnuallyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DateTimeInput1.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput1.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.DateTimeInput1.MonthCalendar.Category = resources.GetString("DateTimeInput1.MonthCalendar.Category")
        Me.DateTimeInput1.MonthCalendar.ClearButtonVisible = True
        Me.DateTimeInput1.MonthCalendar.CommandParameter = resources.GetObject("DateTimeInput1.MonthCalendar.CommandParameter")
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.DateTimeInput1.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput1.MonthCalendar.DayNames = CType(resources.GetObject("DateTimeInput1.MonthCalendar.DayNames"), String())
        Me.DateTimeInput1.MonthCalendar.Description = resources.GetString("DateTimeInput1.MonthCalendar.Description")
        Me.DateTimeInput1.MonthCalendar.DisplayMonth = New Date(2011, 5, 1, 0, 0, 0, 0)
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.MarkedDates = CType(resources.GetObject("DateTimeInput1.MonthCalendar.MarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.MonthlyMarkedDates = CType(resources.GetObject("DateTimeInput1.MonthCalendar.MonthlyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput1.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.DateTimeInput1.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput1.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.DateTimeInput1.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput1.MonthCalendar.Tag = resources.GetString("DateTimeInput1.MonthCalendar.Tag")
        Me.DateTimeInput1.MonthCalendar.Text = resources.GetString("DateTimeInput1.MonthCalendar.Text")
        Me.DateTimeInput1.MonthCalendar.TodayButtonVisible = True
        Me.DateTimeInput1.MonthCalendar.Tooltip = resources.GetString("DateTimeInput1.MonthCalendar.Tooltip")
        Me.DateTimeInput1.MonthCalendar.WeeklyMarkedDays = CType(resources.GetObject("DateTimeInput1.MonthCalendar.WeeklyMarkedDays"), System.DayOfWeek())
        Me.DateTimeInput1.Name = "DateTimeInput1"
        Me.HelpProvider1.SetShowHelp(Me.DateTimeInput1, CType(resources.GetObject("DateTimeInput1.ShowHelp"), Boolean))
        Me.DateTimeInput1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ComboBoxEx_Room
        '
        resources.ApplyResources(Me.ComboBoxEx_Room, "ComboBoxEx_Room")
        Me.ComboBoxEx_Room.DisplayMember = "Text"
        Me.ComboBoxEx_Room.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx_Room.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx_Room.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx_Room.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ComboBoxEx_Room, resources.GetString("ComboBoxEx_Room.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ComboBoxEx_Room, CType(resources.GetObject("ComboBoxEx_Room.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ComboBoxEx_Room, resources.GetString("ComboBoxEx_Room.HelpString"))
        Me.ComboBoxEx_Room.Name = "ComboBoxEx_Room"
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxEx_Room, CType(resources.GetObject("ComboBoxEx_Room.ShowHelp"), Boolean))
        Me.ComboBoxEx_Room.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_CourseId2
        '
        resources.ApplyResources(Me.TextBoxX_CourseId2, "TextBoxX_CourseId2")
        Me.TextBoxX_CourseId2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_CourseId2.Border.Class = "TextBoxBorder"
        Me.TextBoxX_CourseId2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_CourseId2.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseId2.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_CourseId2.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_CourseId2.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseId2.ButtonCustom.Text = resources.GetString("TextBoxX_CourseId2.ButtonCustom.Text")
        Me.TextBoxX_CourseId2.ButtonCustom.Tooltip = resources.GetString("TextBoxX_CourseId2.ButtonCustom.Tooltip")
        Me.TextBoxX_CourseId2.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseId2.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_CourseId2.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_CourseId2.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseId2.ButtonCustom2.Text = resources.GetString("TextBoxX_CourseId2.ButtonCustom2.Text")
        Me.TextBoxX_CourseId2.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_CourseId2.ButtonCustom2.Tooltip")
        Me.TextBoxX_CourseId2.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_CourseId2.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_CourseId2, resources.GetString("TextBoxX_CourseId2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_CourseId2, CType(resources.GetObject("TextBoxX_CourseId2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_CourseId2, resources.GetString("TextBoxX_CourseId2.HelpString"))
        Me.TextBoxX_CourseId2.Name = "TextBoxX_CourseId2"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_CourseId2, CType(resources.GetObject("TextBoxX_CourseId2.ShowHelp"), Boolean))
        '
        'TextBoxX_CourseName2
        '
        resources.ApplyResources(Me.TextBoxX_CourseName2, "TextBoxX_CourseName2")
        Me.TextBoxX_CourseName2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_CourseName2.Border.Class = "TextBoxBorder"
        Me.TextBoxX_CourseName2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_CourseName2.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseName2.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_CourseName2.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_CourseName2.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseName2.ButtonCustom.Text = resources.GetString("TextBoxX_CourseName2.ButtonCustom.Text")
        Me.TextBoxX_CourseName2.ButtonCustom.Tooltip = resources.GetString("TextBoxX_CourseName2.ButtonCustom.Tooltip")
        Me.TextBoxX_CourseName2.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_CourseName2.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_CourseName2.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_CourseName2.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_CourseName2.ButtonCustom2.Text = resources.GetString("TextBoxX_CourseName2.ButtonCustom2.Text")
        Me.TextBoxX_CourseName2.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_CourseName2.ButtonCustom2.Tooltip")
        Me.TextBoxX_CourseName2.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_CourseName2.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.TextBoxX_CourseName2, resources.GetString("TextBoxX_CourseName2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBoxX_CourseName2, CType(resources.GetObject("TextBoxX_CourseName2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBoxX_CourseName2, resources.GetString("TextBoxX_CourseName2.HelpString"))
        Me.TextBoxX_CourseName2.Name = "TextBoxX_CourseName2"
        Me.HelpProvider1.SetShowHelp(Me.TextBoxX_CourseName2, CType(resources.GetObject("TextBoxX_CourseName2.ShowHelp"), Boolean))
        '
        'LabelX5
        '
        resources.ApplyResources(Me.LabelX5, "LabelX5")
        Me.LabelX5.BackColor = System.Drawing.Color.White
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX5, resources.GetString("LabelX5.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX5, CType(resources.GetObject("LabelX5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX5, resources.GetString("LabelX5.HelpString"))
        Me.LabelX5.Name = "LabelX5"
        Me.HelpProvider1.SetShowHelp(Me.LabelX5, CType(resources.GetObject("LabelX5.ShowHelp"), Boolean))
        Me.LabelX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX6
        '
        resources.ApplyResources(Me.LabelX6, "LabelX6")
        Me.LabelX6.BackColor = System.Drawing.Color.White
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX6, resources.GetString("LabelX6.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX6, CType(resources.GetObject("LabelX6.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX6, resources.GetString("LabelX6.HelpString"))
        Me.LabelX6.Name = "LabelX6"
        Me.HelpProvider1.SetShowHelp(Me.LabelX6, CType(resources.GetObject("LabelX6.ShowHelp"), Boolean))
        Me.LabelX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_M_Del
        '
        resources.ApplyResources(Me.ButtonX_M_Del, "ButtonX_M_Del")
        Me.ButtonX_M_Del.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_M_Del.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX_M_Del, resources.GetString("ButtonX_M_Del.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX_M_Del, CType(resources.GetObject("ButtonX_M_Del.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX_M_Del, resources.GetString("ButtonX_M_Del.HelpString"))
        Me.ButtonX_M_Del.Name = "ButtonX_M_Del"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX_M_Del, CType(resources.GetObject("ButtonX_M_Del.ShowHelp"), Boolean))
        Me.ButtonX_M_Del.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX_M_Add
        '
        resources.ApplyResources(Me.ButtonX_M_Add, "ButtonX_M_Add")
        Me.ButtonX_M_Add.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_M_Add.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX_M_Add, resources.GetString("ButtonX_M_Add.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX_M_Add, CType(resources.GetObject("ButtonX_M_Add.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX_M_Add, resources.GetString("ButtonX_M_Add.HelpString"))
        Me.ButtonX_M_Add.Name = "ButtonX_M_Add"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX_M_Add, CType(resources.GetObject("ButtonX_M_Add.ShowHelp"), Boolean))
        Me.ButtonX_M_Add.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX9
        '
        resources.ApplyResources(Me.LabelX9, "LabelX9")
        Me.LabelX9.BackColor = System.Drawing.Color.White
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX9, resources.GetString("LabelX9.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX9, CType(resources.GetObject("LabelX9.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX9, resources.GetString("LabelX9.HelpString"))
        Me.LabelX9.Name = "LabelX9"
        Me.HelpProvider1.SetShowHelp(Me.LabelX9, CType(resources.GetObject("LabelX9.ShowHelp"), Boolean))
        Me.LabelX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ListBox_Member
        '
        resources.ApplyResources(Me.ListBox_Member, "ListBox_Member")
        Me.ListBox_Member.BackColor = System.Drawing.Color.White
        Me.ListBox_Member.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox_Member.ForeColor = System.Drawing.Color.Black
        Me.ListBox_Member.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListBox_Member, resources.GetString("ListBox_Member.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ListBox_Member, CType(resources.GetObject("ListBox_Member.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ListBox_Member, resources.GetString("ListBox_Member.HelpString"))
        Me.ListBox_Member.Name = "ListBox_Member"
        Me.HelpProvider1.SetShowHelp(Me.ListBox_Member, CType(resources.GetObject("ListBox_Member.ShowHelp"), Boolean))
        '
        'Panel_Member
        '
        resources.ApplyResources(Me.Panel_Member, "Panel_Member")
        Me.Panel_Member.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Member.Controls.Add(Me.LabelX9)
        Me.Panel_Member.Controls.Add(Me.ListBox_Member)
        Me.Panel_Member.Controls.Add(Me.ButtonX_M_Add)
        Me.Panel_Member.Controls.Add(Me.ButtonX_M_Del)
        Me.Panel_Member.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_Member, resources.GetString("Panel_Member.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_Member, CType(resources.GetObject("Panel_Member.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_Member, resources.GetString("Panel_Member.HelpString"))
        Me.Panel_Member.Name = "Panel_Member"
        Me.HelpProvider1.SetShowHelp(Me.Panel_Member, CType(resources.GetObject("Panel_Member.ShowHelp"), Boolean))
        '
        'Panel_Doc
        '
        resources.ApplyResources(Me.Panel_Doc, "Panel_Doc")
        Me.Panel_Doc.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Doc.Controls.Add(Me.ListBox_Doc)
        Me.Panel_Doc.Controls.Add(Me.ButtonX_Del)
        Me.Panel_Doc.Controls.Add(Me.LabelX12)
        Me.Panel_Doc.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.Panel_Doc, resources.GetString("Panel_Doc.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel_Doc, CType(resources.GetObject("Panel_Doc.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel_Doc, resources.GetString("Panel_Doc.HelpString"))
        Me.Panel_Doc.Name = "Panel_Doc"
        Me.HelpProvider1.SetShowHelp(Me.Panel_Doc, CType(resources.GetObject("Panel_Doc.ShowHelp"), Boolean))
        '
        'ListBox_Doc
        '
        resources.ApplyResources(Me.ListBox_Doc, "ListBox_Doc")
        Me.ListBox_Doc.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListBox_Doc.Border.Class = "ListViewBorder"
        Me.ListBox_Doc.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListBox_Doc.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListBox_Doc.DisabledBackColor = System.Drawing.Color.Empty
        Me.ListBox_Doc.ForeColor = System.Drawing.Color.Black
        Me.ListBox_Doc.FullRowSelect = True
        Me.ListBox_Doc.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.HelpProvider1.SetHelpKeyword(Me.ListBox_Doc, resources.GetString("ListBox_Doc.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ListBox_Doc, CType(resources.GetObject("ListBox_Doc.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ListBox_Doc, resources.GetString("ListBox_Doc.HelpString"))
        Me.ListBox_Doc.MultiSelect = False
        Me.ListBox_Doc.Name = "ListBox_Doc"
        Me.HelpProvider1.SetShowHelp(Me.ListBox_Doc, CType(resources.GetObject("ListBox_Doc.ShowHelp"), Boolean))
        Me.ListBox_Doc.UseCompatibleStateImageBehavior = False
        Me.ListBox_Doc.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ButtonX_Del
        '
        resources.ApplyResources(Me.ButtonX_Del, "ButtonX_Del")
        Me.ButtonX_Del.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Del.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonX_Del, resources.GetString("ButtonX_Del.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonX_Del, CType(resources.GetObject("ButtonX_Del.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonX_Del, resources.GetString("ButtonX_Del.HelpString"))
        Me.ButtonX_Del.Name = "ButtonX_Del"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX_Del, CType(resources.GetObject("ButtonX_Del.ShowHelp"), Boolean))
        Me.ButtonX_Del.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX12
        '
        resources.ApplyResources(Me.LabelX12, "LabelX12")
        Me.LabelX12.BackColor = System.Drawing.Color.White
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.LabelX12, resources.GetString("LabelX12.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.LabelX12, CType(resources.GetObject("LabelX12.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.LabelX12, resources.GetString("LabelX12.HelpString"))
        Me.LabelX12.Name = "LabelX12"
        Me.HelpProvider1.SetShowHelp(Me.LabelX12, CType(resources.GetObject("LabelX12.ShowHelp"), Boolean))
        Me.LabelX12.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'FormPDFDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel_Doc)
        Me.Controls.Add(Me.Panel_Member)
        Me.Controls.Add(Me.Panel_newCourse)
        Me.Controls.Add(Me.Panel_Course)
        Me.Controls.Add(Me.CheckBoxX_newCourse)
        Me.Controls.Add(Me.Panel_Opion)
        Me.Controls.Add(Me.Panel_Footer)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPDFDialog"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Panel_Footer.ResumeLayout(False)
        Me.Panel_Footer.PerformLayout()
        Me.Panel_Opion.ResumeLayout(False)
        Me.Panel_Course.ResumeLayout(False)
        Me.Panel_newCourse.ResumeLayout(False)
        Me.Panel_newCourse.PerformLayout()
        CType(Me.DateTimeInput1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Member.ResumeLayout(False)
        Me.Panel_Doc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
