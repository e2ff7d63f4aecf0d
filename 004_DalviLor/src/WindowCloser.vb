' Closes a window found by its exact title. CloseProgram looks it up with FindWindow, ignoring the
' window class, and sends WM_CLOSE synchronously. It returns False only when no window has that
' title, and True otherwise, whatever the window does with the message.
Imports System.Runtime.InteropServices

Public Class WindowCloser
    Public Const WM_CLOSE As Integer = &H10
    <DllImport("coredll.dll", EntryPoint:="SendMessage", SetLastError:=True)> _
    Private Shared Function SendMessage( _
               ByVal hWnd As IntPtr, _
               ByVal message As Integer, _
               ByVal wParam As Integer, _
               ByVal lParam As Integer) As IntPtr
    End Function

    <DllImport("coredll.dll", EntryPoint:="FindWindow", SetLastError:=True)> _
    Private Shared Function FindWindow( _
            ByVal classname As IntPtr, _
            ByVal name As String) As IntPtr
    End Function

    Public Shared Function CloseProgram(ByVal windowName As String) As Boolean
        Dim hwnd As IntPtr = FindWindow(IntPtr.Zero, windowName)
        If hwnd.ToInt32 = IntPtr.Zero.ToInt32 Then
            Return False
        End If
        Dim answer As IntPtr = SendMessage(hwnd, WM_CLOSE, 0, 0)
        Return True
    End Function
End Class
