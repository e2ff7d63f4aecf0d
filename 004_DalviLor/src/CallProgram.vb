''' <summary>
''' Starts other programs through the CoreDll CreateProcess call and reports only whether the start
''' succeeded. The shared wrapper passes null attributes, environment and directory, a zeroed
''' 129-byte startup buffer, and the given ProcessInfo to be filled. It then closes both returned
''' handles, so callers cannot wait on the started process. RunNow, RunWM and both RunHelp overloads
''' build a path and a command line, call the wrapper, and discard its result.
''' </summary>
Public Class callProgram
    Public Shared Function CreateProcess(ByVal ExeName As String, ByVal CmdLine As String, _
     ByVal pi As ProcessInfo) As Boolean
        Dim failCode As Integer = -1
        Dim created As Integer
        Dim Pi3 As Byte() = New Byte(128) {}
        Dim bInit As Integer = 0
        ' A Nothing argument is replaced by a local instance. The handles are still filled and
        ' closed, but the caller never sees them.
        If pi Is Nothing Then
            pi = New ProcessInfo
        End If
        created = CallProgram.CreateProcess(ExeName, CmdLine, IntPtr.Zero, IntPtr.Zero, 0, 0, IntPtr.Zero, IntPtr.Zero, Pi3, pi)
        ' The native call returns zero on failure. In that case the handles are never set, so
        ' nothing is closed.
        If 0 = created Then
            Return False
        End If
        CloseHandle(pi.hThread)
        CloseHandle(pi.hProcess)
        Return True
    End Function

    ''' <summary>
    ''' Shares its name with the managed wrapper; the ten-argument signature is what selects this
    ''' native one.
    ''' </summary>
    Declare Function CreateProcess Lib "CoreDll.dll" (ByVal imageName As String, ByVal cmdLine As String, ByVal lpProcessAttributes As IntPtr, ByVal lpThreadAttributes As IntPtr, ByVal boolInheritHandles As Int32, ByVal dwCreationFlags As Int32, ByVal lpEnvironment As IntPtr, ByVal lpszCurrentDir As IntPtr, ByVal si() As Byte, ByVal pi As ProcessInfo) As Int32

    ''' <summary>
    ''' Sequential layout keeps the fields in the native PROCESS_INFORMATION order: two handles,
    ''' then the process and thread IDs.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Class ProcessInfo
        Public hProcess As IntPtr
        Public hThread As IntPtr
        Public ProcessId As Integer
        Public ThreadId As Integer
    End Class

    Public Declare Function WaitForSingleObject Lib "CoreDll.dll" (ByVal Handle As IntPtr, ByVal Wait As Int32) As Int32
    Public Declare Function GetLastError Lib "CoreDll.dll" () As Int32
    Public Declare Function CloseHandle Lib "CoreDll.dll" (ByVal Handle As IntPtr) As Int32
    Public Shared Function RunNow(ByVal progPath As String)
        Dim pi As New ProcessInfo
        Dim bResult As Boolean = callProgram.CreateProcess(progPath, "", pi)
    End  Function
   
    ''' <summary>
    ''' FileName becomes the whole command line, so the started program receives it as its argument.
    ''' </summary>
    Public Shared Function RunWM(ByVal progPath As String, ByVal FileName As String)
        Dim pi As New ProcessInfo
        Dim bResult As Boolean = callProgram.CreateProcess(progPath, FileName, pi)
    End Function

    ' Call this routine to show the help system's main contents page.
    Public Shared Function RunHelp()

        Dim exeName As String

        exeName = "\Windows\peghelp.exe"

        Dim pi As New ProcessInfo
        Dim bResult As Boolean
        Dim cmdLine As String
        ' Opens the help viewer at the Main_Contents anchor of CaldeRo.htm.
        cmdLine = "file:CaldeRo.htm#Main_Contents"
        bResult = callProgram.CreateProcess(exeName, cmdLine, pi)
    End Function

    ''' <summary>
    ''' helpfile is the entire peghelp command line, for example a "file:page.htm#anchor" string
    ''' like the one the parameterless overload builds.
    ''' </summary>
    Public Shared Function RunHelp(ByVal helpfile As String)

        'Path to the executable
        Dim ExeName As String = "\Windows\peghelp.exe"
        Dim pi As ProcessInfo = New ProcessInfo()

        Dim result As Boolean = callProgram.CreateProcess(ExeName, helpfile, pi)


    End Function

End Class
