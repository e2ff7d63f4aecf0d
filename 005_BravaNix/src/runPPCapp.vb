''' <summary>
''' Starts a program on a connected Windows CE device over RAPI. RunPDAProgram opens a RAPI session,
''' asks the device to create the process, closes the returned handles and ends the session,
''' reporting success as a Boolean.
''' </summary>
Module runPPCapp
    Public Declare Unicode Function CeRapiInit Lib "rapi.dll" () As Integer
    Public Declare Unicode Function CeRapiUninit Lib "rapi.dll" () As Integer
    Private Declare Unicode Function CeCloseHandle Lib "rapi.dll" (ByVal hObject As IntPtr) As Integer
    Public Declare Unicode Function CeCreateProcess Lib "rapi.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal Filename As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal param As String, ByVal procAttr As Integer, ByVal threadAttr As Integer, ByVal boolh As Integer, ByVal creFlags As Integer, ByVal env As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal curDir As String, ByVal si As Integer, ByRef pi As PROCESSINFO) As Integer

    ''' <summary>
    ''' Filled by CeCreateProcess; only the process and thread handles are read afterwards, to close
    ''' them.
    ''' </summary>
    Public Structure PROCESSINFO
        Dim hProcess As IntPtr
        Dim hThread As IntPtr
        Dim dwProcessId As IntPtr
        Dim dwThreadId As IntPtr
    End Structure

    Public Function RunPDAProgram(ByVal fileName As String, Optional ByVal CmdLine As String = "") As Boolean
        Dim ret As Integer
        Dim pi As PROCESSINFO
        CeRapiInit()

        ' An empty command line is sent as Nothing, so the device gets a null parameter rather
        ' than an empty string.
        If CmdLine = String.Empty Then
            ret = CeCreateProcess(fileName, Nothing, 0, 0, 0, 0, 0, Nothing, 0, pi)
        Else
            ret = CeCreateProcess(fileName, CmdLine, 0, 0, 0, 0, 0, Nothing, 0, pi)
        End If
        ' A nonzero result means the process was created; only then are the handles in pi read and
        ' closed.
        If ret <> 0 Then
            CeCloseHandle(pi.hProcess)
            CeCloseHandle(pi.hThread)
        End If
        ' The session ends on both paths before the result becomes True for nonzero and False for
        ' zero.
        CeRapiUninit()
        If ret = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

End Module
