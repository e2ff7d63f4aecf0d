' The desktop's default printer for the tests that print: Debian's cupsd with a cups-pdf queue
' "PDF" as the default destination; cups-pdf writes each job as a PDF into ~/PDF. cupsd is started
' here (and stopped again by StopCups) when it is not running yet.
Friend Module PdfPrinter
  Private cupsd As Process

  Public ReadOnly Property Folder As String
    Get
      Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
    End Get
  End Property

  ' Output and exit code of a command, at most 20 s.
  Private Function Cmd(ByVal file As String, ByVal args As String, ByRef output As String) As Integer
    Using p As Process = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
      output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
      If Not p.WaitForExit(20000) Then p.Kill() : Return -1
      Return p.ExitCode
    End Using
  End Function

  Public Sub EnsurePdfPrinter()
    Dim out As String = ""
    Cmd("lpstat", "-r", out)
    If Not out.Contains("is running") Then
      cupsd = Process.Start(New ProcessStartInfo("/usr/sbin/cupsd", "-f") With {.UseShellExecute = False})
      Dim sw As Stopwatch = Stopwatch.StartNew()
      Do
        Threading.Thread.Sleep(200)
        Cmd("lpstat", "-r", out)
      Loop Until out.Contains("is running") OrElse sw.ElapsedMilliseconds > 15000
    End If
    If Cmd("lpstat", "-p PDF", out) <> 0 Then Cmd("lpadmin", "-p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd", out)
    Cmd("lpadmin", "-d PDF", out)
    Directory.CreateDirectory(Folder)
  End Sub

  ' The PDFs there, each as its path and time of writing (a restarted cupsd may number a job as
  ' an earlier one, and cups-pdf then writes the same file again).
  Public Function PdfFiles() As HashSet(Of String)
    Return New HashSet(Of String)(If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf"), New String() {}).Select(Function(p) p & "|" & File.GetLastWriteTimeUtc(p).Ticks))
  End Function

  ' The PDFs written since before (a snapshot of PdfFiles), once count of them are complete, at most 60 s.
  Public Function NewPdfs(ByVal before As HashSet(Of String), ByVal count As Integer) As List(Of String)
    Dim sw As Stopwatch = Stopwatch.StartNew()
    Dim found As New List(Of String)
    Do
      found = PdfFiles().Where(Function(p) Not before.Contains(p)).Select(Function(p) p.Substring(0, p.LastIndexOf("|"c))).Distinct().ToList()
      If found.Count >= count AndAlso found.All(Function(p) Complete(p)) Then Exit Do
      Threading.Thread.Sleep(250)
    Loop Until sw.ElapsedMilliseconds > 60000
    Return found
  End Function

  Private Function Complete(ByVal pdf As String) As Boolean
    Try
      Dim text As String = File.ReadAllText(pdf)
      Return text.StartsWith("%PDF") AndAlso text.TrimEnd().EndsWith("%%EOF")
    Catch
      Return False
    End Try
  End Function

  Public Sub StopCups()
    If cupsd Is Nothing Then Return
    Try
      ' SIGTERM, so that cupsd keeps its job numbers for the next start.
      Process.Start("kill", "-TERM " & cupsd.Id).WaitForExit(10000)
      If Not cupsd.WaitForExit(10000) Then cupsd.Kill()
    Catch
    End Try
    cupsd = Nothing
  End Sub
End Module
