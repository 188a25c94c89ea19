Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The resources only the Word add-ins read (the rest are in the linked Resources module): the
    '''  names Word gives the heading styles, in the UI culture.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module WordResources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("belroVia.WordResources", GetType(WordResources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>The style of level-1 headings ("Heading 1"); in the heading list, the three-level tree.</summary>
        Friend ReadOnly Property MSG_USERLIST_STYLE9() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_STYLE9", Global.System.Threading.Thread.CurrentThread.CurrentUICulture)
            End Get
        End Property

        '''<summary>The style of level-2 headings ("Heading 2").</summary>
        Friend ReadOnly Property MSG_USERLIST_STYLE10() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_STYLE10", Global.System.Threading.Thread.CurrentThread.CurrentUICulture)
            End Get
        End Property

        '''<summary>The style of level-3 headings ("Heading 3").</summary>
        Friend ReadOnly Property MSG_USERLIST_STYLE11() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_STYLE11", Global.System.Threading.Thread.CurrentThread.CurrentUICulture)
            End Get
        End Property
    End Module
End Namespace
