' Stand-in for OpenNETCF.Desktop.Communication (RAPI, ActiveSync, RAPIException): the desktop's
' remote access to the connected device. Here the device is the folder named by the environment
' variable DEVICE_ROOT: the device path \A\B is $DEVICE_ROOT/A/B. With DEVICE_ROOT unset (or its
' folder missing) no device is connected.

''' <summary>A failed remote call.</summary>
Public Class RAPIException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class

Public Class RAPI
    Implements IDisposable

    Private m_connected As Boolean
    Private m_activeSync As ActiveSync

    ''' <summary>The device's root folder here, Nothing when no device is connected.</summary>
    Friend Shared Function DeviceRoot() As String
        Dim root As String = Environment.GetEnvironmentVariable("DEVICE_ROOT")
        If String.IsNullOrEmpty(root) OrElse Not Directory.Exists(root) Then Return Nothing
        Return root
    End Function

    Public ReadOnly Property DevicePresent() As Boolean
        Get
            Return DeviceRoot() IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ActiveSync() As ActiveSync
        Get
            If m_activeSync Is Nothing Then m_activeSync = New ActiveSync()
            Return m_activeSync
        End Get
    End Property

    Public Sub Connect()
        If DeviceRoot() Is Nothing Then Throw New RAPIException("No device is connected")
        m_connected = True
    End Sub

    Public Sub Disconnect()
        m_connected = False
    End Sub

    ''' <summary>The local path of a device path; throws when not connected.</summary>
    Private Function Map(ByVal devicePath As String) As String
        Dim root As String = DeviceRoot()
        If Not m_connected OrElse root Is Nothing Then Throw New RAPIException("Not connected to a device")
        Return Path.Combine(root, devicePath.Replace("\"c, "/"c).TrimStart("/"c))
    End Function

    Private Shared Sub Fail(ByVal what As String, ByVal devicePath As String, ByVal ex As Exception)
        Throw New RAPIException(what & " failed for " & devicePath & ": " & ex.Message, ex)
    End Sub

    Public Function DeviceFileExists(ByVal RemoteFileName As String) As Boolean
        Dim p As String = Map(RemoteFileName)
        Return File.Exists(p) OrElse Directory.Exists(p)
    End Function

    Public Sub CopyFileToDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
        Dim p As String = Map(RemoteFileName)
        Try
            File.Copy(LocalFileName, p, Overwrite)
        Catch ex As Exception
            Fail("CopyFileToDevice", RemoteFileName, ex)
        End Try
    End Sub

    Public Sub CopyFileFromDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
        Dim p As String = Map(RemoteFileName)
        Try
            File.Copy(p, LocalFileName, Overwrite)
        Catch ex As Exception
            Fail("CopyFileFromDevice", RemoteFileName, ex)
        End Try
    End Sub

    Public Sub DeleteDeviceFile(ByVal FileName As String)
        Dim p As String = Map(FileName)
        If Not File.Exists(p) Then Throw New RAPIException("Could not delete " & FileName & ": no such file")
        Try
            File.Delete(p)
        Catch ex As Exception
            Fail("DeleteDeviceFile", FileName, ex)
        End Try
    End Sub

    Public Sub MoveDeviceFile(ByVal ExistingFileName As String, ByVal NewFileName As String)
        Dim src As String = Map(ExistingFileName)
        Try
            File.Move(src, Map(NewFileName))
        Catch ex As Exception
            Fail("MoveDeviceFile", ExistingFileName, ex)
        End Try
    End Sub

    ''' <summary>Like the device's CreateDirectory, fails when the folder (or its parent) is
    ''' missing or it already exists.</summary>
    Public Sub CreateDeviceDirectory(ByVal PathName As String)
        Dim p As String = Map(PathName)
        If File.Exists(p) OrElse Directory.Exists(p) Then Throw New RAPIException("Could not create " & PathName & ": it already exists")
        If Not Directory.Exists(Path.GetDirectoryName(p)) Then Throw New RAPIException("Could not create " & PathName & ": the path is not found")
        Try
            Directory.CreateDirectory(p)
        Catch ex As Exception
            Fail("CreateDeviceDirectory", PathName, ex)
        End Try
    End Sub

    Public Sub RemoveDeviceDirectory(ByVal PathName As String, ByVal Recurse As Boolean)
        Dim p As String = Map(PathName)
        Try
            Directory.Delete(p, Recurse)
        Catch ex As Exception
            Fail("RemoveDeviceDirectory", PathName, ex)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Disconnect()
        If m_activeSync IsNot Nothing Then m_activeSync.Dispose()
    End Sub
End Class
