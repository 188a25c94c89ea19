' Shows a PDF document in a two-page spread layout without a rendering progress display. When the
' document is protected, it asks for the password through FormPassword.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Interactions
Imports O2S.Components.PDFView4NET.PluginFramework
Imports System.Text

Public Class FormPDFView

    Private Const PDFView4NET_SerialNumber As String = "PDFVIEW4NET-SERIAL-PLACEHOLDER"

    Public Sub New()
        ' setLocale runs before InitializeComponent, so whatever it sets is already in effect when
        ' the designer-created controls are built.
        Call setLocale()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()


        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。

    End Sub

    Private Sub FormPDFView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PdfPageView1.PageDisplayLayout = PDFPageDisplayLayout.SpreadsView
        PdfPageView1.RenderingProgressDisplay = PDFRenderingProgressDisplayMode.None
    End Sub

    ''' <summary>
    ''' Cancelling the dialog or leaving the text empty cancels opening the document. Otherwise the
    ''' typed text is passed as UTF-8 bytes.
    ''' </summary>
    Private Sub PdfDocument1_PasswordRequired(ByVal sender As Object, ByVal e As PasswordRequiredEventArgs) Handles PdfDocument1.PasswordRequired
        Using frmPassword As New FormPassword
            If frmPassword.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If frmPassword.TextBoxX1.Text = "" Then
                    e.Cancel = True
                Else
                    e.Password = System.Text.Encoding.UTF8.GetBytes(frmPassword.TextBoxX1.Text)
                End If
            Else
                e.Cancel = True
            End If
        End Using
    End Sub

End Class
