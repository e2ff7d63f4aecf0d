Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' The servers of the SFTP jobs, on this machine only: Debian's OpenSSH sshd on 127.0.0.1 with a
' throwaway user, chrooted into a folder of its own (Root) that holds the remote folders the code
' names, and an HTTP responder answering 200 to every request, the proxy (http_proxy) through which
' the code's internet probe goes. SFTP_SERVER points the Jscape stand-in at sshd. Needs root.
Public Class LocalServers
  Implements IDisposable

  ' The server's "/": a remote path /a/b is the file Root/a/b here.
  Public ReadOnly Root As String = "/run/bravanix-sftp-" & Guid.NewGuid().ToString("N")
  Public ReadOnly User As String = "bnx" & (Environment.TickCount And &HFFFFFF).ToString()
  Public ReadOnly SftpServer As String
  Private ReadOnly conf As String = Root & ".conf"
  Private ReadOnly http As New TcpListener(IPAddress.Loopback, 0)
  Private ReadOnly oldProxy As IWebProxy = WebRequest.DefaultWebProxy

  Public Sub New()
    Sh("ssh-keygen -A && mkdir -p /run/sshd && useradd -M -d / -s /bin/sh " & User & " && echo " & User & ":pw" & User & " | chpasswd")
    Directory.CreateDirectory(Root)
    For Each d As String In {"home/syncuser/log", "home/swupdate/software_update", "home/sftpuser/log"}
      Directory.CreateDirectory(Path.Combine(Root, d))
    Next
    Sh("chmod 755 " & Root & " && chown -R " & User & " " & Root & "/home")
    Dim port As Integer = FreePort()
    File.WriteAllText(conf, String.Join(vbLf, {"Port " & port, "ListenAddress 127.0.0.1", "PidFile " & Root & ".pid",
      "HostKey /etc/ssh/ssh_host_ed25519_key", "HostKey /etc/ssh/ssh_host_rsa_key", "UsePAM no", "PasswordAuthentication yes",
      "AllowUsers " & User, "ChrootDirectory " & Root, "ForceCommand internal-sftp", "Subsystem sftp internal-sftp", ""}))
    ' sshd, and a watch that stops it and clears up should this process end without Dispose.
    Sh("(/usr/sbin/sshd -D -e -f " & conf & " 2>" & Root & ".log & while kill -0 " & Process.GetCurrentProcess().Id & "; do sleep 1; done; " &
       Cleanup() & ") </dev/null >/dev/null 2>&1 &")
    Dim sw As Stopwatch = Stopwatch.StartNew()
    While Not Listening(port)
      If sw.ElapsedMilliseconds > 10000 Then Throw New Exception("sshd did not start: " & File.ReadAllText(Root & ".log"))
      Thread.Sleep(50)
    End While
    SftpServer = User & ":pw" & User & "@127.0.0.1:" & port
    Environment.SetEnvironmentVariable("SFTP_SERVER", SftpServer)

    http.Start()
    Dim t As New Thread(AddressOf Respond) With {.IsBackground = True}
    t.Start()
    Dim proxy As String = "http://127.0.0.1:" & CType(http.LocalEndpoint, IPEndPoint).Port & "/"
    Environment.SetEnvironmentVariable("http_proxy", proxy)
    ' Mono reads http_proxy once, at the process's first WebRequest; set here in case that was earlier.
    WebRequest.DefaultWebProxy = New WebProxy(proxy)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Environment.SetEnvironmentVariable("SFTP_SERVER", Nothing)
    Environment.SetEnvironmentVariable("http_proxy", Nothing)
    WebRequest.DefaultWebProxy = oldProxy
    http.Stop()
    Sh(Cleanup)
  End Sub

  Private Function Cleanup() As String
    Return "kill $(cat " & Root & ".pid); userdel " & User & "; rm -rf " & Root & " " & Root & ".*"
  End Function

  ' The file a remote path names.
  Public Function Local(ByVal remote As String) As String
    Return Root & remote
  End Function

  ' Answers each request on the proxy port with an empty 200.
  Private Sub Respond()
    Try
      While True
        Using c As TcpClient = http.AcceptTcpClient()
          Dim s As NetworkStream = c.GetStream()
          Dim reader As New StreamReader(s)
          While reader.ReadLine() <> ""
          End While
          Dim answer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
          s.Write(answer, 0, answer.Length)
        End Using
      End While
    Catch
      ' The listener was stopped.
    End Try
  End Sub

  Public Shared Sub Sh(ByVal command As String)
    Using p As Process = Process.Start(New ProcessStartInfo("/bin/sh", "-c """ & command & """") With {.UseShellExecute = False, .RedirectStandardError = True})
      Dim err As String = p.StandardError.ReadToEnd()
      If Not p.WaitForExit(30000) OrElse p.ExitCode <> 0 Then Throw New Exception(command & ": " & err)
    End Using
  End Sub

  Private Shared Function FreePort() As Integer
    Dim l As New TcpListener(IPAddress.Loopback, 0)
    l.Start()
    FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
    l.Stop()
  End Function

  Private Shared Function Listening(ByVal port As Integer) As Boolean
    Try
      Using c As New TcpClient()
        c.Connect(IPAddress.Loopback, port)
        Return True
      End Using
    Catch
      Return False
    End Try
  End Function

End Class
