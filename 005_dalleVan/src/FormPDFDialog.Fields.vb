' Holds the dialog's per-instance state (fixed-size name and id tables, server connection strings,
' a start-up flag and two public strings) and a constructor that applies the locale before
' building the designer controls.
Imports System.Security.Cryptography
Imports microsoft.Office.Interop
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Graphics
Imports DevComponents.DotNetBar
Imports Google.Apis.Calendar.v3.Data
Imports System.Web

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Dim keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    ''' <summary>
    ''' In Visual Basic the number is the last index, so each 100 table holds 101 entries (0 to 100)
    ''' and each 2000 table holds 2001.
    ''' </summary>
    Dim tbl_roomname(100) As String
    Dim tbl_roomid(100) As String
    Dim tbl_memberid(2000) As String
    Dim tbl_membername(2000) As String
    Dim tbl_providerid(2000) As String
    Dim tbl_providername(2000) As String
    Public tbl_userid(2000) As String
    Public tbl_username(2000) As String
    Dim tbl_doc_file(100) As String
    Dim tbl_doc_flag(100) As String
    Dim tbl_doc_name(100) As String

    Dim server_Url As String = ""
    Dim server_user As String = ""
    Dim server_pass As String = ""

    Dim init_sw As Boolean = False

    Public update_date As String = ""

    Public link_id As String = ""

    ''' <summary>
    ''' The locale call comes before InitializeComponent, so the designer's controls are created
    ''' after it has run.
    ''' </summary>
    Public Sub New()

        ''set default dialog locale by registry
        Common.setLocale()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

End Class
