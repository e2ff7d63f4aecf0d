Imports System.Threading
Imports System.Windows.Forms

' S1: Sync.exe run as the desktop runs it on the device, in a folder of its own, answering the markers.
Public Class SyncTests

  ''' <summary>
  ''' dir is handed back through ByRef. Each run gets a fresh temp folder, so the marker files of
  ''' different runs do not meet.
  ''' </summary>
  Private Shared Function StartSync(ByRef dir As String) As Process
    dir = Path.Combine(Path.GetTempPath(), "sync" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(dir)
    ' The program's build folder (bin/<Configuration>/net48), which holds its native stand-in too.
    Dim here As New DirectoryInfo(Path.GetDirectoryName(GetType(SyncTests).Assembly.Location))
    ' The same climb as in the Optimizer tests leads to Sync's own build output. Every file there
    ' is copied in.
    Dim bin As String = Path.Combine(here.FullName, "..", "..", "..", "..", "..", "001_Sync", "src", "bin", here.Parent.Name, "net48")
    For Each f As String In Directory.GetFiles(bin)
      File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
    Next
    ' The runtime is started directly in the new folder, so Sync.exe reads and writes its marker
    ' files there.
    Dim psi As New ProcessStartInfo("mono", "Sync.exe") With {.WorkingDirectory = dir, .UseShellExecute = False}
    Return Process.Start(psi)
  End Function

  ''' <summary>
  ''' Polls every 100 ms for up to 20 s and returns whether the check ever passed.
  ''' </summary>
  Private Shared Function WaitFor(ByVal check As Func(Of Boolean)) As Boolean
    Dim sw As Stopwatch = Stopwatch.StartNew()
    While sw.ElapsedMilliseconds < 20000
      If check() Then Return True
      Thread.Sleep(100)
    End While
    Return False
  End Function

  <Fact>
  Public Sub NoWindowAnswersNotRunningAndStopsOnStopMarker()
    Dim dir As String = Nothing
    Using p As Process = StartSync(dir)
      Try
        ' With no matching window open, Sync.exe writes only the not-running marker.
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(dir, "PPCCaldeRoIsNotRunning.txt"))))
        Assert.False(File.Exists(Path.Combine(dir, "PPCCaldeRoIsRunning.txt")))
        File.WriteAllText(Path.Combine(dir, "StopSyncExe.txt"), "")
        Assert.True(p.WaitForExit(20000))
        ' The stop marker ends the process, and its marker file is gone afterwards.
        Assert.False(File.Exists(Path.Combine(dir, "PPCCaldeRoIsNotRunning.txt")))
      Finally
        If Not p.HasExited Then p.Kill()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub OpenWindowIsReportedAndClosedOnKillMarker()
    Dim dir As String = Nothing
    Dim wasClosed As Boolean = False
    ' Sync.exe looks for a window with this title.
    Dim f As New Form With {.Text = "LanveFen CaldeRo"}
    Dim p As Process = Nothing
    ' Sync.exe closes the window through the window system while the form runs its message loop.
    Dim limit As New System.Windows.Forms.Timer With {.Interval = 30000}
    AddHandler limit.Tick, Sub() f.Dispose()
    AddHandler f.FormClosed, Sub() wasClosed = True
    AddHandler f.Shown, Sub()
                          limit.Start()
                          ' Sync.exe is started only once the window is on screen, so it finds the
                          ' window on its first look.
                          p = StartSync(dir)
                          Dim marker As String = Path.Combine(dir, "PPCCaldeRoIsRunning.txt")
                          ' The wait runs on a pool thread so the form's message loop keeps
                          ' running and can receive the close.
                          ThreadPool.QueueUserWorkItem(Sub()
                                                         If WaitFor(Function() File.Exists(marker)) Then File.WriteAllText(Path.Combine(dir, "KillCaldeRoPPC.txt"), "")
                                                       End Sub)
                        End Sub
    Try
      Application.Run(f)
      limit.Dispose()
      Assert.True(wasClosed)
      ' The window goes from the screen once its message loop is done, as it would when CaldeRo ends.
      Assert.True(WaitFor(Function()
                            Application.DoEvents()
                            Return File.Exists(Path.Combine(dir, "PPCKilled.txt"))
                          End Function))
      File.WriteAllText(Path.Combine(dir, "StopSyncExe.txt"), "")
      Assert.True(p.WaitForExit(20000))
      ' Once stopped, Sync.exe leaves no .txt markers in its folder.
      Assert.Empty(Directory.GetFiles(dir, "*.txt"))
    Finally
      If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
    End Try
  End Sub

End Class
