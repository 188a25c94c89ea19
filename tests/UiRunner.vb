Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs WinForms code on one STA thread, as the program runs it, and hands each form that
''' opens (message boxes included) to the test; what the test does not handle is closed.
''' Mono's X11 driver keeps one message queue a thread, so every run shares the same thread.
''' </summary>
Public Class UiRunner
    Public ReadOnly Forms As New List(Of String)
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly seen As New List(Of Form)

    Private Shared ReadOnly work As New BlockingCollection(Of Action)
    Private Shared ReadOnly uiThread As Thread = StartThread()

    Private Shared Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each item In work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(start As Action, Optional onForm As Func(Of Form, Boolean) = Nothing)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Dim idle As EventHandler =
            Sub(s, e)
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If seen.Contains(f) OrElse Not f.Visible Then Continue For
                    seen.Add(f)
                    If f.GetType().FullName.Contains("MessageBox") Then
                        Messages.Add(MessageText(f))
                        f.Close()
                        Continue For
                    End If
                    Forms.Add(f.GetType().Name)
                    If onForm Is Nothing OrElse Not onForm(f) Then f.Close()
                Next
            End Sub
        work.Add(Sub()
                     seen.AddRange(Application.OpenForms.Cast(Of Form))
                     AddHandler Application.Idle, idle
                     Try
                         start()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         RemoveHandler Application.Idle, idle
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("the forms did not close")
        If failure IsNot Nothing Then Throw New Exception("the UI thread failed", failure)
    End Sub

    ' Mono's message box keeps its text in a private field.
    Private Shared Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field Is Nothing Then Return f.Text
        Return CStr(field.GetValue(f))
    End Function
End Class
