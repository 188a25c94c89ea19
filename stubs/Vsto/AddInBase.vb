' Plain stand-in of the VSTO runtime (Microsoft.Office.Tools): the base an add-in's ThisAddIn inherits.
' The host stand-in (stubs/OfficeHost) drives the life cycle through the Host* members, in the order
' Office does: Initialize and the data bindings, the ribbons and their Load, then Startup; Shutdown last.
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    ''' <summary>What the add-in asks of its host's factory: the ribbons and the task panes.</summary>
    Public MustInherit Class Factory
        Private ReadOnly ribbons As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return ribbons
        End Function

        Public Function CreateCustomTaskPaneCollection(host As Object, hostCookie As String, identifier As String, cookie As String, container As Object) As CustomTaskPaneCollection
            Dim panes As New CustomTaskPaneCollection
            TaskPaneCollections.Add(panes)
            Return panes
        End Function

        Public Function CreateSmartTagCollection(host As Object, hostCookie As String, identifier As String, cookie As String, container As Object) As SmartTagCollection
            Return New SmartTagCollection
        End Function

        ''' <summary>The collections made, so that the host can dock their panes.</summary>
        Public ReadOnly Property TaskPaneCollections As New List(Of CustomTaskPaneCollection)
    End Class

    ''' <summary>Cached data of a document; an add-in has none, so DataHost stays Nothing here.</summary>
    Public Interface ICachedDataHost
        ReadOnly Property IsCacheInitialized As Boolean
        Sub FillCachedData(host As Object)
        Sub StartCaching(host As Object, memberName As String)
        Sub StopCaching(host As Object, memberName As String)
        Function IsCached(host As Object, memberName As String) As Boolean
        Function NeedsFill(host As Object, memberName As String) As Boolean
    End Interface

    Public MustInherit Class AddInBase
        Implements ISupportInitialize

        Private ReadOnly services As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Factory, serviceProvider As IServiceProvider, primaryCookie As String, identifier As String)
            services = serviceProvider
        End Sub

        Protected ReadOnly Property DataHost As ICachedDataHost
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>The host's object of that type (the Application), from the host's service provider.</summary>
        Protected Function GetHostItem(Of T)(type As Type, cookie As String) As T
            Return CType(services.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Builds every ribbon class of the add-in's assembly that is not built yet.</summary>
        Protected Overridable Function CreateRibbonObjects() As RibbonBase()
            Dim made As New List(Of RibbonBase)
            For Each t As Type In Me.GetType().Assembly.GetTypes()
                If t.IsSubclassOf(GetType(RibbonBase)) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                    made.Add(CType(Activator.CreateInstance(t), RibbonBase))
                End If
            Next
            Return made.ToArray()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Sub HostInitialize()
            Initialize()
            InitializeDataBindings()
        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Function HostCreateRibbons() As RibbonBase()
            Return CreateRibbonObjects()
        End Function

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Sub HostStartup()
            FinishInitialization()
        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Sub HostShutdown()
            OnShutdown()
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    ''' <summary>The factory Excel hands an add-in.</summary>
    Public Class ApplicationFactory
        Inherits Microsoft.Office.Tools.Factory
    End Class

End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    ''' <summary>Marks the class the host builds first.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(order As Integer)
            Me.Order = order
        End Sub

        Public ReadOnly Property Order As Integer
    End Class

End Namespace
