Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports DevComponents.DotNetBar.Schedule

' One program, one registry and one set of server ports: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs WinForms code on one STA thread, as the program runs it, and hands each form that
''' opens (message boxes included) to the test; what the test does not handle is closed.
''' Mono's X11 driver keeps one message queue a thread, so every run shares the same thread.
''' </summary>
Public Class UiRunner
    Public ReadOnly Forms As New List(Of String)
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button a message box is answered with (Yes, say); none just closes it.</summary>
    Public Answer As DialogResult = DialogResult.None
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
        Dim before As New List(Of Form)
        Dim idle As EventHandler =
            Sub(s, e)
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If seen.Contains(f) OrElse Not f.Visible Then Continue For
                    seen.Add(f)
                    If f.GetType().FullName.Contains("MessageBox") Then
                        Messages.Add(MessageText(f))
                        f.DialogResult = Answer
                        f.Close()
                        Continue For
                    End If
                    ' A form whose Load still runs (and pumps messages) is handed on once loaded (Mono's is_loaded).
                    If Not IsLoaded(f) Then
                        seen.Remove(f)
                        Continue For
                    End If
                    Forms.Add(f.GetType().Name)
                    ' Handled from the form's own message loop, not from inside Mono's message wait.
                    Dim shown As Form = f
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        Try
                                                            If (onForm Is Nothing OrElse Not onForm(shown)) AndAlso Not shown.IsDisposed Then shown.Close()
                                                        Catch ex As Exception
                                                            If failure Is Nothing Then failure = ex
                                                            If Not shown.IsDisposed Then shown.Close()
                                                        End Try
                                                    End Sub))
                Next
            End Sub
        work.Add(Sub()
                     before.AddRange(Application.OpenForms.Cast(Of Form))
                     seen.AddRange(before)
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
        If Not done.Wait(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("the forms did not close: " & String.Join(", ", Forms) & " | " & String.Join(" | ", Messages))
        If failure IsNot Nothing Then Throw New Exception("the UI thread failed", failure)
    End Sub

    ''' <summary>A control of a form by its name (the designer keeps some private).</summary>
    Public Shared Function Find(Of T As Control)(form As Control, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>A user's action on a control, through its protected On... method.</summary>
    Public Shared Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>Presses down the middle of the calendar until an appointment is hit, and double-clicks it.</summary>
    Public Shared Sub DoubleClickAppointment(calendar As CalendarView)
        For y As Integer = 0 To calendar.Height Step 4
            Raise(calendar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, calendar.Width \ 2, y, 0))
            If calendar.SelectedAppointments.Count > 0 Then
                Raise(calendar, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, calendar.Width \ 2, y, 0))
                Return
            End If
        Next
        Throw New InvalidOperationException("no appointment on the calendar")
    End Sub

    Private Shared Function IsLoaded(f As Form) As Boolean
        Return CBool(GetType(Form).GetField("is_loaded", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ' Mono's message box keeps its text in a private field.
    Private Shared Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field Is Nothing Then Return f.Text
        Return CStr(field.GetValue(f))
    End Function
End Class
