''' <summary>
''' Finds a top-level window by exact title, with no class name, using FindWindow from coredll.dll.
''' ProgramRunning reports whether it exists. CloseProgram sends it WM_CLOSE and returns True once
''' the message is sent, without checking that it closed, or returns False when no window matches.
''' </summary>
Public Class WindowCloser

  Public Const WM_CLOSE As Integer = &H10

  Private Declare Function SendMessage Lib "coredll.dll" (ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr
  Private Declare Function FindWindow Lib "coredll.dll" (ByVal classname As IntPtr, ByVal name As String) As IntPtr


  Public Shared Function CloseProgram(ByVal windowName As String) As Boolean
    Dim hwnd As IntPtr = FindWindow(IntPtr.Zero, windowName)
    ' A zero handle means no window matched.
    If hwnd.ToInt32 = IntPtr.Zero.ToInt32 Then
      Return False
    Else
      SendMessage(hwnd, WM_CLOSE, 0, 0)
      Return True
    End If
  End Function

  Public Shared Function ProgramRunning(ByVal windowName As String) As Boolean
    Dim hwnd As IntPtr = FindWindow(IntPtr.Zero, windowName)
    If hwnd.ToInt32 = IntPtr.Zero.ToInt32 Then
      Return False
    Else
      Return True
    End If
  End Function

End Class
