Imports System.Runtime.InteropServices

Module fullScreen
  
    ' constants
    Private Const HHTASKBARHEIGHT As Integer = 26           ' the hhtaskbar.lnk height 
    ''' <summary>
    ''' Taskbar flags given to SHFullScreen. ShowTaskBar passes 1 and HideTaskBar passes 2.
    ''' </summary>
    Private Const SHFS_HIDETASKBAR As Integer = &H2         ' constant used to hide the windows \ taskbar
    Public Const SHFS_SHOWTASKBAR As Integer = &H1          ' constant used to show windows \ taskbar
    ''' <summary>
    ''' Keeps the stacking order, so the IntPtr.Zero insert-after argument is ignored.
    ''' </summary>
    Private Const SWP_NOZORDER As Integer = &H4

    ' rect structure
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ' declarations 
    <DllImport("coredll.dll", EntryPoint:="GetWindowRect", SetLastError:=True)> _
    Private Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function
    <DllImport("coredll.dll", EntryPoint:="SetWindowPos", SetLastError:=True)> _
    Private Function SetWindowPos(ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
    End Function
    <DllImport("aygshell.dll", EntryPoint:="SHFullScreen", SetLastError:=True)> _
    Private Function SHFullScreen(ByVal hwndRequester As IntPtr, ByVal dwState As Integer) As Boolean
    End Function
    <DllImport("coredll.dll", EntryPoint:="GetForegroundWindow", SetLastError:=True)> _
    Private Function GetForegroundWindow() As IntPtr ' handle to a window
    End Function


    ' hide the windows \ taskbar
    Public Sub HideTaskBar(ByRef thisControl As Control)
        ' The handle comes from the mouse-capture trick in winUtil.GetHWnd.
        Dim hwnd As IntPtr = winUtil.GetHWnd(thisControl)
        ' get the window's rectangle
        Dim r As New RECT
        ' The size is read before the taskbar changes. The width is kept and the height grows by
        ' HHTASKBARHEIGHT.
        GetWindowRect(hwnd, r)

        ' get the window's original width and height
        Dim width As Integer = r.Right - r.Left
        ' Example: a 240x294 window is moved to 0,0 and sized to 240x320 once the taskbar is
        ' hidden.
        Dim height As Integer = r.Bottom - r.Top


        ' use the SHFullScreen function to hide the windows \ taskbar
        SHFullScreen(hwnd, SHFS_HIDETASKBAR)

        ' resize the window to fill the screen - (accounting for the hhtaskbar.lnk height)
        SetWindowPos(hwnd, IntPtr.Zero, 0, 0, width, height + HHTASKBARHEIGHT, SWP_NOZORDER)
        ' you can play around with the hhtaskbar.lnk height value because if it's too high or low, you see the titlebar.
        ' i have tried it on a XDA IIi (3.8 inch screen) and an iPAQ H3950 (3.5 inch screen)
        ' and 26 pixels is about right but can sometimes resize your screen too high so leaving 
        ' an extra bit of white space at the bottom on the iPAQ (any lower and the titlebar shows). 
        ' On the XDA deadly accurate but look at range of about 24 - 27.
    End Sub

    ' Shows the windows \ taskbar.
    Public Sub ShowTaskBar(ByRef thisControl As Control)

        Dim hwnd As IntPtr = winUtil.GetHWnd(thisControl)

        ' get the window's rectangle
        Dim r As New RECT
        ' The top edge moves to y = 26 and the height shrinks by HHTASKBARHEIGHT, so a window enlarged
        ' by HideTaskBar returns to its original size.
        GetWindowRect(hwnd, r)

        ' get the window's original width
        Dim width As Integer = r.Right - r.Left
        Dim height As Integer = r.Bottom - r.Top
        ' use the SHFullScreen function to show the windows \ taskbar
        SHFullScreen(hwnd, SHFS_SHOWTASKBAR)
        ' resize to the original size
        SetWindowPos(hwnd, IntPtr.Zero, 0, HHTASKBARHEIGHT, width, height - HHTASKBARHEIGHT, SWP_NOZORDER)
    End Sub


End Module
