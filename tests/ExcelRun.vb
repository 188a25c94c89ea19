Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel
Imports OfficeHost

''' <summary>
''' An Excel add-in (005 unless another is given) started in the host stand-in as Excel starts it,
''' on a fresh copy of tests/data/Book1.xlsx: the host's window is handed to the test on the UI
''' thread, every other form to <c>other</c>. Each start gets the add-in's shared state as a new Excel process has it.
''' </summary>
Public Class ExcelRun
    Public Shared ReadOnly Book As String = IO.Path.Combine(IO.Path.GetTempPath(), "Book1.xlsx")
    Public Host As ExcelHost
    Public ReadOnly Ui As New UiRunner

    ''' <param name="prepare">changes the workbook (through Excel's objects) before the start</param>
    Public Sub New(version As String, window As Action(Of ExcelRun), Optional other As Func(Of Form, Boolean) = Nothing, Optional prepare As Action(Of Excel.Workbook) = Nothing, Optional addIn As Assembly = Nothing)
        addIn = If(addIn, GetType(dalleVan.ThisAddIn).Assembly)
        IO.File.Copy(IO.Path.Combine(ServerRun.RepositoryRoot(), "tests", "data", "Book1.xlsx"), Book, True)
        If prepare IsNot Nothing Then
            Dim workbook As Excel.Workbook = New Excel.Application(version).Workbooks.Open(Book)
            prepare(workbook)
            workbook.Save()
            workbook.Close()
        End If
        FreshAddIn(addIn)
        Ui.Run(Sub()
                   Host = ExcelHost.Start(addIn, version)
                   Host.Open(Book)
                   Application.Run(Host.Window)
               End Sub,
               Function(f)
                   If TypeOf f Is HostWindow Then
                       window(Me)
                       Return False
                   End If
                   Return other IsNot Nothing AndAlso other(f)
               End Function)
    End Sub

    ''' <summary>A click on the ribbon control of that name, as the host raises it.</summary>
    Public Sub Click(name As String)
        UiRunner.Raise(UiRunner.Find(Of Control)(Host.Window, name), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A custom document property added to the workbook, as the add-in adds them.</summary>
    Public Shared Sub AddProperty(workbook As Excel.Workbook, name As String, value As String)
        CType(workbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add(Name:=name, LinkToContent:=False, Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=value)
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
