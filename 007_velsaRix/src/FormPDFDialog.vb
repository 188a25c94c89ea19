' Declares the designer half of a Metro-style dialog form: a Dispose override that releases the
' designer component container, the controls placed on the form, and a group of state fields.
' Every control is a Friend WithEvents field, so Handles clauses elsewhere in the partial class
' can attach to its events. The Public fields form the surface that other code can set before the
' dialog is shown.
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar.Controls
Imports System.Security.Cryptography

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.PDFDocuments
Imports O2S.Components.PDF4NET.PDFFile.Destinations

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws,
        ' so the form's own resources are still released.
        Try
            ' Managed components are disposed only on an explicit Dispose call (disposing True),
            ' not from the finalizer. The Nothing check covers a form whose designer never created
            ' a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind with Handles, and reassigning the field moves those
    ''' handlers to the new control.
    ''' </summary>
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_CourseName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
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
    Friend WithEvents ButtonX_M_Del As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX_M_Add As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_Start As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_End As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Panel_Member As System.Windows.Forms.Panel
    Friend WithEvents TextBoxX_Description As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel_Doc As System.Windows.Forms.Panel
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX_Del As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_DocName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Label_Help As DevComponents.DotNetBar.LabelX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' Despite its name, ListBox_Doc is a ListViewEx, so code using it works with a ListView's item
    ''' and column model rather than a ListBox's.
    ''' </summary>
    Friend WithEvents ListBox_Doc As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBoxX_CourseId As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX_FileName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonX_Add As DevComponents.DotNetBar.ButtonX

    ''' <summary>
    ''' A RegistryKey holds an open handle to a registry key, and that handle stays open until it is
    ''' closed or disposed.
    ''' </summary>
    Dim regkey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Public so the code that creates this dialog can give it a FormMeeting instance to work with.
    ''' </summary>
    Public frm As FormMeeting

    ''' <summary>
    ''' These strings are Nothing until assigned, so readers must allow for Nothing as well as empty
    ''' text.
    ''' </summary>
    Public event_id As String
    Public event_roomid As String
    Public event_users As String

    ''' <summary>
    ''' Integer fields start at zero until code assigns them.
    ''' </summary>
    Dim tbl_room_max As Integer

    Dim tbl_member_max As Integer
    Dim tbl_provider_max As Integer

    Public tbl_user_max As Integer


    Dim tbl_doc_max As Integer


    Dim target_path As String

    Dim oTargetPath As String

    Dim pdf_name As String

    ''' <summary>
    ''' Both Hashtables are Nothing until created with New, and calling Add or an indexer before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Dim users_hash As System.Collections.Hashtable
    Dim users_hashx As System.Collections.Hashtable

End Class
