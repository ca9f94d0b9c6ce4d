' Tracks how many instances of this form are open, in shared fields common to all of them: Load
' raises the count and FormClosed lowers it. When the count falls back to zero, the shown flag
' clears and the registered callback runs, if there is one.
Option Explicit On
Option Infer Off
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class CustomizedForm
    Private Shared AnyFormShown As Boolean = False
    Private Shared ShownFormsCount As Integer = 0
    Public Delegate Sub OnCloseFuncDelegate()
    Private Shared CallOnCloseFunc As OnCloseFuncDelegate = Nothing
    Sub New()
        MyBase.New()
    End Sub
    Private Sub CustomizedForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShownFormsCount += 1
        AnyFormShown = True
    End Sub
    Private Sub CustomizedForm_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        ShownFormsCount -= 1
        If ShownFormsCount = 0 Then
            AnyFormShown = False : If Not CallOnCloseFunc Is Nothing Then CallOnCloseFunc()
        End If
    End Sub
    ''' <summary>
    ''' A single callback is kept for all instances, so a later call replaces the earlier one and
    ''' passing Nothing removes it.
    ''' </summary>
    Public Shared Sub ExcuteOnClose(ByVal OnCloseFuncPtr As OnCloseFuncDelegate)
        Try
            CallOnCloseFunc = OnCloseFuncPtr
        Catch ex As Exception
            CallOnCloseFunc = Nothing
        End Try
    End Sub
    Public Shared Function IsThereShownForms() As Boolean
        Return AnyFormShown
    End Function
End Class
