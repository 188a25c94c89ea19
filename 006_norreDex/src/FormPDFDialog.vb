<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''レジストリアクセス用変数
    Private regkey As Microsoft.Win32.RegistryKey

    ''所属元フォーム保持用
    Public frm As FormMeeting

    ''MeetingID
    Public event_id As String

    ''Room ID
    Public event_roomid As String

    ''User name
    Public event_users As String

    ''Room名マスター用配列
    Private tbl_room_max As Integer

    ''Member名マスター用配列
    Private tbl_member_max As Integer

    ''Provider名マスター用配列
    Private tbl_provider_max As Integer

    ''User名マスター用配列
    Public tbl_user_max As Integer

    ''Doc名マスター用配列
    Private tbl_doc_max As Integer

    ''Doc名マスター用配列

    ''PDF保存パス
    Private target_path As String

    ''サーバー

    ''最終更新時間

    ''User選択用
    Private users_hash As Hashtable
    ''' <summary>
    ''' Non-generic Hashtables, so keys and values come back as Object and need a cast. Looking up a
    ''' missing key returns Nothing rather than throwing.
    ''' </summary>
    Private users_hashx As Hashtable

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, and managed objects such
            ' as the container must not be touched. The container can also be Nothing if the
            ' designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form always releases its handle and controls, even when
            ' disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
