' Stand-in for Jscape.Sftp (Sftp and its event arguments): an SFTP client, handed on to the NuGet
' package SSH.NET. The setting SFTP_SERVER (environment variable, user:password@host:port, the
' port 22 when left out), when set, replaces the host and login the caller passes; without it
' Connect fails as an unreachable server would, without any network traffic, so no fixed address
' named by a caller is ever reached. The licence key is kept as given (SSH.NET needs none).
Imports Jscape.Ssh
Imports Renci.SshNet

Public Class SftpConnectedEventArgs
    Inherits EventArgs
    Private ReadOnly m_host As String

    Public Sub New(ByVal host As String)
        m_host = host
    End Sub

    Public ReadOnly Property Host() As String
        Get
            Return m_host
        End Get
    End Property
End Class

Public Class SftpDisconnectedEventArgs
    Inherits SftpConnectedEventArgs

    Public Sub New(ByVal host As String)
        MyBase.New(host)
    End Sub
End Class

''' <summary>A file transfer (upload or download) in progress, or done.</summary>
Public Class SftpProgressEventArgs
    Inherits EventArgs
    Private ReadOnly m_file As String
    Private ReadOnly m_bytes, m_totalBytes As Long

    Public Sub New(ByVal file As String, ByVal bytes As Long, ByVal totalBytes As Long)
        m_file = file
        m_bytes = bytes
        m_totalBytes = totalBytes
    End Sub

    Public ReadOnly Property File() As String
        Get
            Return m_file
        End Get
    End Property

    Public ReadOnly Property Bytes() As Long
        Get
            Return m_bytes
        End Get
    End Property

    Public ReadOnly Property TotalBytes() As Long
        Get
            Return m_totalBytes
        End Get
    End Property
End Class

Public Class SftpUploadEventArgs
    Inherits SftpProgressEventArgs

    Public Sub New(ByVal file As String, ByVal size As Long)
        MyBase.New(file, size, size)
    End Sub
End Class

Public Class Sftp
    Private ReadOnly m_params As SshParameters
    Private m_client As SftpClient
    Private m_host As String
    Private m_licenseKey As String

    Public Event SftpConnectedEvent As EventHandler(Of SftpConnectedEventArgs)
    Public Event SftpDisconnectedEvent As EventHandler(Of SftpDisconnectedEventArgs)
    Public Event SftpUploadEvent As EventHandler(Of SftpUploadEventArgs)
    Public Event SftpProgressEvent As EventHandler(Of SftpProgressEventArgs)

    Public Sub New(ByVal params As SshParameters)
        m_params = params
    End Sub

    Public Property LicenseKey() As String
        Get
            Return m_licenseKey
        End Get
        Set(ByVal value As String)
            m_licenseKey = value
        End Set
    End Property

    Public Sub Connect()
        Dim server As String = Environment.GetEnvironmentVariable("SFTP_SERVER")
        If String.IsNullOrEmpty(server) Then
            Throw New System.Net.Sockets.SocketException(System.Net.Sockets.SocketError.HostUnreachable)
        End If
        ' user:password@host:port
        Dim at As Integer = server.LastIndexOf("@"c)
        Dim login As String = server.Substring(0, Math.Max(at, 0))
        Dim host As String = server.Substring(at + 1)
        Dim port As Integer = 22
        Dim colon As Integer = host.LastIndexOf(":"c)
        If colon >= 0 Then
            port = Integer.Parse(host.Substring(colon + 1))
            host = host.Substring(0, colon)
        End If
        colon = login.IndexOf(":"c)
        Dim client As New SftpClient(host, port, If(colon >= 0, login.Substring(0, colon), login), If(colon >= 0, login.Substring(colon + 1), ""))
        client.Connect()
        m_client = client
        m_host = host
        RaiseEvent SftpConnectedEvent(Me, New SftpConnectedEventArgs(host))
    End Sub

    Public Sub Disconnect()
        If m_client Is Nothing Then Return
        Dim client As SftpClient = m_client
        m_client = Nothing
        client.Dispose()
        RaiseEvent SftpDisconnectedEvent(Me, New SftpDisconnectedEventArgs(m_host))
    End Sub

    Private ReadOnly Property Client() As SftpClient
        Get
            If m_client Is Nothing Then Throw New InvalidOperationException("Not connected")
            Return m_client
        End Get
    End Property

    ''' <summary>The server's current folder; setting it changes to that folder.</summary>
    Public Property RemoteDir() As String
        Get
            Return Client.WorkingDirectory
        End Get
        Set(ByVal value As String)
            Client.ChangeDirectory(value)
        End Set
    End Property

    Public Sub Upload(ByVal file As FileInfo, ByVal remoteFile As String)
        Dim total As Long = file.Length
        Using stream As FileStream = file.OpenRead()
            Client.UploadFile(stream, remoteFile)
        End Using
        ' SSH.NET calls its progress callback on another thread; the events come on the caller's.
        RaiseEvent SftpProgressEvent(Me, New SftpProgressEventArgs(remoteFile, total, total))
        RaiseEvent SftpUploadEvent(Me, New SftpUploadEventArgs(remoteFile, total))
    End Sub

    ''' <summary>Downloads the file from RemoteDir into the current folder.</summary>
    Public Sub Download(ByVal remoteFile As String)
        Dim remotePath As String = Client.WorkingDirectory.TrimEnd("/"c) & "/" & remoteFile
        Dim total As Long = Client.GetAttributes(remotePath).Size
        Using stream As FileStream = System.IO.File.Create(Path.Combine(Environment.CurrentDirectory, remoteFile))
            Client.DownloadFile(remotePath, stream)
        End Using
        RaiseEvent SftpProgressEvent(Me, New SftpProgressEventArgs(remotePath, total, total))
    End Sub
End Class
