' Keeps add-in-wide values in shared fields, so any code can read them without an instance, and
' opens the options dialog through Setting_Show.
Imports System.Resources

Public Class ThisAddIn

    Public Shared oiStudyPath As String
    Public Shared oTitle As String
    Public Shared oUser As String
    Public Shared oPassword As String
    Public Shared oTargetPath As String
    Public Shared oServer As String
    Public Shared oOfficeInvoke As Boolean
    Public Shared oDPIX As Integer
    Public Shared oOEM As String
    Public Shared autoSearch As Boolean

    ''' <summary>
    ''' Starts False; the other shared fields keep their type defaults until assigned.
    ''' </summary>
    Public Shared autoconfig As Boolean = False
    Public Shared oLocale As String
    Public Shared Sub Setting_Show()
        Dim oForm As New FormOption
        ' ShowDialog blocks until the dialog closes, so Dispose runs only afterwards.
        oForm.ShowDialog()
        oForm.Dispose()

    End Sub

End Class
