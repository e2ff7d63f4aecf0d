' Gets a control's native window handle through mouse capture. GetHWnd remembers the current
' capture owner, then sets Capture on the control so that GetCapture returns the control's handle.
' It then releases capture and hands it back to the previous owner.
Imports System.Runtime.InteropServices

Module systemUtil
    Public  hWnd As IntPtr
    Public Class winUtil
        Public Shared Function GetHWnd(ByVal thisControl As Control) As IntPtr
            Dim handle As IntPtr = GetCapture()
            thisControl.Capture = True
            Dim hnd As IntPtr = GetCapture()
            thisControl.Capture = False
            SetCapture(handle)
            Return hnd
        End Function

        ' the SetCapture API 
        <DllImport("coredll.dll", EntryPoint:="SetCapture")> _
        Public Shared Function SetCapture(ByVal hWnd As IntPtr) As IntPtr
        End Function
        ' the GetCapture API 
        <DllImport("coredll.dll", EntryPoint:="GetCapture")> _
        Public Shared Function GetCapture() As IntPtr
        End Function
    End Class
End Module
