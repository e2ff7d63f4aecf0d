Imports System.Reflection
Imports System.Windows.Forms
Imports BravaNix

' BravaNix.exe's frmMain as General.Main builds it, on a temporary copy of the shipped desktop
' databases (caldero.mdb, caldero_s.mdb) holding two distributors with a few customers and profiles.
Public Class BravaNixTests
  Implements IDisposable

  ''' <summary>
  ''' Temporary program folder holding this test's own copy of the databases and the settings files
  ''' the form writes, such as Setting.txt and Lang.txt.
  ''' </summary>
  Private ReadOnly dir As String
  Private ReadOnly f As frmMain

  ''' <summary>
  ''' xUnit builds a new instance for each test, so every test gets fresh seed rows and a new
  ''' frmMain, and Dispose removes them again.
  ''' </summary>
  Public Sub New()
    dir = ProgramCopy("bravanix")
    ' B1 expects U1 as the current distributor at start, and B2 reaches U2 at chooser index 1.
    Exec(dir, "INSERT INTO Distributor (UUID, Name, DateOfLastSync) VALUES (@p0, @p1, @p2)", "U1", "Desk One", "2007-03-05 10:00:00")
    Exec(dir, "INSERT INTO Distributor (UUID, Name, DateOfLastSync) VALUES (@p0, @p1, @p2)", "U2", "Desk Two", "2007-04-09 10:00:00")
    AddCustomer("U1", 1, "Alice Smith", "555-0101", "3")
    AddCustomer("U1", 2, "Bob Jones", "555-0202", "5")
    AddCustomer("U1", 3, "Carol White", "555-0303", "1")
    AddCustomer("U2", 1, "Dan Other", "555-0404", "2")
    ' Seed for U1: customer 1 has profiles 1 (uploaded, printed) and 2 (neither), customer 2 has
    ' profile 3 (neither), and customer 3 has only profile 4. That leaves 2 profiles not uploaded
    ' (2 and 3) and 2 not printed (2 with "NewRecord", and 3), the counts B1 checks.
    AddProfile("U1", 1, 1, New Date(2007, 1, 10), "Y", "Y", 61)
    AddProfile("U1", 1, 2, New Date(2007, 2, 20), "N", "NewRecord", 72)
    AddProfile("U1", 2, 3, New Date(2007, 2, 1), "N", "N", 55)
    ' Older than the "From" date the profile list starts with (1 January 2005).
    AddProfile("U1", 3, 4, New Date(2004, 6, 1), "Y", "Y", 40)
    AddProfile("U2", 1, 1, New Date(2007, 4, 1), "N", "N", 50)

    ' These General fields are Shared and outlive each test instance, so a dialog or language left
    ' by an earlier test is cleared before the form is built.
    General.LanguageID = "en"
    General.fDelete = Nothing
    General.fMerge = Nothing
    General.fEditProfile = Nothing
    General.LoadSettings(dir)
    ' As General.Main makes and shows it.
    f = New frmMain
    General.fMain = f
    f.AutoScale = False
    Dim handle As IntPtr = f.Handle
    f.Show()
    ' The constructor fails if the window title never takes on the version text the form sets once
    ' it has loaded.
    Assert.True(PumpUntil(Function() f.Text.StartsWith("LanveFen CaldeRo Desktop v")))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    DisposeForms()
    Try
      ' A failed delete is swallowed, so a leftover temporary folder does not fail a test that has
      ' already passed.
      Directory.Delete(dir, True)
    Catch
    End Try
  End Sub

  ''' <summary>
  ''' The e-mail is the lower-cased first name, and each customer also gets a white Photo.bmp under
  ''' CustomerFile/UUID/ID.
  ''' </summary>
  Private Sub AddCustomer(ByVal uuid As String, ByVal id As Integer, ByVal name As String, ByVal phone As String, ByVal ranking As String)
    Exec(dir, "INSERT INTO Customer (UUID, ID, Name, Phone, Email, DistributorID, Ranking, RecordStatus, SyncStatus, NotUsed1) VALUES (@p0, @p1, @p2, @p3, @p4, 'D-100', @p5, 'Completed', 'Normal', 'N')",
         uuid, id, name, phone, name.Split(" "c)(0).ToLower() & "@example.org", ranking)
    ' The photo the sync brings with each customer.
    Picture(Path.Combine(dir, "CustomerFile", uuid, id.ToString(), "Photo.bmp"), Drawing.Color.White)
  End Sub

  Private Sub AddProfile(ByVal uuid As String, ByVal customer As Integer, ByVal profile As Integer, ByVal created As Date, ByVal upload As String, ByVal print As String, ByVal score As Integer)
    ' The signature takes upload before print, but the values go in SQL column order: print fills
    ' @p5 (PrintStatus) and upload fills @p6 (UploadStatus). The date is written as text in
    ' yyyy-MM-dd HH:mm:ss.
    Exec(dir, "INSERT INTO Profile (UUID, ProfileID, CustomerID, CreateDateTime, scoreDiscoloration1, scoreDiscoloration2, scoreDiscoloration3, scoreTotal, ADPOrder, PrintNotes, PrintStatus, UploadStatus, RecordStatus, SyncStatus) VALUES (@p0, @p1, @p2, @p3, 30, 20, 40, @p4, 'N', 'notes', @p5, @p6, 'Completed', 'Normal')",
         uuid, profile, customer, created.ToString("yyyy-MM-dd HH:mm:ss"), score, print, upload)
  End Sub

  ''' <summary>
  ''' Drives a form member by name with the given arguments, so event handlers such as
  ''' GridEX1_DoubleClick run as the matching click would run them.
  ''' </summary>
  Private Sub Run(ByVal name As String, ByVal ParamArray args() As Object)
    RunOn(f, name, args)
  End Sub

  ''' <summary>
  ''' Column 2 of the customer grid holds the name. The list keeps the grid's row order, so
  ''' comparing it checks the sort as well as the filter.
  ''' </summary>
  Private Function ListNames() As List(Of String)
    Dim names As New List(Of String)
    For i As Integer = 0 To f.GridEX1.RowCount - 1
      names.Add(CStr(f.GridEX1.GetRow(i).Cells(2).Value))
    Next
    Return names
  End Function

  ' ---- one test per job ----

  <Fact>
  Public Sub B1_StartShowsHomeWithCountsAndNoDevice()
    Assert.Equal("U1", General.currUUID)
    ' Worked count for U1: profiles 2 and 3 are the two not uploaded, and the same two are the
    ' ones not printed.
    Assert.Equal(General.GetLanguage("0013").Replace("(NumOfNotUploaded)", "2"), f.lblDescNotUpload.Text)
    Assert.Equal(General.GetLanguage("0014").Replace("(NumOfNotPrinted)", "2"), f.lblDescNotPrinted.Text)
    Assert.Contains(General.FormattingDate(New Date(2007, 3, 5)), f.lblDescLastSync.Text)
    Assert.Equal(General.GetLanguage("0056"), f.lblSyncStatus.Text)
    Assert.False(f.picSyncButton.Enabled)
    Assert.Equal(General.GetLanguage("0001"), f.lblHomeTab.Text)
  End Sub

  <Fact>
  Public Sub B2_TabsAndDeviceChooser()
    Run("lblMyProfilesTab_Click")
    Assert.Equal("MyProfiles", f.SelectedTab)
    Assert.Equal(0, f.Panel6.Controls.GetChildIndex(f.plMyProfilesMain))
    Assert.True(f.cboDevice.Visible)
    f.cboDevice.SelectedIndex = 1
    Application.DoEvents()
    Assert.Equal("U2", General.currUUID)
    Assert.Equal(General.GetLanguage("0013").Replace("(NumOfNotUploaded)", "1"), f.lblDescNotUpload.Text)
    ' Dan is U2's only customer, so the grid holds just him after the switch.
    Assert.Equal(New List(Of String) From {"Dan Other"}, ListNames())
    ' Dan's own newest profile and count, not those of U1's customer 1 (Alice).
    Assert.Equal(General.FormattingDate(New Date(2007, 4, 1)), f.GridEX1.GetRow(0).Cells(4).Text)
    Assert.Equal(1, CInt(f.GridEX1.GetRow(0).Cells(5).Value))
    Assert.Equal("1 Profiles", f.GridEX2.GetRow(0).Cells(10).Text)
  End Sub

  <Fact>
  Public Sub B3_GridsShowEachCustomersProfiles()
    ' Carol is absent because her only profile is from 2004.
    Assert.Equal(New List(Of String) From {"Alice Smith", "Bob Jones"}, ListNames())
    Dim alice = f.GridEX1.GetRow(0)
    ' Alice has profiles 1 and 2, so the count cell shows 2 and the date cell shows profile 2's
    ' date of 20 February. Her ranking "3" appears in cell 6.
    Assert.Equal(2, CInt(alice.Cells(5).Value))
    Assert.Equal(General.FormattingDate(New Date(2007, 2, 20)), alice.Cells(4).Text)
    Assert.Equal(3, CInt(alice.Cells(6).Value))
    Dim detail = f.GridEX2.GetRow(0)
    Assert.Equal("2 Profiles", detail.Cells(10).Text)
    ' The first detail row is Alice's newest profile, number 2, whose scoreTotal was seeded as 72.
    Assert.Equal(72, CInt(detail.Cells(8).Value))
  End Sub

  <Fact>
  Public Sub B4_SearchSortDateRangeAndShowAll()
    ' "0202" matches only Bob's phone number, 555-0202.
    f.txtSearch.Text = "0202"
    Run("SearchRecord")
    Assert.Equal(New List(Of String) From {"Bob Jones"}, ListNames())
    Run("cmdShowAll_Click")
    Assert.Equal("", f.txtSearch.Text)
    Assert.Equal(New List(Of String) From {"Alice Smith", "Bob Jones"}, ListNames())
    f.cboSort.SelectedIndex = 4
    Application.DoEvents()
    Assert.Equal("Rating", f.SortKeyString)
    Assert.Equal(New List(Of String) From {"Alice Smith", "Bob Jones"}, ListNames())
    f.cboSort.SelectedIndex = 2
    Application.DoEvents()
    Assert.Equal(New List(Of String) From {"Bob Jones", "Alice Smith"}, ListNames())
    ' From 10 February, Alice still has profile 2 (20 February), but Bob's only profile, 1
    ' February, falls outside the range, so he drops out.
    f.DateTimePicker1.Value = New Date(2007, 2, 10)
    Run("SortProfileByDate")
    Assert.Equal(New List(Of String) From {"Alice Smith"}, ListNames())
  End Sub

  <Fact>
  Public Sub B5_DetailViewIsRememberedAndSelectAllChecksRows()
    Run("picDetailViewButton_Click")
    Assert.Equal("Detail", f.MyProfilesView)
    ' The first line of Setting.txt holds the chosen view, so the choice persists to the next
    ' start.
    Assert.Equal("Detail", File.ReadAllLines(Path.Combine(dir, "Setting.txt"))(0))
    f.CheckBox1.Checked = True
    Application.DoEvents()
    Assert.True(f.GridEX2.GetRow(0).IsChecked AndAlso f.GridEX2.GetRow(1).IsChecked)
    Run("picListViewButton_Click")
    Assert.Equal("List", File.ReadAllLines(Path.Combine(dir, "Setting.txt"))(0))
  End Sub

  <Fact>
  Public Sub B6_OpenNewestProfileStepAndLeave()
    ' With no ranking, as the device makes customers: no stars, and the profile still opens.
    Exec(dir, "UPDATE Customer SET Ranking = '' WHERE UUID = 'U1' AND ID = 1")
    Run("LoadDataSet")
    ' Row 0 is Alice. Opening her goes to her newest profile, 2, and ProfileSelector2 then steps
    ' back to profile 1.
    f.GridEX1.Row = 0
    Run("GridEX1_DoubleClick", f.GridEX1, Nothing)
    Assert.Equal("Report", f.MyProfilesView)
    Assert.Equal("Alice Smith", f.lblCustomerName.Text)
    Assert.Equal(2, General.currProfileID)
    Assert.True(f.ProfileSelector2.Visible)
    Run("ProfileSelector2_Click")
    Assert.Equal(1, General.currProfileID)
    Assert.Equal(General.FormattingDate(New Date(2007, 1, 10)), f.lblDate.Text)
    Run("picExitProfile_Click")
    Assert.Equal("List", f.MyProfilesView)
  End Sub

  <Fact>
  Public Sub B7_DeleteCheckedCustomerAfterConfirming()
    f.GridEX1.GetRow(0).IsChecked = True
    Run("picDelete_Click")
    Assert.NotNull(General.fDelete)
    Assert.False(f.Enabled)
    ' Confirming deletes Alice's customer row and both of her profiles. COUNT(*) comes back from
    ' SQLite as a Long, hence 2L.
    General.fDelete.cmdYes.PerformClick()
    Application.DoEvents()
    Assert.Null(General.fDelete)
    Assert.True(f.Enabled)
    Assert.Equal("Inactive", Scalar(dir, "SELECT RecordStatus FROM Customer WHERE UUID = 'U1' AND ID = 1"))
    Assert.Equal(2L, Scalar(dir, "SELECT COUNT(*) FROM Profile WHERE UUID = 'U1' AND CustomerID = 1 AND RecordStatus = 'Inactive' AND SyncStatus = 'Deleted'"))
    Assert.Equal(New List(Of String) From {"Bob Jones"}, ListNames())
  End Sub

  <Fact>
  Public Sub B8_EditProfileSavesAndShowsItsValuesAndMergeFormOpens()
    f.GridEX1.Row = 0
    Run("GridEX1_DoubleClick", f.GridEX1, Nothing)
    Run("picEdit_Click")
    Assert.NotNull(General.fEditProfile)
    Assert.False(f.Enabled)
    ' The edit form's boxes are reached by column name and start with the row's stored values.
    Assert.Equal("555-0101", General.fEditProfile.Boxes("Phone").Text)
    General.fEditProfile.Boxes("Name").Text = "Alice Brown"
    General.fEditProfile.Boxes("ADPOrder").Text = "Y"
    General.fEditProfile.Boxes("PlaceOrderItem").Text = "TPW"
    Dim ranking As ComboBox = CType(General.fEditProfile.Boxes("Ranking"), ComboBox)
    Assert.Equal({"1", "2", "3", "4", "5"}, ranking.Items.Cast(Of String)())
    ranking.SelectedItem = "5"
    General.fEditProfile.cmdSave.PerformClick()
    Application.DoEvents()
    Assert.Null(General.fEditProfile)
    Assert.True(f.Enabled)
    Assert.Equal("Alice Brown", f.lblCustomerName.Text)
    Assert.Equal("Automatic Reorder", f.lblADP.Text)
    ' date(LastUpdate) is compared with today's date, so the save must stamp LastUpdate with the
    ' current day.
    Assert.Equal("Alice Brown|555-0101|5|Updated|" & Today.ToString("yyyy-MM-dd"), Scalar(dir, "SELECT Name || '|' || Phone || '|' || Ranking || '|' || SyncStatus || '|' || date(LastUpdate) FROM Customer WHERE UUID = 'U1' AND ID = 1"))
    Assert.Equal("Y|TPW|Updated", Scalar(dir, "SELECT ADPOrder || '|' || PlaceOrderItem || '|' || SyncStatus FROM Profile WHERE UUID = 'U1' AND ProfileID = 2"))
    Run("picExitProfile_Click")
    f.GridEX1.GetRow(0).IsChecked = True
    f.GridEX1.GetRow(1).IsChecked = True
    Run("picMerge_Click")
    Assert.NotNull(General.fMerge)
    General.fMerge.Close()
    Application.DoEvents()
    Assert.True(f.Enabled)
  End Sub

  <Fact>
  Public Sub B12_HelpPanelsAndRecentring()
    Run("lblHelpTab_Click")
    Assert.Equal(0, f.Panel6.Controls.GetChildIndex(f.plHelpMain))
    Run("picManuals_Click")
    Assert.Equal(0, f.plHelpMain.Controls.GetChildIndex(f.plHelpManuals))
    Run("picContactUs_Click")
    Assert.Equal(0, f.plHelpMain.Controls.GetChildIndex(f.plHelpContact))
    f.Size = New Drawing.Size(1000, 700)
    Application.DoEvents()
    ' After the resize, Panel6 is re-centred inside the form at left 100, top 50.
    Assert.Equal(100, f.Panel6.Left)
    Assert.Equal(50, f.Panel6.Top)
  End Sub

  <Fact>
  Public Sub B13_LanguageAndAutomaticFlags()
    Run("lblAdvancedTab_Click")
    Assert.Same(f.plAdvancedMain, f.cmdChangeLang.Parent)
    Assert.Equal(0, f.Panel6.Controls.GetChildIndex(f.plAdvancedMain))
    Assert.Equal("English", f.ComboBox2.Text)
    ' Index 1 is Spanish: its code "es" is written to Lang.txt and the tab captions are reloaded.
    ' The two radio buttons leave the NoAutoUpdate.txt and NoAutoUpload.txt marker files.
    f.ComboBox2.SelectedIndex = 1
    f.RadioButton2.Checked = True
    f.RadioButton3.Checked = True
    Run("cmdChangeLang_Click")
    Assert.Equal("es", File.ReadAllLines(Path.Combine(dir, "Lang.txt"))(0))
    Assert.Equal("Avanzado", f.lblAdvancedTab.Text)
    Assert.Equal("Inicio", f.lblHomeTab.Text)
    Assert.True(File.Exists(Path.Combine(dir, "NoAutoUpdate.txt")))
    Assert.True(File.Exists(Path.Combine(dir, "NoAutoUpload.txt")))
    ' With both reminders off, the start asks nothing.
    Assert.False(General.NeedSoftwareUpdate())
    Assert.False(General.NeedDataUpload())
  End Sub

  ' ---- the rules the jobs rest on ----

  <Fact>
  Public Sub SearchMatchesNameOrPhoneAndSaysWhenNothingMatches()
    f.txtSearch.Text = "Smith"
    ' The expected list is empty when no message box should appear during the search.
    Assert.Empty(Dismissing(f, Sub() Run("SearchRecord")))
    Assert.Equal(New List(Of String) From {"Alice Smith"}, ListNames())
    ' Carol matches by name but her only profile is before the date range; Dan belongs to U2.
    f.txtSearch.Text = "Carol"
    Assert.Equal(New List(Of String) From {"LanveFen CaldeRo"}, Dismissing(f, Sub() Run("SearchRecord")))
    Assert.Empty(ListNames())
    ' Empty text leaves the last filter as it is.
    f.txtSearch.Text = ""
    Run("SearchRecord")
    Assert.Empty(ListNames())
  End Sub

  <Fact>
  Public Sub DateRangeCountsWholeEndDayAndHidesOlderCustomers()
    ' Carol gets a second profile at 17:00 on 20 February, later in the day than the 09:00 end
    ' time set below.
    AddProfile("U1", 3, 5, New Date(2007, 2, 20, 17, 0, 0), "Y", "Y", 70)
    Run("LoadDataSet")
    Run("lblMyProfilesTab_Click")
    f.DateTimePicker1.Value = New Date(2007, 2, 15)
    f.DateTimePicker2.Value = New Date(2007, 2, 20, 9, 0, 0)
    Run("SortProfileByDate")
    ' Carol's 17:00 profile still counts against an end of 20 February 09:00, so the end day
    ' counts whole. Alice's profile 2 (20 February) is also inside the range, while Bob's 1
    ' February profile is not.
    Assert.Equal(New List(Of String) From {"Alice Smith", "Carol White"}, ListNames())
    f.DateTimePicker1.Value = New Date(2007, 2, 21)
    f.DateTimePicker2.Value = New Date(2007, 3, 1)
    ' No profile falls between 21 February and 1 March, so a message titled LanveFen CaldeRo
    ' appears and the grid empties.
    Assert.Equal(New List(Of String) From {"LanveFen CaldeRo"}, Dismissing(f, Sub() Run("SortProfileByDate")))
    Assert.Empty(ListNames())
  End Sub

  <Fact>
  Public Sub DeletingMarksSyncStatusAndLastProfileTakesCustomer()
    ' Statuses set up for the three deletes below: profile 1 Updated, profile 3 New, Alice
    ' Updated. Everything else stays Normal.
    Exec(dir, "UPDATE Profile SET SyncStatus = 'Updated' WHERE UUID = 'U1' AND ProfileID = 1")
    Exec(dir, "UPDATE Profile SET SyncStatus = 'New' WHERE UUID = 'U1' AND ProfileID = 3")
    Exec(dir, "UPDATE Customer SET SyncStatus = 'Updated' WHERE UUID = 'U1' AND ID = 1")
    Run("LoadDataSet")
    ' Alice's newest profile (2) from the profile view: she keeps profile 1 and stays.
    f.GridEX1.Row = 0
    Run("GridEX1_DoubleClick", f.GridEX1, Nothing)
    f.DeleteRecord()
    Assert.Equal("Deleted", Scalar(dir, "SELECT SyncStatus FROM Profile WHERE UUID = 'U1' AND ProfileID = 2"))
    Assert.Equal("Completed", Scalar(dir, "SELECT RecordStatus FROM Profile WHERE UUID = 'U1' AND ProfileID = 1"))
    Assert.Equal("Completed", Scalar(dir, "SELECT RecordStatus FROM Customer WHERE UUID = 'U1' AND ID = 1"))
    ' Then her last one: the customer goes too, Updated becoming "Updated,Deleted".
    f.GridEX1.Row = 0
    Run("GridEX1_DoubleClick", f.GridEX1, Nothing)
    Assert.Equal(1, General.currProfileID)
    f.DeleteRecord()
    Assert.Equal("Updated,Deleted", Scalar(dir, "SELECT SyncStatus FROM Profile WHERE UUID = 'U1' AND ProfileID = 1"))
    Assert.Equal("Inactive", Scalar(dir, "SELECT RecordStatus FROM Customer WHERE UUID = 'U1' AND ID = 1"))
    Assert.Equal("Updated,Deleted", Scalar(dir, "SELECT SyncStatus FROM Customer WHERE UUID = 'U1' AND ID = 1"))
    ' A status other than Normal or Updated stays as it is.
    f.GridEX1.GetRow(0).IsChecked = True
    f.DeleteRecord()
    Assert.Equal("New", Scalar(dir, "SELECT SyncStatus FROM Profile WHERE UUID = 'U1' AND ProfileID = 3"))
    Assert.Equal("Deleted", Scalar(dir, "SELECT SyncStatus FROM Customer WHERE UUID = 'U1' AND ID = 2"))
  End Sub

  <Fact>
  Public Sub HomeCountsInactiveAsNotUploadedButNotAsNotPrinted()
    ' Profile 2 becomes Inactive, and profile 3 is marked both printed and uploaded.
    Exec(dir, "UPDATE Profile SET RecordStatus = 'Inactive' WHERE UUID = 'U1' AND ProfileID = 2")
    Exec(dir, "UPDATE Profile SET PrintStatus = 'Y', UploadStatus = 'Y' WHERE UUID = 'U1' AND ProfileID = 3")
    Run("LoadDataSet")
    Run("LoadHomeLabel")
    ' Not uploaded is 1 because the Inactive profile 2 still counts. Not printed is 0 because
    ' profile 2 is left out and profiles 1, 3 and 4 are all printed.
    Assert.Equal(General.GetLanguage("0013").Replace("(NumOfNotUploaded)", "1"), f.lblDescNotUpload.Text)
    Assert.Equal(General.GetLanguage("0014").Replace("(NumOfNotPrinted)", "0"), f.lblDescNotPrinted.Text)
    ' Without a distributor the title is the Home caption and the counts are blank.
    General.currUUID = ""
    Run("LoadHomeLabel")
    Assert.Equal(General.GetLanguage("0001"), f.lblHomeMainTitle.Text)
    Assert.Equal("", f.lblDescNotUpload.Text)
  End Sub

End Class
