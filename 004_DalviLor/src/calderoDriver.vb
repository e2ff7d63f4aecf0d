' Wraps the native calderoLibrary.dll camera driver for the rest of the program. The DllImport
' declarations expose the raw calls, and the wrapper routines open and close a session, switch all
' LED groups on or off, capture and draw a frame, and move the saved image file to where the
' caller wants it. Every wrapper passes the shared calderoID handle, so OpenDeviceDriver must run
' first, and CloseDeviceDriver leaves that handle stale until the next open. Wrappers report
' outcomes as status strings such as "Success" or "Fail", and they send caught exceptions to
' WriteLog rather than rethrowing them.
Imports System.Runtime.InteropServices
Imports System.IO

Module calderoDriver
    ''' <summary>
    ''' The handle from calderoDriver_open, passed to every other driver call. It is replaced on
    ''' each reopen.
    ''' </summary>
    Public calderoID As Integer
    ''' <summary>
    ''' Counts consecutive failed retries in the three-argument CaptureImage, meaning failures that
    ''' happened even after a reopen. A success there resets it to zero.
    ''' </summary>
    Public ErrorCounter As Integer = 0
    ''' <summary>
    ''' Members take the default values 0 and 1 in declaration order, and that integer is what the
    ''' native capture call receives.
    ''' </summary>
    Public Enum CalderoDriver_ImagerType
        calderoDriver_imager_idEye
        calderoDriver_imager_detachable
    End Enum
    ''' <summary>
    ''' Values run from 0 to 4 in declaration order, so Top is 0 and Middle is 4. Reordering the
    ''' members changes which LED group the native call addresses.
    ''' </summary>
    Public Enum CalderoDriver_LedGroup
        calderoDriver_ledTop
        calderoDriver_ledBottom
        calderoDriver_ledRight
        calderoDriver_ledLeft
        calderoDriver_ledMiddle
    End Enum
#Region "calderoDriver Functions Declaration"
    ''' <summary>
    ''' The wrappers below treat a return of 1 as success. SetLastError lets a caller read the
    ''' native error code through Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_open", SetLastError:=True)> _
    Public Function calderoDriver_open() As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_close", SetLastError:=True)> _
    Public Sub calderoDriver_close(ByVal calderoCF As Integer)
    End Sub
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_setLedBrightness_percent", SetLastError:=True)> _
    Public Function calderoDriver_setLedBrightness_percent(ByVal calderoCF As Integer, ByVal ledGroup As CalderoDriver_LedGroup, ByVal brightnessPercent As Short) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_captureImage", SetLastError:=True)> _
    Public Function calderoDriver_captureImage(ByVal calderoCF As Integer, ByVal whichImager As CalderoDriver_ImagerType) As Integer
    End Function
    ''' <summary>
    ''' The driver fills the StringBuilder with the name of the file it wrote. The wrappers give it
    ''' a capacity of 260 characters and look for that name under the root directory.
    ''' </summary>
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_saveImage", SetLastError:=True)> _
    Public Function calderoDriver_saveImage(ByVal calderoCF As Integer, ByVal fileName As System.Text.StringBuilder) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_drawImage", SetLastError:=True)> _
    Public Function calderoDriver_drawImage(ByVal calderoCF As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal whichWindow As IntPtr, ByVal drawBox As Boolean) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_detachableImagerId", SetLastError:=True)> _
    Public Function calderoDriver_detachableImagerId(ByVal calderoCF As Integer, ByRef id As Integer) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_libraryVersion", SetLastError:=True)> _
    Public Function calderoDriver_libraryVersion(ByRef version As Integer) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_dllVersion", SetLastError:=True)> _
    Public Function calderoDriver_dllVersion(ByVal calderoCF As Integer, ByRef version As Integer) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_fpgaVersion", SetLastError:=True)> _
    Public Function calderoDriver_fpgaVersion(ByVal calderoCF As Integer, ByRef version As Integer) As Integer
    End Function
    <DllImport("calderoLibrary.dll", EntryPoint:="calderoDriver_setAnalyzerAgcLimit", SetLastError:=True)> _
    Public Function calderoDriver_setAnalyzerAgcLimit(ByVal calderoCF As Integer, ByVal maxValue As Integer) As Integer
    End Function

    <DllImport("coredll.dll", EntryPoint:="MessageBox")> _
    Public Function MessageBox( _
    ByVal hWnd As IntPtr, _
    ByVal lpText As String, _
    ByVal lpCaption As String, _
    ByVal uType As Integer) As Integer
    End Function

#End Region
    Public Sub OpenDeviceDriver()
        Try
            ' If the native call throws, for example because the DLL cannot be loaded, the
            ' assignment never happens and calderoID keeps its previous value.
            calderoID = calderoDriver_open()
        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- OpenDeviceDrive()", ex.Message)
        End Try
    End Sub
    Public Sub TurnOnLights()
        Try
            ' Return codes of the brightness calls are ignored, so one group failing does not stop
            ' the next. An exception, however, skips the remaining groups.
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledTop, 100)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledBottom, 100)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledLeft, 100)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledRight, 100)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledMiddle, 100)
        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- TurnOnLight()", ex.Message)
        End Try
    End Sub
    Public Function CaptureImage(ByVal whichImager As CalderoDriver_ImagerType, ByVal hWnd As IntPtr, ByVal DrawBox As Boolean) As String
        Try
            Dim Res As Integer = calderoDriver_captureImage(calderoID, whichImager)
            ' On failure the session is reopened once and the capture is retried. The frame is
            ' drawn at 0,0 in hWnd only after a successful capture.
            If Not (Res = 1) Then
                CloseDeviceDriver()
                OpenDeviceDriver()

                Dim Res1 As Integer = calderoDriver_captureImage(calderoID, whichImager)
                If Not (Res1 = 1) Then
                    ErrorCounter += 1

                    ' The caller sees "ERROR" only after more than 5000 consecutive failed
                    ' retries. For example, the 5001st returns "ERROR" and resets the count, so
                    ' the 5002nd returns "Fail" again.
                    If ErrorCounter > 5000 Then
                        ErrorCounter = 0
                        Return "ERROR"
                    End If

                    Return "Fail"
                End If

                calderoDriver_drawImage(calderoID, 0, 0, hWnd, DrawBox)
                ErrorCounter = 0
                Return "Success"
            Else
                calderoDriver_drawImage(calderoID, 0, 0, hWnd, DrawBox)
                ErrorCounter = 0
                Return "Success"
            End If
        Catch ex As Exception
            ' The function ends without a Return on this path, so the caller receives Nothing
            ' instead of a status string.
            WriteLog("Location: calderoDriver.vb --- CaptureImage() [Without Step]", ex.Message)
        End Try
    End Function
    Public Function CaptureImage(ByVal whichImager As CalderoDriver_ImagerType, ByVal hWnd As IntPtr, ByVal DrawBox As Boolean, ByVal CurrStep As Integer) As String
        Try
            Dim Res As Integer = calderoDriver_captureImage(calderoID, whichImager)
            If Not (Res = 1) Then
                CloseDeviceDriver()
                OpenDeviceDriver()

                ' This overload also relights all five LED groups after reopening, and it leaves
                ' ErrorCounter untouched.
                TurnOnLights()

                Dim Res1 As Integer = calderoDriver_captureImage(calderoID, whichImager)
                If Not (Res1 = 1) Then
                    Return "Fail"
                End If

                ' A retry that succeeds returns "Restart" without drawing the frame, which tells
                ' the caller that the session was reopened.
                Return "Restart"
            Else
                calderoDriver_drawImage(calderoID, 0, 0, hWnd, DrawBox)
                Return "Success"
            End If
        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- CaptureImage() [With Step]", ex.Message)
        End Try
    End Function
    Public Function SaveImage(ByVal SavedPath As String) As String
        Dim Res As Integer

        Try
            Dim Sb As New System.Text.StringBuilder(260)

            Res = calderoDriver_saveImage(calderoID, Sb)

            If Res = 1 Then

                Dim fileName As String = Sb.ToString

                ' The file is expected in the root directory. If it is missing, the result is
                ' "Fail" even though the driver reported success.
                If File.Exists("\" + fileName) Then

                    ' File.Move throws when the destination exists, so an older file at SavedPath
                    ' is deleted first, which in effect overwrites it.
                    If File.Exists(SavedPath) Then
                        File.Delete(SavedPath)
                    End If

                    File.Move("\" + fileName, SavedPath)


                    Return "Success"

                End If

                Return "Fail"
            Else
                Return "Fail"
            End If

        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- SaveImage()", ex.Message)
            Return "Fail"
        End Try

    End Function
    Public Function CaptureTempSkinFile() As String
        Dim Res As Integer
        Dim Sb As New System.Text.StringBuilder(260)

        Try
            Res = calderoDriver_saveImage(calderoID, Sb)

            If Res = 1 Then
                ' Captures are parked in \tempimage under the driver's own file name. The returned
                ' path is what SaveCapturedImage later takes as its source.
                Dim Info As New System.IO.DirectoryInfo("\tempimage")
                If Info.Exists = False Then
                    Info.Create()
                End If

                System.IO.File.Move("\" + Sb.ToString(), "\tempimage\" + Sb.ToString())

                Return "\tempimage\" + Sb.ToString()
            Else
                Return "Fail"
            End If

        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- CaptureTempSkinFile()", ex.Message)
            Return "Fail"
        End Try
    End Function
    Public Function SaveCapturedImage(ByVal srcFilePath As String, ByVal desFilePath As String) As String
        Try

            If File.Exists(srcFilePath) Then

                If File.Exists(desFilePath) Then
                    File.Delete(desFilePath)
                End If

                File.Move(srcFilePath, desFilePath)

                ' After the kept file is moved out, the whole \tempimage directory is deleted
                ' recursively, discarding any other temporary captures left there.
                ' CaptureTempSkinFile recreates the directory when it next needs it.
                Dim Info As New System.IO.DirectoryInfo("\tempimage")

                If Info.Exists Then
                    Info.Delete(True)
                End If

                Return "Success"

            Else
                Return "Fail"
            End If

        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- SaveCapturedImage()", ex.Message)
            Return "Fail"
        End Try

    End Function
    ''' <summary>
    ''' Mirrors TurnOnLights, setting brightness 0 for the same five groups with the same error
    ''' handling.
    ''' </summary>
    Public Sub TurnOffLights()
        Try
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledTop, 0)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledBottom, 0)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledLeft, 0)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledRight, 0)
            calderoDriver_setLedBrightness_percent(calderoID, CalderoDriver_LedGroup.calderoDriver_ledMiddle, 0)
        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- TurnOffLights()", ex.Message)
        End Try
    End Sub
    Public Sub CloseDeviceDriver()
        Try
            ' calderoID still holds the closed handle afterwards and is replaced only by the next
            ' OpenDeviceDriver.
            calderoDriver_close(calderoID)
        Catch ex As Exception
            WriteLog("Location: calderoDriver.vb --- CloseDeviceDriver()", ex.Message)
        End Try
    End Sub
End Module
