''' <summary>
''' List dialog: double-clicking a selected item closes it with OK; the constructor applies the
''' registry UI locale before building controls.
''' </summary>
Public Class DialogServer

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        setLocale()
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex = -1 Then
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
