' Declares the controls and per-dialog state of a Metro-style form, and releases its component
' container on disposal. Each control field is WithEvents, so any handler with a Handles clause on
' it is attached whenever the field is assigned. The state fields start as Nothing or zero and are
' filled by code outside these declarations. Dispose frees the container before the base form
' tears down its own window.
Imports System.Web
Imports Microsoft.Win32
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that reassigning the field moves Handles-clause event handlers to the
    ''' new control rather than leaving them on the old one.
    ''' </summary>
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_CourseName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx_Mode As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents CheckBoxX_Preview As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_WebOptimize As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_Print As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel_Footer As System.Windows.Forms.Panel
    Friend WithEvents Panel_Opion As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxX_newCourse As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Panel_Course As System.Windows.Forms.Panel
    Friend WithEvents Panel_newCourse As System.Windows.Forms.Panel
    Friend WithEvents TextBoxX_CourseId2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX_CourseName2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents ComboBoxEx_Room As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ListBox_Member As System.Windows.Forms.ListBox
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_Start As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_End As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Panel_Member As System.Windows.Forms.Panel
    Friend WithEvents TextBoxX_Description As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel_Doc As System.Windows.Forms.Panel
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_DocName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Despite the ListBox in its name, this field holds a ListViewEx, so code using it must go
    ''' through list view items and columns rather than ListBox members.
    ''' </summary>
    Friend WithEvents ListBox_Doc As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBoxX_CourseId As DevComponents.DotNetBar.Controls.TextBoxX

    ''' <summary>
    ''' Stays Nothing until some code assigns it, so any member access before that raises a
    ''' NullReferenceException.
    ''' </summary>
    Private regkey As RegistryKey
    ''' <summary>
    ''' Public, so code outside the class can assign it; this declaration leaves it Nothing.
    ''' </summary>
    Public frm As FormMeeting
    ''' <summary>
    ''' These public strings default to Nothing, so comparisons on them should allow for Nothing.
    ''' </summary>
    Public event_id As String
    Public event_roomid As String
    Public event_users As String
    ''' <summary>
    ''' The counters default to zero until assigned; only the user count is Public, so it alone can
    ''' be read or set from outside the class.
    ''' </summary>
    Private tbl_room_max As Integer
    Private tbl_member_max As Integer
    Private tbl_provider_max As Integer
    Public tbl_user_max As Integer
    Private tbl_doc_max As Integer
    Private target_path As String

    ''' <summary>
    ''' Both tables start as Nothing and must be created with New before any item is added.
    ''' </summary>
    Private users_hash As Hashtable
    Private users_hashx As Hashtable

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's Dispose run even if disposing the container throws.
        Try
            ' When called from a finalizer, disposing is False and the managed components are left
            ' alone; components may also still be Nothing, so it is checked first.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
