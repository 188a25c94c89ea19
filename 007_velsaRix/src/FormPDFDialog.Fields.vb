' Keeps the dialog's lookup tables, server settings and state flags, and maps integer results from
' a document API to resource messages. Ids and names sit in parallel fixed-size arrays that share
' an index.
Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Dim keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

    Dim docuWorks_install As Boolean = False

    ''' <summary>
    ''' Paired with tbl_roomid by index; a bound of 100 gives 101 slots, 0 through 100.
    ''' </summary>
    Dim tbl_roomname(100) As String
    Dim tbl_roomid(100) As String

    ''' <summary>
    ''' The member, provider and user tables likewise pair by index, with 2001 slots each.
    ''' </summary>
    Dim tbl_memberid(2000) As String
    Dim tbl_membername(2000) As String

    Dim tbl_providerid(2000) As String
    Dim tbl_providername(2000) As String

    Public tbl_userid(2000) As String
    Public tbl_username(2000) As String

    Dim tbl_doc_file(100) As String
    Dim tbl_doc_flag(100) As String
    Dim tbl_doc_name(100) As String
    Dim tbl_doc_filename(100) As String

    Dim server_Url As String = ""
    Dim server_user As String = ""
    Dim server_pass As String = ""

    Dim init_sw As Boolean = False
    Public update_date As String = ""
    Public link_id As String = ""

    Public Sub New()
        ' Runs before InitializeComponent, so whatever it sets is already in place while the
        ' designer code builds the controls.
        setLocale()
        InitializeComponent()
    End Sub

    Private Function getDocWorkError(api_result As Integer) As String

        ' Returned for any code not listed below; the checks are separate Ifs rather than ElseIf,
        ' so when several match, the last assignment wins.
        getDocWorkError = My.Resources.MSG_PDFDailog_MSG208

        If api_result = -2147221503 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG209
        End If

        If api_result = -2147024894 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG210
        End If

        If api_result = -2147024816 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG211
        End If

        If api_result = -2147024891 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG212
        End If

        If api_result = -2147024773 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG212
        End If

        If api_result = -2146566139 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG212
        End If

        If api_result = -2147024885 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG213
        End If

        If api_result = -2147024885 Then
            getDocWorkError = My.Resources.MSG_PDFDailog_MSG214
        End If

    End Function

End Class
