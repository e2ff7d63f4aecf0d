Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Threading
Imports System.Windows.Forms
Imports BravaNix

' B15-B17: upload data, send the log file and software update, from frmMain's buttons against the
' local OpenSSH server of LocalServers (SFTP_SERVER) with the internet probe answered by its proxy.
Public Class SftpTests
  Implements IDisposable, IClassFixture(Of LocalServers)

  ''' <summary>
  ''' xUnit builds one LocalServers for the whole class and hands the same instance to every test's
  ''' constructor, while each test gets a fresh SftpTests, so files the servers hold must be cleared
  ''' in Dispose.
  ''' </summary>
  Private ReadOnly srv As LocalServers
  ''' <summary>
  ''' Field initializers run before the constructor body, so this folder is already there when New
  ''' fills it with tables, pictures and settings.
  ''' </summary>
  Private ReadOnly dir As String = ProgramCopy("bravasftp")
  ''' <summary>
  ''' Taken before New changes the current directory, so Dispose can put it back for later tests.
  ''' </summary>
  Private ReadOnly oldDir As String = Environment.CurrentDirectory
  Private ReadOnly f As frmMain
  ' Texts of the message boxes shown (each closed as its OK would), in order.
  Private ReadOnly shown As New List(Of String)
  ''' <summary>
  ''' Forms already noted; HashSet.Add returns False for one seen before, so a box still open at the
  ''' next tick, its Close not yet processed, is not noted twice.
  ''' </summary>
  Private ReadOnly answered As New HashSet(Of Form)

  Public Sub New(ByVal servers As LocalServers)
    srv = servers
    ' File.Copy does not create folders, so PPC_Installer must exist before the version file is
    ' copied in.
    Directory.CreateDirectory(Path.Combine(dir, "PPC_Installer"))
    Dim bin As String = Path.GetDirectoryName(GetType(SftpTests).Assembly.Location)
    ' The version file comes from the test build's output; B17 checks that the update overwrites
    ' its first line.
    File.Copy(Path.Combine(bin, "PPC_Installer", "ppc_version.txt"), Path.Combine(dir, "PPC_Installer", "ppc_version.txt"))
    ' U1 has every contact field set, U2 only the ones the insert needs; the UUID is the part of
    ' folder and file names the tests check for.
    Exec(dir, "INSERT INTO Distributor (UUID, Name, MarketID, LanguageID, Email, Phone, DateOfLastSync) VALUES ('U1', 'Desk One', 'M1', 'en', 'one@example.org', '555-0100', '2007-03-05')")
    Exec(dir, "INSERT INTO Distributor (UUID, Name, MarketID, DateOfLastSync) VALUES ('U2', 'Desk Two', 'M1', '2007-03-05')")
    ' Each array gives @p0 (UUID), @p1 (ID) and @p2 (Name) to the insert below: three customers
    ' under U1, one under U2.
    For Each c As Object() In {New Object() {"U1", 1, "Alice Smith"}, New Object() {"U1", 2, "Bob Jones"}, New Object() {"U1", 3, "Carol White"}, New Object() {"U2", 1, "Dan Other"}}
      Exec(dir, "INSERT INTO Customer (UUID, ID, Name, Gender, RecordStatus, SyncStatus) VALUES (@p0, @p1, @p2, 'F', 'Completed', 'Normal')", c)
      ' Each customer's photo lies at CustomerFile/UUID/ID/Photo.bmp.
      Picture(Path.Combine(dir, "CustomerFile", CStr(c(0)), CStr(c(1)), "Photo.bmp"), Drawing.Color.White)
    Next
    ' U1: Alice has two profiles not uploaded, Bob none, Carol one; U2's Dan one.
    For Each p As Object() In {New Object() {"U1", 1, 1, "N"}, New Object() {"U1", 1, 2, "N"}, New Object() {"U1", 2, 3, "Y"}, New Object() {"U1", 3, 4, "N"}, New Object() {"U2", 1, 1, "N"}}
      ' Each array gives UUID, CustomerID, ProfileID and UploadStatus; every profile gets the same
      ' scores and completed statuses, so only the upload flag tells them apart.
      Exec(dir, "INSERT INTO Profile (UUID, CustomerID, ProfileID, UploadStatus, CreateDateTime, scoreDiscoloration1, scoreDiscoloration2, scoreDiscoloration3, scoreTotal, PrintStatus, RecordStatus, SyncStatus) VALUES (@p0, @p1, @p2, @p3, '2007-02-01 10:00:00', 30, 20, 40, 61, 'Y', 'Completed', 'Normal')", p)
      For Each img As String In {"discGraph1", "discGraph2", "discGraph3", "wrinkleGraph", "textureGraph", "PoresGraph"}
        ' Six graph pictures in each profile's own folder, CustomerFile/UUID/CustomerID/ProfileID.
        Picture(Path.Combine(dir, "CustomerFile", CStr(p(0)), CStr(p(1)), CStr(p(2)), img & ".bmp"), Drawing.Color.White)
      Next
    Next
    ' The program runs in its own folder (start.sh), where Download leaves its files.
    Environment.CurrentDirectory = dir
    ' Settings are read from the copy before the form is built.
    General.LoadSettings(dir)
    f = New frmMain
    General.fMain = f
    f.Show()
    ' The tests go on only once the title carries the version prefix, within 20000 ms; otherwise
    ' the constructor fails.
    Assert.True(PumpUntil(Function() f.Text.StartsWith("LanveFen CaldeRo Desktop v"), 20000))
    ' The first start wrote today's dates; these runs start from older ones.
    File.WriteAllText(Path.Combine(dir, "LastUploadDate.txt"), "1/2/2007" & vbLf)
    File.WriteAllText(Path.Combine(dir, "LastCheckDate.txt"), "1/2/2007" & vbLf)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Forms are closed first, while the current directory is still the program's copy.
    DisposeForms()
    Environment.CurrentDirectory = oldDir
    ' Only files are removed from the servers' folders, not the folders, so the next test on the
    ' same fixture starts with nothing uploaded.
    For Each d As String In {dir, srv.Local("/home/syncuser"), srv.Local("/home/sftpuser/log"), srv.Local("/home/swupdate/software_update")}
      For Each fl As String In Directory.GetFiles(d, "*", SearchOption.AllDirectories)
        File.Delete(fl)
      Next
    Next
    ' Recursive delete of the test's program copy.
    Directory.Delete(dir, True)
  End Sub

  Private Function UploadStatuses() As String
    ' One token per profile, UUID then ProfileID then UploadStatus, sorted: U1's profile 1 not
    ' sent gives U11N, so the data New writes reads "U11N U12N U13Y U14N U21N".
    Return CStr(Scalar(dir, "SELECT group_concat(UUID || ProfileID || UploadStatus, ' ') FROM (SELECT * FROM Profile ORDER BY UUID, ProfileID)"))
  End Function

  ' Closes each message box shown on this thread, noting its text.
  Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
    ' OpenForms is copied first because closing a form during the loop would change the collection
    ' being enumerated.
    For Each frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
      ' The message box form's type is not public, so it is matched by name; Visible skips one
      ' already closing.
      If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible AndAlso answered.Add(frm) Then
        ' The box's text is read from its private field by reflection, in the order the boxes
        ' appear.
        shown.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
        frm.Close()
      End If
    Next
  End Sub

  ' The button's Click handler as a click runs it.
  Private Sub Click(ByVal name As String)
    ' Handlers are non-public, so reflection calls it with the form as sender; the call runs on
    ' this thread inside Answering.
    Answering(Sub() GetType(frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f, EventArgs.Empty}))
  End Sub

  ' Runs action, answering the message boxes it shows on this thread.
  Private Sub Answering(ByVal action As Action)
    ' A WinForms timer ticks on this thread only while messages are pumped; a modal message box
    ' runs its own message loop, so Answer can close it while action is still blocked in the Show
    ' call.
    Using answerer As New System.Windows.Forms.Timer With {.Interval = 100}
      AddHandler answerer.Tick, AddressOf Answer
      answerer.Start()
      Try
        action()
      Catch ex As TargetInvocationException
        ' Reflection wraps the handler's exception, so the inner one is rethrown for the test to
        ' report.
        Throw ex.InnerException
      End Try
      ' Lets the last close and the last tick be processed before the timer is disposed.
      Application.DoEvents()
    End Using
  End Sub

  ' The software update as SoftwareUpdate connects for it, then its thread's work (WorkOnFTP) on this
  ' thread, where this test's timer can close its message boxes (it cannot close another thread's).
  Private Sub RunUpdate()
    ' Connects as the swupdate user, whose software_update folder the update tests fill.
    f.sftp = New Jscape.Sftp.Sftp(New Jscape.Ssh.SshParameters("localhost", "swupdate", ""))
    ' Both handlers are attached before Connect, so the session's disconnect and progress events
    ' reach the form.
    AddHandler f.sftp.SftpDisconnectedEvent, AddressOf f.OnDisconnected_2
    AddHandler f.sftp.SftpProgressEvent, AddressOf f.OnProgress_2
    f.sftp.Connect()
    ' The panel is shown as the update shows it; B17 checks that the work hides it again.
    f.plSoftwareUpdate.Visible = True
    ' WorkOnFTP runs synchronously here, so the test's asserts follow its whole run.
    Answering(AddressOf f.WorkOnFTP)
  End Sub

  Private Function IsToday(ByVal file As String) As Boolean
    ' The first line is parsed by CDate in the current culture and compared, date only, with
    ' Date.Today.
    Return CDate(IO.File.ReadAllLines(Path.Combine(dir, file))(0)) = Date.Today
  End Function

  ' ---- one test per job ----

  <Fact>
  Public Sub B15_UploadSendsEachCustomersNewProfilesAndTheLog()
    ' Two log lines, expected back on the server byte for byte.
    File.WriteAllText(Path.Combine(dir, "log.txt"), "first entry" & vbLf & "second entry" & vbLf)
    Click("picUploadButton_Click")
    Dim xmls As String() = Directory.GetFiles(srv.Local("/home/syncuser"), "*.xml")
    ' Names are compared from their first underscore on, since what comes before varies; one XML
    ' per U1 customer with an unsent profile, customers 1 and 3, and none for U2.
    Assert.Equal(New String() {"_U1_1.xml", "_U1_3.xml"}, xmls.Select(Function(x) x.Substring(x.IndexOf("_"))).OrderBy(Function(x) x).ToArray())
    Dim ds As New DataSet
    ds.ReadXml(xmls.First(Function(x) x.EndsWith("_U1_1.xml")))
    Assert.Equal("Desk One", ds.Tables("distributor").Rows(0)("name"))
    Assert.Equal("Alice Smith", ds.Tables("customer").Rows(0)("name"))
    ' Both of customer 1's unsent profiles travel in that customer's one file, in ProfileID order.
    Assert.Equal(New Integer() {1, 2}, ds.Tables("profile").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("profile_id"))).ToArray())
    ' The image column reads back as a byte array, so the picture's content was written into the
    ' XML.
    Assert.IsType(Of Byte())(ds.Tables("profile").Rows(0)("discoloration_result_file"))
    Dim logs As String() = Directory.GetFiles(srv.Local("/home/syncuser/log"))
    ' The log itself plus a -Config.txt file beside it.
    Assert.Equal(2, logs.Length)
    Assert.Equal("first entry" & vbLf & "second entry" & vbLf, File.ReadAllText(logs.Single(Function(x) Not x.EndsWith("-Config.txt"))))
    ' Uploaded log names begin with the UUID and the distributor's name, joined by hyphens.
    Assert.StartsWith(srv.Local("/home/syncuser/log/U1-Desk One-"), logs(0))
    Assert.Contains("DeviceID: U1" & vbLf & "Distributor Name: Desk One", File.ReadAllText(logs.Single(Function(x) x.EndsWith("-Config.txt"))))
    ' All U1 profiles are now marked sent, profile 3 already was; U2's stays N.
    Assert.Equal("U11Y U12Y U13Y U14Y U21N", UploadStatuses())
    Assert.True(IsToday("LastUploadDate.txt"))
    ' Exactly one box: text 0096 then 0097 with XXX replaced by 2, matching the two customer files
    ' sent.
    Assert.Equal(New List(Of String) From {General.GetLanguage("0096") & " " & General.GetLanguage("0097").Replace("XXX", "2")}, shown)
  End Sub

  <Fact>
  Public Sub B16_SendLogTrimsTheLogAndSendsItWithTheConfiguration()
    ' 1200 numbered lines, more than the job keeps.
    File.WriteAllLines(Path.Combine(dir, "log.txt"), Enumerable.Range(1, 1200).Select(Function(i) "entry " & i))
    Click("picSendLog_Click")
    Dim kept As String() = File.ReadAllLines(Path.Combine(dir, "log.txt"))
    ' The oldest 200 lines are dropped: the 1000 newest, entries 201 to 1200, stay in the local
    ' log.
    Assert.Equal(Enumerable.Range(201, 1000).Select(Function(i) "entry " & i).ToArray(), kept)
    Dim logs As String() = Directory.GetFiles(srv.Local("/home/sftpuser/log"), "U1-Desk One-*")
    ' What reaches the server is the trimmed log, not the original 1200 lines.
    Assert.Equal(kept, File.ReadAllLines(logs.Single(Function(x) Not x.EndsWith("-Config.txt"))))
    ' The configuration names U1's market and language, and the version is the window title right
    ' after the colon.
    Assert.Contains("MarketID: M1" & vbLf & "LanguageID: en" & vbLf & "DesktopVersion:" & f.Text, File.ReadAllText(logs.Single(Function(x) x.EndsWith("-Config.txt"))))
    ' The configuration written for sending does not stay in the program's folder.
    Assert.False(File.Exists(Path.Combine(dir, "logConfig.txt")))
    Assert.Equal(New List(Of String) From {General.GetLanguage("0195")}, shown)
  End Sub

  <Fact>
  Public Sub B17_SoftwareUpdateFetchesTheNewerProfilerInstallerAndStartsIt()
    Dim updates As String = srv.Local("/home/swupdate/software_update")
    ' This desktop is 1.0 (not newer); the Profiler installer shipped is 2.00, the server has 2.01.
    File.WriteAllText(Path.Combine(updates, "ServerVersion.txt"), "Country=M0" & vbLf & "PPC" & vbLf & "9.0" & vbLf & "Country=M1" & vbLf & "Desktop" & vbLf & "1.0" & vbLf & "desk10" & vbLf & "Country=M1" & vbLf & "PPC" & vbLf & "2.01" & vbLf & "ppc201" & vbLf)
    Directory.CreateDirectory(Path.Combine(updates, "ppc201"))
    Dim started As String = Path.Combine(dir, "installer-started")
    ' The fake installer goes into the folder the entry names, so the download has something to
    ' fetch.
    Installer(Path.Combine(updates, "ppc201"), started)
    RunUpdate()
    ' The emitted installer writes this file when run, so its existence proves the update started
    ' it.
    Assert.True(PumpUntil(Function() File.Exists(started), 20000))
    ' The downloaded installer is the server's file, byte for byte, in the program's PPC_Installer
    ' folder.
    Assert.Equal(File.ReadAllBytes(Path.Combine(updates, "ppc201", "LanveFenCaldeRoInstaller.exe")), File.ReadAllBytes(Path.Combine(dir, "PPC_Installer", "LanveFenCaldeRoInstaller.exe")))
    ' The local version now reads 2.01, which is what makes the second run below find nothing
    ' newer.
    Assert.Equal("2.01", File.ReadAllLines(Path.Combine(dir, "PPC_Installer", "ppc_version.txt"))(0))
    Assert.True(IsToday("LastCheckDate.txt"))
    ' The work hides the panel again once done.
    Assert.False(f.plSoftwareUpdate.Visible)
    ' Asked again, with nothing newer on the server.
    RunUpdate()
    ' Exactly two boxes, one per run: 0123 after the install, 0125 when nothing newer was found.
    Assert.Equal(New List(Of String) From {General.GetLanguage("0123"), General.GetLanguage("0125")}, shown)
  End Sub

  <Fact>
  Public Sub SecondUpdateCheckAfterAFailedDownloadFetchesTheInstaller()
    Dim updates As String = srv.Local("/home/swupdate/software_update")
    ' Only a PPC entry, for U1's market, newer than the local 2.00.
    File.WriteAllText(Path.Combine(updates, "ServerVersion.txt"), "Country=M1" & vbLf & "PPC" & vbLf & "2.01" & vbLf & "ppc201" & vbLf)
    Directory.CreateDirectory(Path.Combine(updates, "ppc201"))
    ' The installer is not there yet: the download fails.
    RunUpdate()
    ' The first box is the download failure.
    Assert.Equal(General.GetLanguage("0121"), shown(0))
    Dim started As String = Path.Combine(dir, "installer-started")
    ' The installer appears only now; the failed run must not have raised the local version, or
    ' this check would find nothing newer.
    Installer(Path.Combine(updates, "ppc201"), started)
    RunUpdate()
    Assert.True(PumpUntil(Function() File.Exists(started), 20000))
    ' The last box is the one the successful install shows, as in B17.
    Assert.Equal(General.GetLanguage("0123"), shown.Last())
  End Sub

  <Fact>
  Public Sub DesktopUpdateOverTheFolderOfAnEarlierTryStartsItsSetup()
    Dim updates As String = srv.Local("/home/swupdate/software_update")
    ' Desktop 1.1 is newer than this desktop's 1.0.
    File.WriteAllText(Path.Combine(updates, "ServerVersion.txt"), "Country=M1" & vbLf & "Desktop" & vbLf & "1.1" & vbLf & "desk11" & vbLf)
    Dim desk As String = Directory.CreateDirectory(Path.Combine(updates, "desk11")).FullName
    ' Each at least 1 KB: OnProgress_2 stops the downloads after a smaller file (0 KB).
    Dim msi As New String("m"c, 1024)
    ' 1024 one-byte characters make the 1 KB size the note above asks for.
    File.WriteAllText(Path.Combine(desk, "Installer.msi"), msi)
    File.WriteAllText(Path.Combine(desk, "Setup.Ini"), msi)
    Dim started As String = Path.Combine(dir, "setup-started")
    ' The setup program the desktop update runs, written as the file name Setup.Exe.
    Installer(desk, started, "Setup.Exe")
    ' The version's folder, left by an earlier try.
    Directory.CreateDirectory(Path.Combine(dir, "DesktopInstall", "desk11"))
    ' The leftover folder must not stop the download or the setup.
    RunUpdate()
    Assert.True(PumpUntil(Function() File.Exists(started), 20000))
    ' The package landed in the version's folder under DesktopInstall.
    Assert.Equal(msi, File.ReadAllText(Path.Combine(dir, "DesktopInstall", "desk11", "Installer.msi")))
    ' A single box, text 0124.
    Assert.Equal(New List(Of String) From {General.GetLanguage("0124")}, shown)
  End Sub

  ' ---- the rules the jobs rest on ----

  <Fact>
  Public Sub UnreachableServerGivesTheFailureMessagesAndChangesNothing()
    File.WriteAllText(Path.Combine(dir, "log.txt"), "entry" & vbLf)
    ' The server setting now names port 1 on the loopback, where nothing listens, with the same
    ' user; the Finally below restores the fixture's value so later tests reach the server.
    Environment.SetEnvironmentVariable("SFTP_SERVER", srv.User & ":pw" & srv.User & "@127.0.0.1:1")
    Try
      Click("picUploadButton_Click")
      Click("picSendLog_Click")
      Click("PictureBox74_Click")
    Finally
      Environment.SetEnvironmentVariable("SFTP_SERVER", srv.SftpServer)
    End Try
    ' Upload and send log each show 0092; the update button shows 0091.
    Assert.Equal(New List(Of String) From {General.GetLanguage("0092"), General.GetLanguage("0092"), General.GetLanguage("0091")}, shown)
    ' A failed upload marks nothing as sent.
    Assert.Equal("U11N U12N U13Y U14N U21N", UploadStatuses())
    Assert.Equal("1/2/2007", File.ReadAllLines(Path.Combine(dir, "LastUploadDate.txt"))(0))
    Assert.Equal("1/2/2007", File.ReadAllLines(Path.Combine(dir, "LastCheckDate.txt"))(0))
    ' Nothing at all reached any home folder on the server.
    Assert.Empty(Directory.GetFiles(srv.Local("/home"), "*", SearchOption.AllDirectories))
    ' The update button is enabled again after its failure.
    Assert.True(f.PictureBox74.Enabled)
  End Sub

  <Fact>
  Public Sub ProfilesStayUnsentWhenTheirUploadFails()
    ' Mode 555 makes syncuser's home folder unwritable, so the upload fails there after
    ' connecting.
    LocalServers.Sh("chmod 555 " & srv.Local("/home/syncuser"))
    Try
      Click("picUploadButton_Click")
    Finally
      ' Write access is restored whatever happens, so Dispose can empty the folder.
      LocalServers.Sh("chmod 755 " & srv.Local("/home/syncuser"))
    End Try
    ' The failure shows exactly one box.
    Assert.Equal(1, shown.Count)
    Assert.Equal("U11N U12N U13Y U14N U21N", UploadStatuses())
    ' A failed upload leaves the last upload date as it was.
    Assert.Equal("1/2/2007", File.ReadAllLines(Path.Combine(dir, "LastUploadDate.txt"))(0))
  End Sub

  ' A .NET program LanveFenCaldeRoInstaller.exe (or name) in folder that, when run, writes the file started.
  Private Shared Sub Installer(ByVal folder As String, ByVal started As String, Optional ByVal name As String = "LanveFenCaldeRoInstaller.exe")
    ' AssemblyBuilderAccess.Save lets the dynamic assembly be written to folder as a real
    ' executable.
    Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("LanveFenCaldeRoInstaller"), AssemblyBuilderAccess.Save, folder)
    ' The module's file name is the name the update code looks for.
    Dim tb As TypeBuilder = ab.DefineDynamicModule("LanveFenCaldeRoInstaller", name).DefineType("Installer")
    Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), Type.EmptyTypes)
    Dim il As ILGenerator = main.GetILGenerator()
    ' Main's body is File.WriteAllText(started, "started"), with both strings fixed at build time.
    il.Emit(OpCodes.Ldstr, started)
    il.Emit(OpCodes.Ldstr, "started")
    il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
    il.Emit(OpCodes.Ret)
    tb.CreateType()
    ' Marks Main as the console program's entry point, so running the file runs it.
    ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
    ' Writes the program into folder, given to DefineDynamicAssembly above.
    ab.Save(name)
  End Sub

End Class
