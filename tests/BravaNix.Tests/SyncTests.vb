Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports BravaNix

' B14: frmMain's sync against a device folder (DEVICE_ROOT) holding the builds of Sync.exe and
' CaldeRo.exe under Program Files\CaldeRo, as the device's installer left them. The device database
' is refused by the Dallerex licence, so the stages behind it are called as Sync() joins them, with
' the device's rows put into CaldeRoPPC_ds. B13: the Profiler installer puts those builds there.
Public Class SyncTests
  Implements IDisposable

  ''' <summary>
  ''' The desktop program's copy for this test.
  ''' </summary>
  Private ReadOnly dir As String
  ''' <summary>
  ''' The device's root; the Guid makes it unique to each test instance.
  ''' </summary>
  Private ReadOnly dev As String
  ''' <summary>
  ''' Where the device's installer puts CaldeRo and Sync.exe, and where the handshake's marker files
  ''' appear.
  ''' </summary>
  Private ReadOnly app As String
  ''' <summary>
  ''' The device's customer pictures, laid out as customer/profile folders.
  ''' </summary>
  Private ReadOnly pics As String
  ''' <summary>
  ''' The root the sibling projects' build outputs and CaldeRo's schema script are read from.
  ''' </summary>
  Private ReadOnly root As String
  Private ReadOnly f As frmMain
  ''' <summary>
  ''' Processes the test started itself, killed in Dispose if still running.
  ''' </summary>
  Private ReadOnly started As New List(Of Process)
  ' Texts of the message boxes answered by the answerer, in the order they were shown.
  Private ReadOnly shown As New List(Of String)
  ''' <summary>
  ''' Replies for the coming message boxes, given out one per box in order.
  ''' </summary>
  Private ReadOnly answers As New Queue(Of DialogResult)
  ''' <summary>
  ''' Ticks on the UI thread, so it can answer a modal box while the code waits inside it.
  ''' </summary>
  Private ReadOnly answerer As New System.Windows.Forms.Timer With {.Interval = 100}

  Public Sub New()
    Dim bin As String = Path.GetDirectoryName(GetType(SyncTests).Assembly.Location)
    ' Five levels above the test build's folder.
    root = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", ".."))
    ' The "N" format gives 32 hex digits with no hyphens, safe in a folder name.
    Dim id As String = Guid.NewGuid().ToString("N")
    dir = ProgramCopy("bravasync")
    dev = Path.Combine(Path.GetTempPath(), "bravadev" & id)
    app = Path.Combine(dev, "Program Files", "CaldeRo")
    pics = Path.Combine(dev, "Built-in Storage", "CustomerFile")
    Directory.CreateDirectory(app)
    Directory.CreateDirectory(pics)
    ' The desktop program's folder as its build leaves it, with the Profiler's installers and version.
    CopyAll(Path.Combine(root, "005_BravaNix", "src", "bin", "Release", "net48", "PPC_Installer"), Path.Combine(dir, "PPC_Installer"))
    ' The device as the installer leaves it: CaldeRo's build, then Sync.exe beside it.
    CopyAll(Path.Combine(root, "004_DalviLor", "src", "bin", "Release", "net48"), app)
    CopyAll(Path.Combine(root, "001_Sync", "src", "bin", "Release", "net48"), app)
    ' Set before the form starts; DeviceProcesses also finds device programs by this variable in
    ' their environment.
    Environment.SetEnvironmentVariable("DEVICE_ROOT", dev)
    General.LoadSettings(dir)
    f = New frmMain
    General.fMain = f
    f.Show()
    Assert.True(PumpUntil(Function() f.Text.StartsWith("LanveFen CaldeRo Desktop v"), 20000))
    ' Started only after the form is up, so boxes during start-up get no answers from the queue.
    AddHandler answerer.Tick, AddressOf Answer
    answerer.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The timer goes first, so no answer runs while teardown closes forms.
    answerer.Dispose()
    For Each p As Process In started
      If Not p.HasExited Then p.Kill()
    Next
    ' Programs the desktop started on the device (Sync.exe, CaldeRo.exe) run from this folder.
    For Each pid As Integer In DeviceProcesses()
      Try
        ' A process may end between listing and killing; that is ignored.
        Process.GetProcessById(pid).Kill()
      Catch
      End Try
    Next
    DisposeForms()
    ' Cleared so later tests in this process do not see this device.
    Environment.SetEnvironmentVariable("DEVICE_ROOT", Nothing)
    For Each d As String In {dir, dev}
      Try
        ' Deletion is best effort, as a program just killed may still hold its files.
        Directory.Delete(d, True)
      Catch
      End Try
    Next
  End Sub

  Private Shared Sub CopyAll(ByVal src As String, ByVal dest As String)
    For Each s As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
      ' The path relative to src, skipping its separator: src /a/b and file /a/b/x/y.dll give
      ' x/y.dll under dest.
      Dim t As String = Path.Combine(dest, s.Substring(src.Length + 1))
      Directory.CreateDirectory(Path.GetDirectoryName(t))
      File.Copy(s, t, True)
    Next
  End Sub

  ' What CaldeRo's first start does with the shipped files (database and version).
  Private Sub FirstStartDone()
    ' The renames tests need before the sync can find the device's version and database.
    File.Move(Path.Combine(app, "ver.txt"), Path.Combine(app, "version.txt"))
    File.Move(Path.Combine(app, "new_caldero_db.sdf"), Path.Combine(app, "caldero_db.sdf"))
  End Sub

  ' Answers each message box the code shows with the next queued answer and notes its text.
  Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
    ' Setting DialogResult ends the modal box with that answer; Exit For keeps it to one box per
    ' tick, and a box with no queued answer stays open.
    For Each frm As Form In Application.OpenForms
      If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible AndAlso answers.Count > 0 Then
        shown.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
        frm.DialogResult = answers.Dequeue()
        Exit For
      End If
    Next
  End Sub

  Private Function Run(ByVal name As String, ByVal ParamArray args() As Object) As Object
    Return RunOn(f, name, args)
  End Function

  ' The sync button as the user clicks it; returns once the sync's last dialog was answered.
  Private Sub ClickSync(ByVal ParamArray replies() As DialogResult)
    ' All replies are queued before the click, so each box the sync shows gets them in order.
    For Each r As DialogResult In replies
      answers.Enqueue(r)
    Next
    Assert.True(f.picSyncButton.Enabled)
    Run("picSyncButton_Click", f.picSyncButton, EventArgs.Empty)
    ' Done once every reply is used, SynTimer has stopped and only the main form is open, within
    ' two minutes.
    Assert.True(PumpUntil(Function() answers.Count = 0 AndAlso Not f.SynTimer.Enabled AndAlso Application.OpenForms.Count = 1, 120000))
  End Sub

  Private Function LogText() As String
    Dim p As String = Path.Combine(dir, "log.txt")
    ' Empty when the code has not written a log yet.
    Return If(File.Exists(p), File.ReadAllText(p), "")
  End Function

  Private Function Markers() As String()
    ' Names of the handshake's marker files now in the device program's folder, in this fixed
    ' order.
    Return (From m In {"PPCCaldeRoIsRunning", "PPCCaldeRoIsNotRunning", "StopSyncExe", "KillCaldeRoPPC", "PPCKilled"}
            Where File.Exists(Path.Combine(app, m & ".txt"))).ToArray()
  End Function

  ' Ids of the processes running a program of the device folder.
  Private Function DeviceProcesses(ByVal ParamArray exes() As String) As List(Of Integer)
    ' With no names given, both device programs are looked for.
    If exes.Length = 0 Then exes = {"Sync.exe", "CaldeRo.exe"}
    Dim pids As New List(Of Integer)
    ' Linux lists each process as a /proc folder named by its id; other entries are skipped by the
    ' parse.
    For Each p As String In Directory.GetDirectories("/proc")
      Dim pid As Integer
      If Integer.TryParse(Path.GetFileName(p), pid) Then
        Try
          ' The command line's arguments are NUL separated; spaces make Contains work on the whole
          ' line.
          Dim cmd As String = File.ReadAllText(Path.Combine(p, "cmdline")).Replace(ChrW(0), " ")
          ' A process counts if its command names one of exes and either mentions the device
          ' folder or has exactly DEVICE_ROOT set to it; the NULs around the variable match it
          ' whole, first entry included, and not a longer path.
          If exes.Any(Function(x) cmd.Contains(x)) AndAlso (cmd.Contains(dev) OrElse (ChrW(0) & File.ReadAllText(Path.Combine(p, "environ"))).Contains(ChrW(0) & "DEVICE_ROOT=" & dev & ChrW(0))) Then pids.Add(pid)
        Catch
        End Try
      End If
    Next
    Return pids
  End Function

  ''' <summary>
  ''' Polls check every 100 ms for up to ms milliseconds on the calling thread without pumping
  ''' messages, returning True as soon as it holds.
  ''' </summary>
  Private Shared Function Wait(ByVal check As Func(Of Boolean), ByVal ms As Integer) As Boolean
    Dim sw As Stopwatch = Stopwatch.StartNew()
    While sw.ElapsedMilliseconds < ms
      If check() Then Return True
      Thread.Sleep(100)
    End While
    Return False
  End Function

  ' Asks Sync.exe, run in a folder of its own, whether CaldeRo's window is open.
  Private Function CaldeRoWindowOpen() As Boolean
    ' A folder of its own, so the probe's marker files never mix with those of the Sync.exe the
    ' desktop runs.
    Dim probe As String = Path.Combine(dev, "probe")
    Directory.CreateDirectory(probe)
    For Each n As String In {"Sync.exe", "Sync.exe.config", "libcoredll.so"}
      File.Copy(Path.Combine(app, n), Path.Combine(probe, n), True)
    Next
    ' Runs the copy under mono in the probe folder.
    Using p As Process = Process.Start(New ProcessStartInfo("mono", "Sync.exe") With {.WorkingDirectory = probe, .UseShellExecute = False})
      Try
        Dim yes As String = Path.Combine(probe, "PPCCaldeRoIsRunning.txt")
        ' Sync.exe answers with one of the two marker files; neither within 20 s fails the test.
        Assert.True(Wait(Function() File.Exists(yes) OrElse File.Exists(Path.Combine(probe, "PPCCaldeRoIsNotRunning.txt")), 20000))
        Dim open As Boolean = File.Exists(yes)
        ' The stop flag tells this Sync.exe to end; it gets 20 s before the Finally kills it.
        File.WriteAllText(Path.Combine(probe, "StopSyncExe.txt"), "")
        p.WaitForExit(20000)
        Return open
      Finally
        If Not p.HasExited Then p.Kill()
      End Try
    End Using
  End Function

  ' ---- the sync as the user runs it ----

  <Fact>
  Public Sub B14_SyncButtonAsksSyncExeThenStopsAtTheDeviceDatabaseLicence()
    ' The device looks as CaldeRo's first start leaves it, so the sync gets as far as the
    ' database.
    FirstStartDone()
    ' One OK, for the error box the licence causes.
    ClickSync(DialogResult.OK)
    Assert.Single(shown)
    Assert.StartsWith("Synchronization can not be completed", shown(0))
    Assert.Contains("[Serious Error] Data can not be read from your device", shown(0))
    Assert.Contains("Location: ConnectToPPCDB()", LogText())
    Assert.Contains("Data can not be read from your device", LogText())
    ' Sync.exe answered NotRunning and ended on StopSyncExe, clearing its markers.
    Assert.True(Wait(Function() Markers().Length = 0 AndAlso DeviceProcesses("Sync.exe").Count = 0, 20000))
    ' The desktop recorded the device's Profiler version as 2.00.
    Assert.Equal("2.00", File.ReadAllLines(Path.Combine(dir, "currPPCVersion.txt"))(0))
    ' CaldeRo was not running, so there is nothing to restart.
    Assert.False(f.RestartCaldeRoPPC)
  End Sub

  <Fact>
  Public Sub OkClosesRunningCaldeRoThroughSyncExeAndStartsItAgain()
    ' Started under mono in the device folder, as the device would run it.
    Dim caldero As Process = Process.Start(New ProcessStartInfo("mono", "CaldeRo.exe") With {.WorkingDirectory = app, .UseShellExecute = False})
    started.Add(caldero)
    ' The handshake needs CaldeRo's window, not only its process, before the sync starts.
    Assert.True(Wait(Function() CaldeRoWindowOpen(), 60000))
    ' The first OK agrees to the restart, the second closes the licence error.
    ClickSync(DialogResult.OK, DialogResult.OK)
    Assert.Equal(2, shown.Count)
    Assert.StartsWith("Synchronzation is going to restart your CaldeRo PPC", shown(0))
    Assert.Contains("Data can not be read from your device", shown(1))
    Assert.True(caldero.WaitForExit(20000))
    ' The form remembers that CaldeRo has to be restarted.
    Assert.True(f.RestartCaldeRoPPC)
    ' CaldeRo.exe was started again on the device and shows its window.
    Assert.True(Wait(Function() DeviceProcesses("CaldeRo.exe").Count = 1, 20000))
    Assert.True(Wait(Function() CaldeRoWindowOpen(), 60000))
    ' The handshake's markers are gone once CaldeRo runs again.
    Assert.Empty(Markers())
  End Sub

  <Fact>
  Public Sub B13_InstallPutsCaldeRoAndSyncExeOnTheDevice()
    ' The device has no CaldeRo folder until the install puts one there.
    Directory.Delete(app, True)
    Run("picSimplyInstall_Click")
    ' Done once both programs are in place and the installer process has ended.
    Assert.True(PumpUntil(Function() File.Exists(Path.Combine(app, "CaldeRo.exe")) AndAlso File.Exists(Path.Combine(app, "Sync.exe")) AndAlso DeviceProcesses("LanveFenCaldeRoInstaller").Count = 0))
  End Sub

  ' ---- the rules the handshake rests on ----

  <Fact>
  Public Sub CancelLeavesCaldeRoRunningWithoutAnErrorBox()
    Dim caldero As Process = Process.Start(New ProcessStartInfo("mono", "CaldeRo.exe") With {.WorkingDirectory = app, .UseShellExecute = False})
    started.Add(caldero)
    Assert.True(Wait(Function() CaldeRoWindowOpen(), 60000))
    ' Cancel at the restart question.
    ClickSync(DialogResult.Cancel)
    ' Only the restart question; cancelling shows no error box.
    Assert.Single(shown)
    ' Cancelling leaves CaldeRo running.
    Assert.False(caldero.HasExited)
    Assert.Contains("Synchronization is stopped", LogText())
    Assert.True(Wait(Function() Markers().Length = 0, 20000))
  End Sub

  <Fact>
  Public Sub NoAnswerFromSyncExeStillSendsStopSyncExe()
    FirstStartDone()
    ' A Sync.exe that starts but never answers; the flag sent before it starts is taken away
    ' as an older instance would take it.
    File.WriteAllText(Path.Combine(app, "Sync.exe"), "not a program")
    Dim stopFlag As String = Path.Combine(app, "StopSyncExe.txt")
    ' Waits up to 30 s for the first stop flag, then removes it 500 ms later.
    Dim t As New Thread(Sub()
                          If Wait(Function() File.Exists(stopFlag), 30000) Then
                            Thread.Sleep(500)
                            File.Delete(stopFlag)
                          End If
                        End Sub)
    t.Start()
    Assert.True(CBool(Run("ConnectActiveSyncAndRAPI")))
    ' With no answer, the check still returns True.
    Assert.True(CBool(Run("IsCaldeRoPPCRunning")))
    t.Join()
    Assert.Contains("Sync.exe has not respond", LogText())
    ' The thread removed the first flag, so the one left shows the code wrote it again.
    Assert.Equal({"StopSyncExe"}, Markers())
  End Sub

  ' ---- the stages behind the licence, on device rows of the test's own ----

  Private devDb As SqliteConnection

  ' The device's tables as CaldeRo's shipped database defines them, with the rows given.
  Private Sub DeviceRows(ByVal ParamArray sql() As String)
    ' An in-memory database, gone once the connection is disposed below.
    devDb = New SqliteConnection("Data Source=:memory:")
    devDb.Open()
    ' The whole schema script runs as one command, creating the device's tables.
    Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(root, "004_DalviLor", "src", "Data", "new_caldero_db.sql")), devDb)
      cmd.ExecuteNonQuery()
    End Using
    For Each s As String In sql
      Using cmd As New SqliteCommand(s, devDb)
        cmd.ExecuteNonQuery()
      End Using
    Next
    Dim ds As New DataSet
    ' Only these three tables are filled into the DataSet, each under its own name.
    For Each t As String In {"Distributor", "Customer", "Profile"}
      Using da As New SqliteDataAdapter("Select * From " & t, devDb)
        da.Fill(ds, t)
      End Using
    Next
    devDb.Dispose()
    ' The form works on these rows as if read from the device.
    f.CaldeRoPPC_ds = ds
    Assert.True(CBool(Run("ConnectActiveSyncAndRAPI")))
  End Sub

  Private Shared Function Dist(ByVal status As String) As String
    ' Updates every Distributor row the schema script left, setting the device's UUID, name and
    ' counters; status goes in as given.
    Return "UPDATE Distributor SET UUID = 'DEV9', CurrentCustomerID = 2, CurrentProfileID = 2, DistributorID = 'D-9', Name = 'Device Nine', SyncStatus = '" & status & "', LastUpdate = '2007-05-01 10:00:00'"
  End Function

  Private Shared Function Cust(ByVal id As Integer, ByVal name As String, ByVal status As String, ByVal updated As String) As String
    ' Values follow the schema's column order; id, name, updated time and status take their places
    ' among fixed fields.
    Return "INSERT INTO Customer VALUES (" & id & ", '" & name & "', 'F', '555-9" & id & "', '', 'L', 'D-9', '', '4', 'Completed', '" & updated & "', '" & status & "', 0, '', '', '', '', '')"
  End Function

  Private Shared Function Prof(ByVal id As Integer, ByVal cust As Integer, ByVal status As String, ByVal order As String) As String
    ' A profile of customer cust with fixed scores; status and order take their places in the
    ' schema's column order.
    Return "INSERT INTO Profile VALUES (" & id & ", " & cust & ", '2007-05-01 09:00:00', 'N', 'N', 'N', 'N', '', 30, 20, 40, 50, 60, 70, 3, 4, 5, 6, 77, '101', '', '', '', '', '" & order & "', 'N', 'Completed', '2007-05-01 09:00:00', '" & status & "', 0, '', '', '', '', '')"
  End Function

  Private Sub DeviceFile(ByVal rel As String)
    ' A white picture at rel under the device's picture folder, as customer/profile/file.
    Picture(Path.Combine(pics, rel), Drawing.Color.White)
  End Sub

  Private Function Stages() As Boolean
    ' AndAlso stops at the first stage that returns False, so later stages run only on success.
    Return CBool(Run("SyncDistributor")) AndAlso CBool(Run("MergedCustomer")) AndAlso CBool(Run("SyncCustomerAndProfile"))
  End Function

  <Fact>
  Public Sub NewCustomerAndProfileArriveOnTheDesktopWithTheirFiles()
    DeviceRows(Dist("New"), Cust(1, "Eve New", "New", "2007-05-01 09:00:00"), Prof(1, 1, "New", "Y"))
    DeviceFile("1/Photo.bmp")
    ' The eight profile pictures, all expected on the desktop afterwards.
    For Each n As String In {"discGraph1", "Discoloration1", "LinesWrinkles", "wrinkleGraph", "Pores", "PoresGraph", "Texture", "textureGraph"}
      DeviceFile("1/1/" & n & ".bmp")
    Next
    Assert.True(Stages())
    Assert.Equal("Device Nine", Scalar(dir, "SELECT Name FROM Distributor WHERE UUID = 'DEV9'"))
    Assert.Equal("Eve New", Scalar(dir, "SELECT Name FROM Customer WHERE UUID = 'DEV9' AND ID = 1"))
    ' A profile new on the desktop gets PrintStatus NewRecord.
    Assert.Equal("NewRecord", Scalar(dir, "SELECT PrintStatus FROM Profile WHERE UUID = 'DEV9' AND ProfileID = 1"))
    Dim files As String = Path.Combine(dir, "CustomerFile", "DEV9", "1")
    Assert.True(File.Exists(Path.Combine(files, "Photo.bmp")))
    Assert.Equal(8, Directory.GetFiles(Path.Combine(files, "1")).Length)
    ' The profile's images left the device once they were all on the desktop.
    Assert.False(Directory.Exists(Path.Combine(pics, "1", "1")))
    ' The device-side statements were refused by the licence and reported.
    Assert.Contains("[Medium Error] Distributor record can not be updated on your device", f.SyncErrMsg)
    Assert.Contains("[Medium Error] Error was found while synchronizing customer (Eve New)", f.SyncErrMsg)
    Assert.Contains("SetPPCSyncStatus() - Can not connect to ppc", LogText())
  End Sub

  <Fact>
  Public Sub UpdatedCustomerWinsByLastUpdateAndDeletedOneBecomesInactive()
    ' Ann's device copy is newer than the desktop's and Bob's older; Cy is marked deleted on the
    ' device, with profile 3.
    DeviceRows(Dist("Updated"), Cust(1, "Ann Device", "Updated", "2007-05-03 10:00:00"),
               Cust(2, "Bob Device", "Updated", "2007-05-01 10:00:00"), Cust(3, "Cy Gone", "New,Updated,Deleted", "2007-05-01 10:00:00"),
               Prof(3, 3, "Normal", "N"))
    DeviceFile("1/Photo.bmp")
    ' The desktop already knows this UUID, under another name.
    Scalar(dir, "INSERT INTO Distributor (UUID, Name, DateOfLastSync) VALUES ('DEV9', 'Old Name', '2007-01-01')")
    ' Each desktop copy's LastUpdate sits between Bob's device time and Ann's, so Ann's device
    ' copy wins and Bob's desktop copy stays.
    For Each c As Object() In {New Object() {1, "Ann Desk", "2007-05-02 10:00:00"}, New Object() {2, "Bob Desk", "2007-05-02 10:00:00"}, New Object() {3, "Cy Desk", "2007-05-02 10:00:00"}}
      Scalar(dir, "INSERT INTO Customer (UUID, ID, Name, RecordStatus, LastUpdate, SyncStatus) VALUES ('DEV9', " & c(0) & ", '" & c(1) & "', 'Completed', '" & c(2) & "', 'Updated')")
      ' Each one's folder, as the sync that brought it left it.
      Directory.CreateDirectory(Path.Combine(dir, "CustomerFile", "DEV9", CStr(c(0))))
    Next
    Scalar(dir, "INSERT INTO Profile (UUID, ProfileID, CustomerID, CreateDateTime, RecordStatus, SyncStatus) VALUES ('DEV9', 3, 3, '2007-05-01 09:00:00', 'Completed', 'Normal')")
    ' The form reloads its data, so the rows written straight into the database are seen by the
    ' stages.
    Run("LoadDataSet")
    Assert.True(Stages())
    Assert.Equal("Device Nine", Scalar(dir, "SELECT Name FROM Distributor WHERE UUID = 'DEV9'"))
    ' The device's newer copy replaced the desktop's, photo included.
    Assert.Equal("Ann Device", Scalar(dir, "SELECT Name FROM Customer WHERE UUID = 'DEV9' AND ID = 1"))
    Assert.True(File.Exists(Path.Combine(dir, "CustomerFile", "DEV9", "1", "Photo.bmp")))
    ' The desktop's newer copy stays; pushing it to the device is refused by the licence.
    Assert.Equal("Bob Desk", Scalar(dir, "SELECT Name FROM Customer WHERE UUID = 'DEV9' AND ID = 2"))
    Assert.Contains("UpdatePPCCustomer() - Can not connect to PPC", LogText())
    ' The customer deleted on the device and its profile stay on the desktop, marked Inactive.
    Assert.Equal("Inactive", Scalar(dir, "SELECT RecordStatus FROM Customer WHERE UUID = 'DEV9' AND ID = 3"))
    Assert.Equal("Inactive", Scalar(dir, "SELECT RecordStatus FROM Profile WHERE UUID = 'DEV9' AND ProfileID = 3"))
    Assert.Contains("DeletePPCCustomer() - can not connection to ppc", LogText())
  End Sub

  <Fact>
  Public Sub NewDeviceOnAKnownUuidIsRenumberedFirstAndStopsAtTheLicence()
    DeviceRows(Dist("New"), Cust(1, "Eve New", "New", "2007-05-01 09:00:00"))
    ' The desktop's counters for this UUID are 10 and 20, so device rows must be renumbered after
    ' them.
    Scalar(dir, "INSERT INTO Distributor (UUID, Name, CurrentCustomerID, CurrentProfileID) VALUES ('DEV9', 'Old Name', 10, 20)")
    Run("LoadDataSet")
    ' The first stage fails, ending the sync.
    Assert.False(CBool(Run("SyncDistributor")))
    ' ResignPPCID numbered the device customer after the desktop's (10 + 2) before its UPDATE was refused.
    Assert.Equal(12, CInt(f.CaldeRoPPC_ds.Tables("Customer").Rows(0)("ID")))
    Assert.Contains("Location: ResignPPCID()", LogText())
    Assert.Contains("[Serious Error] Some customer can not be found on CaldeRo PPC", f.SyncErrMsg)
    ' The desktop's distributor is left as it was.
    Assert.Equal("Old Name", Scalar(dir, "SELECT Name FROM Distributor WHERE UUID = 'DEV9'"))
  End Sub

  <Fact>
  Public Sub MergeMovesTheDeviceImagesThenItsStatementIsRefused()
    ' Customer 2, with profile 5, is to be merged into customer 1.
    DeviceRows(Dist("Normal"), Cust(1, "Keep", "Normal", "2007-05-01 09:00:00"), Cust(2, "Merged Away", "Normal", "2007-05-01 09:00:00"), Prof(5, 2, "Normal", "N"))
    DeviceFile("1/Photo.bmp")
    DeviceFile("2/5/Pores.bmp")
    ' The desktop's merge record: customer 2 goes into customer 1.
    Scalar(dir, "INSERT INTO MergeTable (UUID, MergeOrder, MergedCustomer, DeletedCustomer) VALUES ('DEV9', 1, 1, 2)")
    Assert.False(CBool(Run("MergedCustomer")))
    ' Profile 5's picture moved on the device into customer 1's folder before the statement was
    ' refused.
    Assert.True(File.Exists(Path.Combine(pics, "1", "5", "Pores.bmp")))
    Assert.Contains("MergedCustomer() - Can not update profile", LogText())
    ' The merge record stays, since the merge did not finish.
    Assert.Equal(1L, CLng(Scalar(dir, "SELECT COUNT(*) FROM MergeTable")))
  End Sub

  <Fact>
  Public Sub ProfileImagesStayOnTheDeviceWhenOneCannotBeCopied()
    DeviceRows(Dist("Normal"), Cust(1, "Eve", "Normal", "2007-05-01 09:00:00"), Prof(1, 1, "New", "N"))
    ' The desktop already knows the distributor and customer, so only the profile is new.
    Scalar(dir, "INSERT INTO Distributor (UUID, Name) VALUES ('DEV9', 'Device Nine')")
    Scalar(dir, "INSERT INTO Customer (UUID, ID, Name, RecordStatus, SyncStatus) VALUES ('DEV9', 1, 'Eve', 'Completed', 'Normal')")
    Run("LoadDataSet")
    DeviceFile("1/1/Pores.bmp")
    DeviceFile("1/1/Texture.bmp")
    ' A folder where the desktop copy of Texture.bmp should go makes that copy fail.
    Directory.CreateDirectory(Path.Combine(dir, "CustomerFile", "DEV9", "1", "1", "Texture.bmp"))
    ' The stage still succeeds when one picture cannot be copied.
    Assert.True(CBool(Run("SyncCustomerAndProfile")))
    ' The picture whose copy worked reaches the desktop.
    Assert.True(File.Exists(Path.Combine(dir, "CustomerFile", "DEV9", "1", "1", "Pores.bmp")))
    ' Both pictures stay on the device, since not all of them were copied.
    Assert.True(File.Exists(Path.Combine(pics, "1", "1", "Texture.bmp")))
    Assert.True(File.Exists(Path.Combine(pics, "1", "1", "Pores.bmp")))
  End Sub

  <Fact>
  Public Sub NotReadyDistributorEndsTheStages()
    ' A distributor marked NotReady gives the sync nothing to do.
    DeviceRows(Dist("NotReady"))
    Assert.False(CBool(Run("SyncDistributor")))
    Assert.Contains("No information is needed to synchronize", f.SyncErrMsg)
    ' Nothing was written to the desktop's database.
    Assert.Null(Scalar(dir, "SELECT Name FROM Distributor WHERE UUID = 'DEV9'"))
  End Sub

End Class
