Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  リソースの検索などに使用する、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("norreDex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ico_help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_license() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_license", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_list() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_list", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_preview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_setting() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_setting", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_syncslide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_syncslide", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MSG_AUTOCONFIG_1() As String
            Get
                Return ResourceManager.GetString("MSG_AUTOCONFIG_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ESERVRER_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_ESERVRER_REQ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG10() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_GoogleCal_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_GoogleCal_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_GoogleCal_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_GoogleCal_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LIC_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LIC_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LIC_ERROR3() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG1X() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG1X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_MSG7() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICFORM_TITLE() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Meeting_Place() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_Place", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Meeting_Priv() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_Priv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Meeting_URL() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_URL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OPTION_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OPTION_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OPTION_ERROR4() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OPTION_ERROR5() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OPTION_ERROR6() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_DocID() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_DocID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG10() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG11() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG12() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG13() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG14() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG15() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG16() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG17() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG18() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG19() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG20() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG21() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG22() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG23() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG24() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG25() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG26() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG27() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG7() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG8() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG9() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDialog_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDialog_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDialog_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Ribon1_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Ribon1_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Ribon1_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SEND_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_ERROR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SEND_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_ERROR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERLIST_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Users_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_Users_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SLIDE() As String
            Get
                Return ResourceManager.GetString("TEXT_SLIDE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_BOOKMARK() As String
            Get
                Return ResourceManager.GetString("TITLE_BOOKMARK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SELECT_FOLDER() As String
            Get
                Return ResourceManager.GetString("TITLE_SELECT_FOLDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SETTING_OPTION() As String
            Get
                Return ResourceManager.GetString("TITLE_SETTING_OPTION", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
