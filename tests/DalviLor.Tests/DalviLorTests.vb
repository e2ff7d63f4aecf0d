Imports System.Diagnostics
Imports System.Windows.Forms
Imports DalviLor

' D1-D3, D8: the first start, the distributor settings, the customers and the localised texts,
' each in an app folder of its own that holds what the build ships (CaldeRo's output folder).
Public Class DalviLorTests
  Implements IDisposable

  ''' <summary>
  ''' Each test class instance gets its own temporary folder, named with a GUID in "N" form (32 hex
  ''' digits, no hyphens), so tests never share files; Dispose deletes it again.
  ''' </summary>
  Private ReadOnly app As String = Path.Combine(Path.GetTempPath(), "caldero" & Guid.NewGuid().ToString("N"))
  ''' <summary>
  ''' The folder the test assembly runs from; the build folder and the Data fixtures are both found
  ''' relative to it.
  ''' </summary>
  Private ReadOnly here As String = Path.GetDirectoryName(GetType(DalviLorTests).Assembly.Location)

  Public Sub New()
    Dim dir As New DirectoryInfo(here)
    ' Climbs five levels from the test assembly's folder to the program's build output, taking the
    ' configuration folder name from the test's own output path (the parent of its folder) so both
    ' builds match.
    Dim bin As String = Path.Combine(here, "..", "..", "..", "..", "..", "004_DalviLor", "src", "bin", dir.Parent.Name, "net48")
    Directory.CreateDirectory(app)
    ' Copies only the top-level files of the build folder; the folder is new, so File.Copy without
    ' overwrite cannot collide.
    For Each f As String In Directory.GetFiles(bin)
      File.Copy(f, Path.Combine(app, Path.GetFileName(f)))
    Next
    ' General holds these paths as shared state, so every test must repoint them at its own folder
    ' before any program code runs.
    General.currAppPath = app
    General.db_location = app & "\caldero_db.sdf"
    General.System_db_location = app & "\system_db.sdf"
    General.SystemPicturePath = app & "\SystemPicture"
    General.DataFilePath = app & "\CustomerFile"
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Directory.Delete(app, True)
  End Sub

  ' Runs SQL on an .sdf (an SQLite file) with the sqlite3 tool and gives back its output.
  Private Shared Function Sql(ByVal db As String, ByVal text As String) As String
    ' -bail makes sqlite3 stop at the first failing statement and exit nonzero, which the ExitCode
    ' assert below turns into a test failure; the script goes in through standard input.
    Dim psi As New ProcessStartInfo("sqlite3", "-bail """ & db & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
    Using p As Process = Process.Start(psi)
      p.StandardInput.Write(text)
      ' Closing standard input ends the script so sqlite3 can exit; output is read to the end
      ' before waiting so a full pipe cannot stall the process.
      p.StandardInput.Close()
      Dim output As String = p.StandardOutput.ReadToEnd()
      Assert.True(p.WaitForExit(20000))
      Assert.Equal(0, p.ExitCode)
      ' sqlite3 prints columns joined by "|" and rows on separate lines, so Trim drops the last
      ' newline and a single row compares as "a|b|c".
      Return output.Trim()
    End Using
  End Function

  ' The shipped databases laid out as a first start leaves them, and the main window on them.
  Private Function StartedWindow() As frmMain
    ' With the marker gone and the shipped database in place as caldero_db.sdf, the window opens
    ' on a 2.00 database without running the migration.
    File.Delete(Path.Combine(app, "FirstStart.txt"))
    File.Move(Path.Combine(app, "new_caldero_db.sdf"), Path.Combine(app, "caldero_db.sdf"))
    General.Distributor = New classDistributor
    Dim f As New frmMain
    f.Show()
    ' Lets the form process its load and show messages before the test touches its controls.
    Application.DoEvents()
    Return f
  End Function

  ' A 1.57 device: its database and version, and a profile's pore pictures under the old names.
  Private Sub Install157()
    ' Loads the 1.57 schema and rows from Data/caldero_157.sql into caldero_db.sdf; the shipped
    ' new_caldero_db.sdf is left beside it for the migration to fill.
    Sql(Path.Combine(app, "caldero_db.sdf"), File.ReadAllText(Path.Combine(here, "Data", "caldero_157.sql")))
    File.WriteAllText(Path.Combine(app, "version.txt"), "1.57" & vbCrLf)
    ' Folder of customer 2, profile 11; D1 expects the old Pores1.bmp there to end up as
    ' Pores.bmp.
    Directory.CreateDirectory(Path.Combine(app, "CustomerFile", "2", "11"))
    File.WriteAllText(Path.Combine(app, "CustomerFile", "2", "11", "Pores1.bmp"), "pores")
  End Sub

  <Fact>
  Public Sub D1_FirstStartMigrates157AndOpensTheMainWindow()
    Install157()
    Dim title As String = Nothing
    Dim closeWhenShown As EventHandler = Nothing
    ' The first window up is closed once it waits for input (a message box too, so nothing hangs).
    closeWhenShown = Sub()
                       RemoveHandler Application.Idle, closeWhenShown
                       title = Application.OpenForms(0).Text
                       Application.OpenForms(0).Close()
                     End Sub
    AddHandler Application.Idle, closeWhenShown

    General.Main()

    Assert.Equal("LanveFen CaldeRo", title)
    Assert.False(File.Exists(Path.Combine(app, "FirstStart.txt")))
    Assert.False(File.Exists(Path.Combine(app, "new_caldero_db.sdf")))
    Assert.False(File.Exists(Path.Combine(app, "ver.txt")))
    ' The migration leaves 2.00 on version.txt's first line and removes the shipped database and
    ' ver.txt.
    Assert.Equal("2.00", File.ReadAllLines(Path.Combine(app, "version.txt"))(0))
    Dim db As String = Path.Combine(app, "caldero_db.sdf")
    ' The 1.57 distributor's UUID, current customer and profile survive the migration unchanged.
    Assert.Equal("old-guid|3|14|D-157|Old Distributor", Sql(db, "SELECT UUID, CurrentCustomerID, CurrentProfileID, DistributorID, Name FROM Distributor;"))
    Assert.Equal("3", Sql(db, "SELECT count(*) FROM Customer;"))
    Assert.Equal("5", Sql(db, "SELECT count(*) FROM Profile;"))
    Assert.Equal("Old Distributor", classDistributor.Name)
    Assert.True(File.Exists(Path.Combine(app, "CustomerFile", "2", "11", "Pores.bmp")))
    Assert.True(File.Exists(Path.Combine(app, "SystemPicture", "logo.bmp")))
    Assert.False(File.Exists(Path.Combine(app, "logo.bmp")))
    Assert.Contains("PPC First Started", File.ReadAllText(Path.Combine(app, "log.txt")))
  End Sub

  <Fact>
  Public Sub D2_DistributorSettingsAreSavedWithTheDeviceID()
    Using f As frmMain = StartedWindow()
      f.txtDistributorID.Text = "D-42"
      f.txtDistName.Text = "Dora's Shop"
      f.chkDisplayPhone.Checked = False
      f.cmdDistSave.PerformClick()
      ' The device ID shown is the trimmed contents of /etc/machine-id.
      Assert.Equal(File.ReadAllText("/etc/machine-id").Trim(), f.lblUUID.Text)
    End Using
    ' Saving writes DisplayPhone as "N" for the cleared box and marks the record Completed/New.
    Assert.Equal(File.ReadAllText("/etc/machine-id").Trim() & "|D-42|Dora's Shop|N|Completed|New", Sql(Path.Combine(app, "caldero_db.sdf"), "SELECT UUID, DistributorID, Name, DisplayPhone, RecordStatus, SyncStatus FROM Distributor;"))
  End Sub

  <Fact>
  Public Sub D3_CustomerIsAddedEditedAndLoaded()
    Using f As frmMain = StartedWindow()
      f.tabMain.SelectedTab = f.tabCustomer
      Application.DoEvents()
      f.txtCustName.Text = "Ann"
      f.txtCustPhone.Text = "call me"
      ' The letters in the phone number are rejected with a status message; the later ID of 1
      ' shows this click added no customer.
      f.cmdCustNew.PerformClick()
      Assert.Equal("Phone number may hold digits, space, + - ( ) and x only.", f.lblCustStatus.Text)
      f.txtCustPhone.Text = "+1 (555) 123-4567 x9"
      f.cboFaceSide.Text = "L"
      f.cmdCustNew.PerformClick()
      ' The accepted add gives customer 1 and creates its folder under CustomerFile.
      Assert.Equal("1", f.txtCustomerID.Text)
      Assert.True(Directory.Exists(Path.Combine(app, "CustomerFile", "1")))
      Assert.Equal("No photo", f.lblPhoto.Text)

      f.txtCustName.Text = "Ann O'Neil"
      f.cmdCustSave.PerformClick()
      ' The photo is written only after the save, so "Photo taken" after loading shows the label
      ' follows the file's presence at load time.
      File.WriteAllText(Path.Combine(app, "CustomerFile", "1", "Photo.bmp"), "photo")
      ' Clearing the name first proves Load refills it from the database.
      f.txtCustName.Text = ""
      f.cmdCustLoad.PerformClick()
      Assert.Equal("Ann O'Neil", f.txtCustName.Text)
      Assert.Equal("L", f.cboFaceSide.Text)
      Assert.Equal("Photo taken", f.lblPhoto.Text)
    End Using
    ' The apostrophe in the name and the punctuation in the phone are stored unchanged.
    Assert.Equal("1|Ann O'Neil|+1 (555) 123-4567 x9|Completed|New", Sql(Path.Combine(app, "caldero_db.sdf"), "SELECT ID, Name, Phone, RecordStatus, SyncStatus FROM Customer;"))
  End Sub

  <Fact>
  Public Sub D8_TextsFollowTheDistributorsLanguage()
    Sql(Path.Combine(app, "system_db.sdf"), "INSERT INTO MultiLanguage VALUES ('0201fr', 'Distributeur');")
    ' Written to new_caldero_db.sdf because StartedWindow moves that file into place as
    ' caldero_db.sdf.
    Sql(Path.Combine(app, "new_caldero_db.sdf"), "UPDATE Distributor SET LanguageID = 'fr';")
    Using f As frmMain = StartedWindow()
      Assert.Equal("Distributeur", f.tabDistributor.Text)
      ' The customer tab has no French row added and still reads "Customer".
      Assert.Equal("Customer", f.tabCustomer.Text)
    End Using
    ' An ID with no row gives "ERROR".
    Assert.Equal("ERROR", CoreDB.GetLanguage("fr", "9999"))
  End Sub

  ' Which version wins at a first start: the shipped database and ver.txt are taken or left, and
  ' an installed database is kept.
  <Theory>
  <InlineData(Nothing, "2.00", False)>
  <InlineData("2.00", "2.00", False)>
  <InlineData("1.60", "2.00", False)>
  <InlineData("2.10", "2.10", True)>
  Public Sub FirstStartTakesTheNewerVersion(ByVal installed As String, ByVal versionAfter As String, ByVal shippedLeft As Boolean)
    Dim db As String = Path.Combine(app, "caldero_db.sdf")
    ' The Installed table marks an installed database; if it survives, the start kept that
    ' database rather than the shipped one.
    If installed IsNot Nothing Then
      File.WriteAllText(Path.Combine(app, "version.txt"), installed & vbCrLf)
      Sql(db, "CREATE TABLE Installed (v TEXT);")
    End If
    CoreLibrary.SystemStartUp()
    Assert.Equal(versionAfter, File.ReadAllLines(Path.Combine(app, "version.txt"))(0))
    Assert.Equal(shippedLeft, File.Exists(Path.Combine(app, "ver.txt")))
    Assert.Equal(shippedLeft, File.Exists(Path.Combine(app, "new_caldero_db.sdf")))
    ' Only the shipped database has a Distributor table, so the query names whichever database
    ' ended up as caldero_db.sdf.
    Assert.Equal(If(installed Is Nothing, "Distributor", "Installed"), Sql(db, "SELECT name FROM sqlite_master WHERE name IN ('Distributor', 'Installed');"))
    Assert.False(File.Exists(Path.Combine(app, "FirstStart.txt")))
  End Sub

  ' Each 1.57 status becomes its 2.00 record and sync status; a deleted profile (COMPLETEDInactive)
  ' becomes Inactive.
  <Fact>
  Public Sub MigrationMapsEachStatus()
    Install157()
    ' Reads the 1.57 rows from caldero_db.sdf and writes the 2.00 rows into new_caldero_db.sdf,
    ' which is why the asserts query that file.
    Assert.True(CoreDB.TransferDBRecordFrom157To200())
    Dim db As String = Path.Combine(app, "new_caldero_db.sdf")
    Assert.Equal("Completed|Updated", Sql(db, "SELECT RecordStatus, SyncStatus FROM Distributor;"))
    ' Rows come back separated by line feeds.
    Assert.Equal("1|New|NotReady" & vbLf & "2|Completed|New" & vbLf & "3|Inactive|New,Deleted", Sql(db, "SELECT ID, RecordStatus, SyncStatus FROM Customer ORDER BY ID;"))
    Assert.Equal("10|New|NotReady|b1|Texture|screen" & vbLf & "11|Completed|New|||" & vbLf & "12|Inactive|New,Deleted|||" & vbLf & "13|NoGraphic|Updated|||" & vbLf & "14|Inactive|New,Deleted|||",
                 Sql(db, "SELECT ProfileID, RecordStatus, SyncStatus, Breakout, AdditionalSystem3, RecommendationScreen FROM Profile ORDER BY ProfileID;"))
    ' Profile 11's create time is written month first on a 12-hour clock.
    Assert.Equal("7/1/2005 2:05:09 PM", Sql(db, "SELECT CreateDateTime FROM Profile WHERE ProfileID = 11;"))
  End Sub

  <Theory>
  <InlineData(2005, 7, 1, 14, 5, 9, "7/1/2005 2:05:09 PM")>
  <InlineData(2006, 12, 31, 12, 0, 0, "12/31/2006 12:00:00 PM")>
  <InlineData(2006, 3, 9, 9, 30, 45, "3/9/2006 9:30:45 AM")>
  Public Sub DateTimesAreWrittenMonthFirstOnATwelveHourClock(ByVal y As Integer, ByVal mo As Integer, ByVal d As Integer, ByVal h As Integer, ByVal mi As Integer, ByVal s As Integer, ByVal expected As String)
    ' No leading zeros on month, day or hour, two-digit minutes and seconds; e.g. 14:05:09 on 1
    ' July 2005 gives "7/1/2005 2:05:09 PM", and noon gives 12 PM.
    Assert.Equal(expected, CoreDB.DB_DateTimeFormat(New DateTime(y, mo, d, h, mi, s)))
  End Sub

End Class
