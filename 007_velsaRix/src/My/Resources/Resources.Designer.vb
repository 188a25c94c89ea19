Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("velsaRix.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property istudyviewerstudio() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("istudyviewerstudio", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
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
        
        Friend ReadOnly Property MSG_Form1_MSG8() As String
            Get
                Return ResourceManager.GetString("MSG_Form1_MSG8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_Form1_MSG9() As String
            Get
                Return ResourceManager.GetString("MSG_Form1_MSG9", resourceCulture)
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
        
        Friend ReadOnly Property MSG_FormOption_MSG7() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_FormOption_MSG8() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_FormOption_MSG9() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG9", resourceCulture)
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
        
        Friend ReadOnly Property MSG_PDFDailog_MSG200() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG200", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG201() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG201", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG202() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG202", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG203() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG203", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG204() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG204", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG205() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG205", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG206() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG206", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG207() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG207", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG208() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG208", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG209() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG209", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG21() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG210() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG210", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG211() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG211", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG212() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG212", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG213() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG213", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDailog_MSG214() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG214", resourceCulture)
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
        
        Friend ReadOnly Property MSG_PDFDialog_MSG26() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_PDFDialog_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG3", resourceCulture)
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
        
        Friend ReadOnly Property MSG_Users_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_Users_MSG1", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
