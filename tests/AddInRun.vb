Imports System.Reflection
Imports OfficeHost

''' <summary>
''' What the Excel, Word and PowerPoint runs share: the add-in gets its shared state as a new Office
''' process has it, then starts in the host stand-in on the UI thread; the host's window is handed to
''' the test, every other form to <c>other</c>.
''' </summary>
Public MustInherit Class AddInRun(Of THost As AddInHost)
    Public Host As THost
    Public ReadOnly Ui As New UiRunner
    Private window As Form

    ''' <param name="start">starts the host (setting Host), opens the document and gives the host's window</param>
    Protected Sub Run(addIn As Assembly, start As Func(Of Form), test As Action, other As Func(Of Form, Boolean))
        FreshAddIn(addIn)
        Ui.Run(Sub()
                   window = start()
                   Application.Run(window)
               End Sub,
               Function(f)
                   If TypeOf f Is RibbonWindow Then
                       test()
                       Return False
                   End If
                   Return other IsNot Nothing AndAlso other(f)
               End Function)
    End Sub

    ''' <summary>A click on the ribbon control of that name, as the host raises it.</summary>
    Public Sub Click(name As String)
        UiRunner.Raise(UiRunner.Find(Of Control)(window, name), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A gated job's click, raised behind the licence check that keeps its button disabled.</summary>
    Public Sub ClickBehindLicence(button As Microsoft.Office.Tools.Ribbon.RibbonButton)
        Host.Run(AddressOf button.RaiseClick)
    End Sub

    ''' <summary>The shared fields of the add-in's classes, as a new process has them.</summary>
    Private Shared Sub FreshAddIn(addIn As Assembly)
        For Each t As Type In addIn.GetTypes()
            If t.Namespace = t.Assembly.GetName().Name & ".My" OrElse t.ContainsGenericParameters Then Continue For
            For Each f As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not f.IsLiteral AndAlso Not f.IsInitOnly Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
            Next
            If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
        Next
    End Sub
End Class
