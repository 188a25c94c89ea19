Partial Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents ComboItem_Slide As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Handout As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Note As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Outline As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_Page9 As DevComponents.Editors.ComboItem
    Friend WithEvents Panel_Footer As System.Windows.Forms.Panel
    Friend WithEvents Panel_Opion As System.Windows.Forms.Panel
    Friend WithEvents Panel_Doc As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ListBox_Doc As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ComboItem_SlideHyper As DevComponents.Editors.ComboItem
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_Hidden As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ComboBoxEx_Mode As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx_Page As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents CheckBoxX_Preview As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_frame As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_WebOptimize As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_Print As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_DocName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_Bookmark As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ListBox_Member As Windows.Forms.ListBox
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel_Member As Windows.Forms.Panel
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_CourseName2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX_CourseId2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ComboBoxEx_Room As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_Start As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX_End As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_Description As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Panel_newCourse As Windows.Forms.Panel
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_CourseName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX_CourseId As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Panel_Course As Windows.Forms.Panel
    Friend WithEvents CheckBoxX_newCourse As DevComponents.DotNetBar.Controls.CheckBoxX

    Private keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    Private tbl_roomname(100) As String
    Private tbl_roomid(100) As String
    Private tbl_memberid(2000) As String
    Private tbl_membername(2000) As String
    Private tbl_providerid(2000) As String
    Private tbl_providername(2000) As String
    Friend tbl_userid(2000) As String
    Friend tbl_username(2000) As String
    Private tbl_doc_file(100) As String
    Private tbl_doc_flag(100) As String
    Private tbl_doc_name(100) As String
    Private server_Url As String = ""
    Private server_user As String = ""
    Private server_pass As String = ""
    Private init_sw As Boolean = False
    Friend update_date As String = ""
    Friend link_id As String = ""

    Public Sub New()
        Common.setLocale()
        InitializeComponent()
    End Sub
End Class
