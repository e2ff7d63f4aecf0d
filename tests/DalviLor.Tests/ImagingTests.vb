Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports DalviLor

' D4-D7, D9: the imager, the skin analysis, the profile and its scores, the report, on pictures
' the tests draw (640 x 480, 24-bit) in a device folder of their own.
Public Class ImagingTests
  Implements IDisposable

  Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "caldero" & Guid.NewGuid().ToString("N"))
  ''' <summary>
  ''' Set in the constructor to the program's build folder, found the same way as in DalviLorTests.
  ''' </summary>
  Private ReadOnly bin As String

  Public Sub New()
    ' The program's build folder holds the shipped databases and the imager stand-in.
    Dim here As New DirectoryInfo(Path.GetDirectoryName(GetType(ImagingTests).Assembly.Location))
    bin = Path.Combine(here.FullName, "..", "..", "..", "..", "..", "004_DalviLor", "src", "bin", here.Parent.Name, "net48")
    ' The lib*.so files are copied beside the test assembly; a copy at least as new as the build's
    ' is kept, and an older one is replaced.
    For Each so As String In Directory.GetFiles(bin, "lib*.so")
      Dim copy As String = Path.Combine(here.FullName, Path.GetFileName(so))
      If File.Exists(copy) AndAlso File.GetLastWriteTimeUtc(copy) >= File.GetLastWriteTimeUtc(so) Then Continue For
      File.Delete(copy)
      File.Copy(so, copy)
    Next
    Directory.CreateDirectory(Path.Combine(root, "CustomerFile"))
    Directory.CreateDirectory(Path.Combine(root, "SystemPicture"))
    ' The shipped database becomes this device's caldero_db.sdf directly, so no first start runs
    ' here.
    File.Copy(Path.Combine(bin, "new_caldero_db.sdf"), Path.Combine(root, "caldero_db.sdf"))
    File.Copy(Path.Combine(bin, "system_db.sdf"), Path.Combine(root, "system_db.sdf"))
    File.Copy(Path.Combine(bin, "logo.bmp"), Path.Combine(root, "SystemPicture", "logo.bmp"))
    General.currAppPath = root
    General.db_location = Path.Combine(root, "caldero_db.sdf")
    General.System_db_location = Path.Combine(root, "system_db.sdf")
    General.SystemPicturePath = Path.Combine(root, "SystemPicture")
    General.DataFilePath = Path.Combine(root, "CustomerFile")
    General.Distributor = New classDistributor
    ' CALDERO_IMAGE names the picture a capture takes (D4) and PRINTERCE_OUT the folder printed
    ' pages go to (D7); clearing both keeps a value set by one test from leaking into the next.
    Environment.SetEnvironmentVariable("CALDERO_IMAGE", Nothing)
    Environment.SetEnvironmentVariable("PRINTERCE_OUT", Nothing)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Environment.SetEnvironmentVariable("CALDERO_IMAGE", Nothing)
    Environment.SetEnvironmentVariable("PRINTERCE_OUT", Nothing)
    Directory.Delete(root, True)
  End Sub

  ' A skin-coloured 640 x 480 picture with a little noise, bottom-up with a 54-byte header, with
  ' faint round blotches, small dark pores and dark horizontal lines.
  Private Function MakeBmp(ByVal name As String, ByVal blotches As Integer, ByVal poreCount As Integer, ByVal lines As Integer) As String
    Const W As Integer = 640, H As Integer = 480
    ' Fixed seed: every call draws the same noise, so two pictures differ only in the marks drawn
    ' on them.
    Dim noise As New Random(1)
    ' 54 header bytes plus 3 bytes a pixel; a row is 1920 bytes, a multiple of 4, so rows need no
    ' padding.
    Dim b(54 + W * H * 3 - 1) As Byte
    b(0) = AscW("B"c) : b(1) = AscW("M"c)
    ' File size goes at offset 2 and the pixel data offset (54) at offset 10; the 40-byte info
    ' header then gives width, a positive height (rows stored bottom-up), 1 plane and 24 bits.
    BitConverter.GetBytes(b.Length).CopyTo(b, 2)
    BitConverter.GetBytes(54).CopyTo(b, 10)
    BitConverter.GetBytes(40).CopyTo(b, 14)
    BitConverter.GetBytes(W).CopyTo(b, 18)
    BitConverter.GetBytes(H).CopyTo(b, 22)
    b(26) = 1 : b(28) = 24
    For y As Integer = 0 To H - 1
      For x As Integer = 0 To W - 1
        Dim dark As Integer = 0
        For k As Integer = 0 To blotches - 1
          ' Mod binds tighter than minus, so blotch k is centred at (80 + (k*110) Mod 480, 100 +
          ' (k*150) Mod 300) with radius 15 (225 = 15²); k = 1 gives (190, 250).
          If (x - 80 - (k * 110) Mod 480) ^ 2 + (y - 100 - (k * 150) Mod 300) ^ 2 <= 225 Then dark = 20
        Next
        For k As Integer = 0 To poreCount - 1
          ' Pores have radius 2 and darken by 40; pore 1 is centred at (137, 101). A later mark
          ' overwrites dark, so pores and lines win over blotches.
          If (x - 40 - (k * 97) Mod 560) ^ 2 + (y - 40 - (k * 61) Mod 400) ^ 2 <= 4 Then dark = 40
        Next
        For k As Integer = 0 To lines - 1
          ' Each line is 3 pixels high at y = 60 + 70k and runs from x 101 to 539.
          If Math.Abs(y - 60 - k * 70) <= 1 And x > 100 And x < 540 Then dark = 40
        Next
        ' Next's upper bound is exclusive, so noise is -8..8; with dark at most 40, every channel
        ' stays within 92..213 and CByte cannot overflow.
        Dim n As Integer = noise.Next(-8, 9) - dark
        ' H - 1 - y puts picture row 0 in the last stored row, as a bottom-up file needs.
        Dim i As Integer = 54 + 3 * (x + (H - 1 - y) * W)
        ' Bytes are stored blue, green, red, so the base colour is red 205, green 160, blue 140.
        b(i) = CByte(140 + n) : b(i + 1) = CByte(160 + n) : b(i + 2) = CByte(205 + n)
      Next
    Next
    Dim file As String = Path.Combine(root, name)
    IO.File.WriteAllBytes(file, b)
    Return file
  End Function

  Private Shared Function Picture(ByVal file As String) As Bitmap
    ' Loading from a memory copy leaves the file unlocked, so tests can copy or delete it while
    ' the Bitmap is alive.
    Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
  End Function

  ' A customer with a profile whose folder holds the six analysis images and whose scores are set.
  Private Function NewProfile(ByVal name As String, ByVal blotches As Integer, ByVal poreCount As Integer, ByVal lines As Integer) As String
    General.Customer = New classCustomer
    classCustomer.Name = name
    classCustomer.Add()
    ' The customer folder named by ID must exist after Add, since the photo is copied straight
    ' into it.
    File.Copy(MakeBmp(name & ".bmp", blotches, poreCount, lines), Path.Combine(General.DataFilePath, classCustomer.ID.ToString, "Photo.bmp"))
    General.Profile = New classProfile
    classProfile.Add(classCustomer.ID)
    ' The returned path ends in "/" so callers append file names directly.
    Dim f As String = Path.Combine(General.DataFilePath, classCustomer.ID.ToString, classProfile.ProfileID.ToString) & "/"
    ' All six analysis images are the same drawn picture, so every score reflects the same marks.
    For Each image As String In New String() {"Discoloration1", "Discoloration2", "Discoloration3", "LinesWrinkles", "Texture", "Pores"}
      File.Copy(Path.Combine(root, name & ".bmp"), f & image & ".bmp")
    Next
    ' The last argument picks the discoloration set (1 to 3), and each call writes its graph into
    ' the profile folder.
    classProfile.scoreDiscoloration1 = colorEvenness(Picture(f & "Discoloration1.bmp"), f & "Discoloration1.bmp", "", f & "discGraph1.bmp", 1)
    classProfile.scoreDiscoloration2 = colorEvenness(Picture(f & "Discoloration2.bmp"), f & "Discoloration2.bmp", "", f & "discGraph2.bmp", 2)
    classProfile.scoreDiscoloration3 = colorEvenness(Picture(f & "Discoloration3.bmp"), f & "Discoloration3.bmp", "", f & "discGraph3.bmp", 3)
    classProfile.scoreWrinkles = wrinkles(Picture(f & "LinesWrinkles.bmp"), f & "LinesWrinkles.bmp", "", f & "wrinkleGraph.bmp")
    classProfile.scorePores = pores(Picture(f & "Pores.bmp"), f & "Pores.bmp", "", f & "PoresGraph.bmp")
    classProfile.scoreTexture = texture(Picture(f & "Texture.bmp"), f & "Texture.bmp", "", f & "textureGraph.bmp", "", "")
    Return f
  End Function

  <Fact>
  Public Sub D4_CaptureTakesTheImageNamedByTheSettingAndSaveMovesItToThePath()
    Dim target As String = Path.Combine(root, "Photo.bmp")
    OpenDeviceDriver()
    TurnOnLights()
    ' No picture is named yet, so the capture fails even with the lights on.
    Assert.Equal("Fail", CaptureImage(CalderoDriver_ImagerType.calderoDriver_imager_idEye, IntPtr.Zero, False))
    Dim source As String = MakeBmp("source.bmp", 3, 10, 2)
    Environment.SetEnvironmentVariable("CALDERO_IMAGE", source)
    Assert.Equal("Success", CaptureImage(CalderoDriver_ImagerType.calderoDriver_imager_idEye, IntPtr.Zero, False))
    TurnOffLights()
    Assert.Equal("Success", SaveImage(target))
    ' The driver's file has its own header; the pixels are the picture's.
    Assert.Equal(File.ReadAllBytes(source).Skip(54), File.ReadAllBytes(target).Skip(54))
    CloseDeviceDriver()
  End Sub

  <Fact>
  Public Sub D4_APictureNot640WideIsNoCapture()
    Dim source As String = Path.Combine(root, "small.bmp")
    Using small As New Bitmap(320, 240, Imaging.PixelFormat.Format24bppRgb)
      small.Save(source, Imaging.ImageFormat.Bmp)
    End Using
    Environment.SetEnvironmentVariable("CALDERO_IMAGE", source)
    OpenDeviceDriver()
    ' A 320 x 240 picture is refused as a capture.
    Assert.Equal("Fail", CaptureImage(CalderoDriver_ImagerType.calderoDriver_imager_idEye, IntPtr.Zero, False))
    CloseDeviceDriver()
  End Sub

  <Fact>
  Public Sub D5_ScoresFallWithSpotsAndLinesAndGraphsLandWhereTheReportReads()
    Dim clean As String = NewProfile("Clean", 0, 0, 0)
    Dim cleanScores() As Integer = {classProfile.scoreDiscoloration1, classProfile.scoreWrinkles, classProfile.scorePores}
    Dim marked As String = NewProfile("Marked", 6, 30, 5)
    Assert.True(classProfile.scoreDiscoloration1 < cleanScores(0))
    Assert.True(classProfile.scoreWrinkles < cleanScores(1))
    Assert.True(classProfile.scorePores < cleanScores(2))
    ' The marked picture's texture score is exactly 0.
    Assert.Equal(0, classProfile.scoreTexture)
    For Each graph As String In New String() {"discGraph1.bmp", "wrinkleGraph.bmp", "PoresGraph.bmp", "textureGraph.bmp"}
      Using g As Bitmap = Picture(marked & graph)
        Assert.Equal(640, g.Width)
      End Using
      ' Graph files must differ between the clean and the marked profile, so an analysis that
      ' ignores the picture fails here.
      Assert.NotEqual(File.ReadAllBytes(clean & graph), File.ReadAllBytes(marked & graph))
    Next
  End Sub

  <Fact>
  Public Sub D5_DrynessTakesEachThresholdsOwnMeans()
    ' Greys 30 and 160 with a 4 x 4 patch of 104: the threshold is 50, so the patch is the one dry region.
    Dim file As String = Path.Combine(root, "dry.bmp")
    Using b As New Bitmap(40, 40, Imaging.PixelFormat.Format24bppRgb)
      For y As Integer = 0 To 39
        For x As Integer = 0 To 39
          ' Rows 0 to 19 are grey 30; below them everything is 160 except the patch at x 18 to 21,
          ' y 28 to 31.
          Dim v As Integer = If(y < 20, 30, If(x >= 18 And x < 22 And y >= 28 And y < 32, 104, 160))
          b.SetPixel(x, y, Color.FromArgb(v, v, v))
        Next
      Next
      b.Save(file, Imaging.ImageFormat.Bmp)
    End Using
    Assert.Equal(2, CInt(dryness(file, "", "")))
  End Sub

  <Fact>
  Public Sub D6_ProfileKeepsTheBestDiscolorationSetAndTotalsWithTheMarketWeighting()
    Dim f As String = NewProfile("Anna", 3, 10, 2)
    ' Putting set 2 fifty below set 1 makes it the set RemoveImage keeps; set 1's graph and set
    ' 3's image must then be gone.
    classProfile.scoreDiscoloration2 = classProfile.scoreDiscoloration1 - 50
    classProfile.RemoveImage()
    Assert.True(File.Exists(f & "discGraph2.bmp"))
    Assert.False(File.Exists(f & "discGraph1.bmp") Or File.Exists(f & "Discoloration3.bmp"))
    classProfile.CountingFiveTotalScore()
    Assert.InRange(classProfile.scoreFinalDiscoloration, 200, 1000)
    ' The total is a quarter of the three scores' sum, rounded by CInt (halves go to the even
    ' integer).
    Assert.Equal(CInt(0.25 * (classProfile.scoreFinalDiscoloration + classProfile.scoreWrinkles + classProfile.scorePores)), classProfile.scoreTotal)
    classProfile.RecommendedSystem = "Pores"
    classProfile.UpdateProfileRecord()
    Dim id As Integer = classProfile.ProfileID, total As Integer = classProfile.scoreTotal
    ' A fresh object reloaded by ID proves the total and the system were stored, not just held in
    ' memory.
    General.Profile = New classProfile
    classProfile.LoadProfile(id)
    Assert.Equal(total, classProfile.scoreTotal)
    Assert.Equal("Pores system", classProfile.GetSystemName(classProfile.RecommendedSystem))
    Assert.Equal("Minimises the look of pores.", classProfile.GetSystemDesc(classProfile.RecommendedSystem))
  End Sub

  <Fact>
  Public Sub D6_ScoreBandsAndWeightingFallBackToMarket32()
    ' Bands: up to 400 is "-", 401 to 1000 is "0" up to "+", and anything above 1000 has no band.
    Assert.Equal("-", classProfile.GroupingScore(400))
    Assert.Equal("0", classProfile.GroupingScore(401))
    Assert.Equal("+", classProfile.GroupingScore(1000))
    Assert.Equal("", classProfile.GroupingScore(1001))
    ' Market 99 has no weighting of its own, so Pores gets 0.25.
    classDistributor.MarketID = "99"
    Assert.Equal(0.25, classProfile.GetWeighting("Pores"))
  End Sub

  <Fact>
  Public Sub D7_ReportPagesArePrintedAsPngAndDifferWithTheProfile()
    Dim out As String = Path.Combine(root, "printer")
    NewProfile("Clean", 0, 0, 0)
    Dim first As Integer = classProfile.ProfileID
    calderoReport.printReport()
    ' With PRINTERCE_OUT unset, printing creates no output folder.
    Assert.False(Directory.Exists(out))
    Environment.SetEnvironmentVariable("PRINTERCE_OUT", out)
    calderoReport.printReport()
    Assert.Single(Directory.GetFiles(out, "*.png"))
    NewProfile("Marked", 6, 30, 5)
    ' Takes profile IDs as one comma-separated string and adds one page per profile, giving three
    ' pages in all.
    calderoReport.printReports(first & "," & classProfile.ProfileID)
    Dim pages() As String = Directory.GetFiles(out, "*.png")
    Array.Sort(pages)
    Assert.Equal(3, pages.Length)
    ' Sorted by name, the last two pages belong to the clean and the marked profile and must
    ' differ.
    Assert.NotEqual(File.ReadAllBytes(pages(1)), File.ReadAllBytes(pages(2)))
    Using page As Bitmap = Picture(pages(0))
      Assert.Equal(1224, page.Width)
    End Using
  End Sub

  ' A customer synchronised before (Normal) is Updated when saved; a new profile is Completed/New
  ' once its analysis is saved.
  <Fact>
  Public Sub StatusesMoveOnWhenTheScreensSave()
    NewProfile("Anna", 3, 10, 2)
    Dim id As Integer = classProfile.ProfileID
    ' UpdateDB takes the table, the SET clause and the WHERE clause; this marks the customer as
    ' already synchronised.
    CoreDB.UpdateDB("Customer", "RecordStatus = 'Completed', SyncStatus = 'Normal'", "ID = '" & classCustomer.ID & "'")
    Using f As New frmMain
      f.Show()
      Application.DoEvents()
      f.tabMain.SelectedTab = f.tabCustomer
      f.txtCustomerID.Text = classCustomer.ID.ToString
      f.cmdCustLoad.PerformClick()
      f.cmdCustSave.PerformClick()
      ' Tabs and buttons here are found by their Tag keys rather than by field names.
      f.tabMain.SelectedTab = FindByTag(Of TabPage)(f, "0301")
      FindByTag(Of Button)(f.tabMain.SelectedTab, "0305").PerformClick()
    End Using
    classCustomer.LoadCustomer(classCustomer.ID)
    Assert.Equal("Completed|Updated", classCustomer.RecordStatus & "|" & classCustomer.SyncStatus)
    General.Profile = New classProfile
    classProfile.LoadProfile(id)
    Assert.Equal("Completed|New", classProfile.RecordStatus & "|" & classProfile.SyncStatus)
  End Sub

  ' The list report offers only the loaded customer's profiles, prints those chosen, and leaves
  ' the profile on the screen for Save.
  <Fact>
  Public Sub D7_ListReportPrintsTheChosenProfilesOfTheLoadedCustomer()
    Dim out As String = Path.Combine(root, "printer")
    Environment.SetEnvironmentVariable("PRINTERCE_OUT", out)
    NewProfile("Other", 0, 0, 0)
    NewProfile("Anna", 3, 10, 2)
    Dim chosen As Integer = classProfile.ProfileID
    ' A second profile for Anna makes the list hold two entries, while the other customer's
    ' profile stays out.
    classProfile.Add(classCustomer.ID)
    Using f As New frmMain
      f.Show()
      Application.DoEvents()
      f.tabMain.SelectedTab = FindByTag(Of TabPage)(f, "0301")
      Dim list As CheckedListBox = f.tabMain.SelectedTab.Controls.OfType(Of CheckedListBox)().Single()
      Assert.Equal(New Object() {chosen, chosen + 1}, list.Items.Cast(Of Object)())
      list.SetItemChecked(0, True)
      FindByTag(Of Button)(f, "0307").PerformClick()
    End Using
    Assert.Single(Directory.GetFiles(out, "*.png"))
    ' Printing leaves the last-added profile loaded instead of the one printed.
    Assert.Equal(chosen + 1, classProfile.ProfileID)
  End Sub

  <Fact>
  Public Sub D7_ListReportWithNothingChosenPrintsNothing()
    Dim out As String = Path.Combine(root, "printer")
    Environment.SetEnvironmentVariable("PRINTERCE_OUT", out)
    Using f As New frmMain
      f.Show()
      f.tabMain.SelectedTab = FindByTag(Of TabPage)(f, "0301")
      FindByTag(Of Button)(f, "0307").PerformClick()
    End Using
    ' No folder at all means nothing was printed.
    Assert.False(Directory.Exists(out))
  End Sub

  ' The tab's full-screen box moves the shown window to the top and gives it the taskbar's
  ' 26 pixels; clearing it moves the window down under the taskbar again.
  <Fact>
  Public Sub D9_FullScreenOnTheProfileTabResizesTheWindow()
    Using f As New frmMain
      f.Show()
      Application.DoEvents()
      Dim box As CheckBox = FindByTag(Of CheckBox)(f, "0309")
      Dim height As Integer = f.Height
      box.Checked = True
      ' The resize is polled instead of checked once, since it only shows after window messages
      ' are processed.
      Assert.True(WaitFor(Function() f.Top = 0 And f.Height = height + 26))
      box.Checked = False
      Assert.True(WaitFor(Function() f.Top = 26))
      ' The last label with text on the profile tab reports how many profiles remain.
      Assert.StartsWith("Profiles remaining: ", FindByTag(Of TabPage)(f, "0301").Controls.OfType(Of Label)().Last(Function(l) l.Text <> "").Text)
    End Using
  End Sub

  ''' <summary>
  ''' Depth-first search over the control tree; a match needs both the type and a Tag equal to key,
  ''' and Nothing means no match anywhere below parent.
  ''' </summary>
  Private Shared Function FindByTag(Of T As Control)(ByVal parent As Control, ByVal key As String) As T
    For Each c As Control In parent.Controls
      ' Shared Equals on Object copes with controls whose Tag is Nothing.
      If TypeOf c Is T AndAlso Equals(c.Tag, key) Then Return DirectCast(c, T)
      Dim inner As T = FindByTag(Of T)(c, key)
      If inner IsNot Nothing Then Return inner
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Pumps messages and rechecks every 50 ms for up to 10 seconds, returning False if the condition
  ''' never holds.
  ''' </summary>
  Private Shared Function WaitFor(ByVal check As Func(Of Boolean)) As Boolean
    Dim sw As Stopwatch = Stopwatch.StartNew()
    While sw.ElapsedMilliseconds < 10000
      Application.DoEvents()
      If check() Then Return True
      Threading.Thread.Sleep(50)
    End While
    Return False
  End Function

End Class
