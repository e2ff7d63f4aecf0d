Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite

' What the desktop tests share: a temporary copy of BravaNix's folder as its build leaves it, with
' its desktop database, and the form's handlers run as their controls' events run them.
Friend Module Desktop

  ' A new folder holding the program's databases, images, pages and native stand-ins, without the
  ' shipped sample device (each test brings its own).
  Function ProgramCopy(ByVal prefix As String) As String
    Dim here As New DirectoryInfo(Path.GetDirectoryName(GetType(Desktop).Assembly.Location))
    Dim bin As String = Path.Combine(here.FullName, "..", "..", "..", "..", "..", "005_BravaNix", "src", "bin", here.Parent.Name, "net48")
    Dim dir As String = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(dir)
    For Each ext As String In {"*.mdb", "*.jpg", "*.gif", "*.png", "*.bmp", "*.html", "*.so"}
      For Each src As String In Directory.GetFiles(bin, ext)
        File.Copy(src, Path.Combine(dir, Path.GetFileName(src)))
      Next
    Next
    Exec(dir, "DELETE FROM Profile")
    Exec(dir, "DELETE FROM Customer")
    Exec(dir, "DELETE FROM Distributor")
    Return dir
  End Function

  ' A plain picture of the colour at file. Written through a stream: an Image.Save(file) before
  ' General.LoadSettings maps GDI+ to the stand-in that reads the program's "\" paths would bind
  ' GDI+'s save entry for the whole test process.
  Sub Picture(ByVal file As String, ByVal colour As Drawing.Color)
    Directory.CreateDirectory(Path.GetDirectoryName(file))
    Using bmp As New Drawing.Bitmap(64, 48)
      Using g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        g.Clear(colour)
      End Using
      Using ms As New MemoryStream()
        bmp.Save(ms, Drawing.Imaging.ImageFormat.Bmp)
        IO.File.WriteAllBytes(file, ms.ToArray())
      End Using
    End Using
  End Sub

  ' Runs sql with the values as @p0, @p1, … on the desktop database (caldero.mdb) in dir.
  Sub Exec(ByVal dir As String, ByVal sql As String, ByVal ParamArray values() As Object)
    Scalar(dir, sql, values)
  End Sub

  Function Scalar(ByVal dir As String, ByVal sql As String, ByVal ParamArray values() As Object) As Object
    Using cn As New SqliteConnection("Data Source=" & Path.Combine(dir, "caldero.mdb"))
      cn.Open()
      Using cmd As New SqliteCommand(sql, cn)
        For i As Integer = 0 To values.Length - 1
          cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd.ExecuteScalar()
      End Using
    End Using
  End Function

  ' Runs the forms' events until check holds, at most ms milliseconds.
  Function PumpUntil(ByVal check As Func(Of Boolean), Optional ByVal ms As Integer = 20000) As Boolean
    Dim sw As Stopwatch = Stopwatch.StartNew()
    While sw.ElapsedMilliseconds < ms
      Application.DoEvents()
      If check() Then Return True
      Threading.Thread.Sleep(20)
    End While
    Return False
  End Function

  ' Disposes every form a test left open, then runs what that queued.
  Sub DisposeForms()
    For Each frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
      frm.Dispose()
    Next
    Application.DoEvents()
  End Sub

  ' A handler or method of a form, as the control's event would run it (a handler given no
  ' arguments gets the form and empty event arguments).
  Function RunOn(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
    Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
    Try
      RunOn = m.Invoke(target, If(args.Length = 0 AndAlso m.GetParameters().Length = 2, New Object() {target, EventArgs.Empty}, args))
    Catch ex As TargetInvocationException
      Throw ex.InnerException
    End Try
    Application.DoEvents()
  End Function

  ' Runs action while closing every dialog it shows over main (as its default button would);
  ' returns their captions.
  Function Dismissing(ByVal main As Form, ByVal action As Action) As List(Of String)
    Dim shown As New List(Of String)
    Dim t As New Timer With {.Interval = 100}
    AddHandler t.Tick, Sub()
                         For Each frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                           If frm IsNot main AndAlso frm.Modal Then
                             shown.Add(frm.Text)
                             If frm.AcceptButton IsNot Nothing Then frm.AcceptButton.PerformClick() Else frm.Close()
                           End If
                         Next
                       End Sub
    t.Start()
    Try
      action()
    Finally
      t.Dispose()
    End Try
    Return shown
  End Function

End Module
