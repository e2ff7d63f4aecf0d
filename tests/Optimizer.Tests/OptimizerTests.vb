Imports System.Data.SqlServerCe
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Optimizer

' Optimizer.exe's jobs O1-O11, each started from the main screen on the shipped data, as a user taps through them.
Public Class OptimizerTests
  Implements IDisposable

  ' The program folder: Optimizer.exe as referenced here, with fresh copies of the shipped files.
  Private ReadOnly app As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
  ' Texts of the message boxes seen, and the buttons to answer the next ones with (OK when none is queued).
  Private ReadOnly boxes As New List(Of String)
  ''' <summary>
  ''' Replies are taken in queue order, one for each newly seen message box. A test must enqueue
  ''' them before the action that raises the boxes.
  ''' </summary>
  Private ReadOnly replies As New Queue(Of DialogResult)
  ''' <summary>
  ''' Each box form is recorded once, so a box still on screen at the next tick is neither logged
  ''' twice nor given a second reply.
  ''' </summary>
  Private ReadOnly answered As New HashSet(Of Form)
  ''' <summary>
  ''' This Windows Forms timer ticks on the UI thread, so it also fires inside a message box's modal
  ''' loop and while Pump runs DoEvents. That is how boxes get answered without a user.
  ''' </summary>
  Private WithEvents replier As New System.Windows.Forms.Timer With {.Interval = 50}
  ''' <summary>
  ''' The main screen made by Start. It stays Nothing in a test that never calls Start.
  ''' </summary>
  Private main As frmMain

  Public Sub New()
    Dim here As New DirectoryInfo(app)
    ' Climbs five folders up from the test output, then down into the program's build output. It
    ' uses the configuration folder name this test build sits under (the parent of the net48
    ' folder) and the net48 target.
    Dim bin As String = Path.Combine(here.FullName, "..", "..", "..", "..", "..", "002_Optimizer", "src", "bin", here.Parent.Name, "net48")
    ' Connections the program left to the finalizer (a reader not closed) end before their files go.
    GC.Collect()
    GC.WaitForPendingFinalizers()
    ' Deletes the database the program creates on start and the compaction temp file, each with
    ' its -wal and -shm journal files. File.Delete does not throw when the file is absent, so a
    ' first run works too.
    For Each f As String In {"profile_db.sdf", "optimizer.sdf.tmp"}
      For Each suffix As String In {"", "-wal", "-shm"}
        File.Delete(Path.Combine(app, f & suffix))
      Next
    Next
    ' Overwriting from the build folder gives every test the shipped database and profile
    ' template, whatever an earlier test wrote to them.
    For Each f As String In {"optimizer.sdf", "profile_db_new.sdf"}
      File.Copy(Path.Combine(bin, f), Path.Combine(app, f), True)
    Next
    ' The ini comes from the data folder three levels above the build folder. O1 and O9 rewrite or
    ' delete it, so it is restored on every run.
    File.Copy(Path.Combine(bin, "..", "..", "..", "data", "optimizer.ini"), Path.Combine(app, "optimizer.ini"), True)
    ' These shared fields outlive a single screen and a single test, so each test resets them.
    ' O1_MissingIniKeepsTheDefaults relies on the market set here surviving when no ini is found.
    general.userLanguage = ""
    general.userMarket = "32"
    general.userQuestion = ""
    general.userStack = New Stack()
    general.userProfile = New OptimizerProfile()
    general.CloseForm = False
    ' Started last, so boxes raised from the first Pump onward are answered.
    replier.Start()
  End Sub

  ''' <summary>
  ''' Every form still open is disposed, so a later test's Shown cannot find a stale screen. ToList
  ''' copies the collection first because disposing a form changes OpenForms during the loop.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      f.Dispose()
    Next
    replier.Dispose()
  End Sub

  Private Sub replier_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles replier.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      ' A message box is recognised by the class name of its form, and its text is read from a
      ' private field by reflection. answered.Add returns False for a box already handled.
      If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso answered.Add(f) Then
        boxes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
        ' Setting DialogResult on the modal box closes it, and MessageBox.Show returns that value
        ' to the program. OK is used when no reply is queued.
        f.DialogResult = If(replies.Count > 0, replies.Dequeue(), DialogResult.OK)
      End If
    Next
  End Sub

  ''' <summary>
  ''' About 100 ms of event processing: 20 rounds of DoEvents with 5 ms sleeps. This lets queued
  ''' clicks, Shown events and replier ticks run before a test checks the screen.
  ''' </summary>
  Private Shared Sub Pump()
    For i As Integer = 1 To 20
      Application.DoEvents()
      Thread.Sleep(5)
    Next
  End Sub

  ' A tap on a control: its Click (a check box also toggles, as under a stylus).
  Private Shared Sub Tap(ByVal c As Control)
    ' OnClick is protected and is reached by reflection. PerformClick exists only on buttons,
    ' while picture boxes and check boxes need taps too.
    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    Pump()
  End Sub

  ' A tap on a list row where one tap activates (ListView.Activation OneClick).
  Private Shared Sub TapRow(ByVal list As ListView, ByVal index As Integer)
    ' The row is selected before ItemActivate is raised, so the program's handler finds it among
    ' the selected items.
    list.Items(index).Selected = True
    GetType(ListView).GetMethod("OnItemActivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
    Pump()
  End Sub

  ' The screen of that kind on show, waited for up to 3 s.
  Private Shared Function Shown(Of T As Form)() As T
    ' Polls for the most recently opened visible form of type T. It returns Nothing after 3 s, so
    ' each Assert.Null on Shown costs that full wait.
    Dim sw As Stopwatch = Stopwatch.StartNew()
    Do
      Dim f As T = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(x) x.Visible)
      If f IsNot Nothing OrElse sw.ElapsedMilliseconds > 3000 Then Return f
      Pump()
    Loop
  End Function

  Private Sub Start()
    main = New frmMain()
    Pump()
  End Sub

  Private Function Profile(ByVal key As String) As String()
    ' The profile database is created by the program on start (O1 checks that it exists), so this
    ' helper works only after Start.
    Using cn As New SqlCeConnection("Data Source=" & app & "/profile_db.sdf")
      cn.Open()
      Dim cmd As New SqlCeCommand("SELECT answers, note, prim_concern, sec_concern FROM profile WHERE profile_key = @k", cn)
      cmd.Parameters.Add(New SqlCeParameter("@k", key))
      Dim r As SqlCeDataReader = cmd.ExecuteReader()
      ' Returns Nothing when no row has that key. GetString expects none of the four columns to be
      ' NULL.
      Dim row As String() = If(r.Read(), {r.GetString(0), r.GetString(1), r.GetString(2), r.GetString(3)}, Nothing)
      ' The reader is closed before Using disposes the connection.
      r.Close()
      Return row
    End Using
  End Function

  ' New Profile on the main screen, the name typed and saved: the questionnaire opens.
  Private Function NewProfile(ByVal name As String) As frmQuestion
    ' MenuItem1 on the edit screen saves the name and note.
    main.bNewProfile.PerformClick()
    Pump()
    Dim edit As frmEditProfile = Shown(Of frmEditProfile)()
    edit.txtProfileID.Text = name
    edit.txtNote.Text = "note of " & name
    edit.MenuItem1.PerformClick()
    Pump()
    ' Returns Nothing after the 3 s wait if the questionnaire does not open, as when a replace
    ' prompt is answered No.
    Return Shown(Of frmQuestion)()
  End Function

  ' Taps the n-th answer of each question in turn.
  Private Shared Sub Answer(ByVal q As frmQuestion, ByVal ParamArray choices As Integer())
    For Each n As Integer In choices
      ' n counts from 1, so a choice of 0 or above 6 throws IndexOutOfRangeException.
      Tap({q.chkAnswer1, q.chkAnswer2, q.chkAnswer3, q.chkAnswer4, q.chkAnswer5, q.chkAnswer6}(n - 1))
    Next
  End Sub

  ' The whole questionnaire: female, face, oily skin, a little sensitive, wrinkles, one or two products.
  Private Function ToConcern(ByVal name As String) As frmConcern
    Answer(NewProfile(name), 1, 1, 3, 2, 1, 1)
    Return Shown(Of frmConcern)()
  End Function

  ' The concern screen opened on given answers, as the questionnaire opens it at its end.
  Private Function ConcernFor(ByVal answers As String) As frmConcern
    Start()
    ' A saved profile is needed for the concern screen to write its choices to. The questionnaire
    ' opened by NewProfile is closed at once.
    NewProfile("Ann").Close()
    ' The answers are written straight into the shared profile, so a test can reach the concern
    ' rules with any combination, without tapping through every question.
    general.userProfile.Answers = answers
    general.userQuestion = "end"
    Dim c As New frmConcern()
    c.Show()
    Pump()
    Return c
  End Function

  Private Shared Function Rows(ByVal list As ListView) As String()
    Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
  End Function

  ' The product tree, each type with its products, as "Type: product, product".
  Private Shared Function Tree(ByVal r As frmRecommend) As String()
    ' Reads two levels only: each top node and its direct children.
    Return r.treeProducts.Nodes.Cast(Of TreeNode)().Select(Function(t) t.Text & ": " & String.Join(", ", t.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))).ToArray()
  End Function

  Private Function RecommendFor(ByVal answers As String, ByVal primary As String) As frmRecommend
    Start()
    ' No profile row is saved here. Only the shared profile is set before the recommendation
    ' screen opens.
    general.userProfile.Answers = answers
    general.userProfile.Primary = primary
    general.userProfile.Secondary = ""
    Dim r As New frmRecommend()
    r.Show()
    Pump()
    ' Selects the products tab (index 1), as O5 does before reading the tree.
    r.tabRecommend.SelectedIndex = 1
    Pump()
    Return r
  End Function

  <Fact>
  Public Sub O1_StartShowsLabelsInTheLanguageOfTheIni()
    ' Market and language are written as "market,language", the same layout O9 shows the program
    ' writing.
    File.WriteAllText(Path.Combine(app, "optimizer.ini"), "5,es" & vbCrLf)
    Start()
    Assert.Equal({"Nuevo perfil", "Ver perfiles", "Mercado / Idioma", "Enviar Optimizer"}, {main.bNewProfile.Text, main.bReviewProfile.Text, main.bChangeMarket.Text, main.bBeam.Text})
    Assert.Equal("5", general.userMarket)
    Assert.True(File.Exists(Path.Combine(app, "profile_db.sdf")))
    main.bChangeMarket.PerformClick()
    Pump()
    Dim m As frmMarket = Shown(Of frmMarket)()
    Assert.Equal({"Mercado e idioma", "Mercado", "Idioma", "Canadá"}, {m.Label1.Text, m.Label3.Text, m.Label6.Text, m.lblMarket.Text})
    m.Close()
    Pump()
    ' The questionnaire's first question also comes up in the language from the ini.
    Assert.Equal("¿Es usted mujer u hombre?", NewProfile("Ana").lblQuestion.Text)
  End Sub

  <Fact>
  Public Sub O1_MissingIniKeepsTheDefaults()
    File.Delete(Path.Combine(app, "optimizer.ini"))
    Start()
    ' A missing ini raises exactly one box, and the English labels and the market set in the
    ' constructor both stay.
    Assert.Equal({"optimizer.ini Not Found"}, boxes)
    Assert.Equal("New Profile", main.bNewProfile.Text)
    Assert.Equal("32", general.userMarket)
  End Sub

  <Fact>
  Public Sub O2_NewProfileIsSavedAndTheQuestionnaireOpens()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    ' A new profile has no answers and no concerns, but its note is saved.
    Assert.Equal({"", "note of Ann", "", ""}, Profile("Ann"))
    Assert.Equal("Are you female or male?", q.lblQuestion.Text)
  End Sub

  <Fact>
  Public Sub O2_EmptyNameIsRefused()
    Start()
    main.bNewProfile.PerformClick()
    Pump()
    Dim edit As frmEditProfile = Shown(Of frmEditProfile)()
    edit.txtProfileID.Text = ""
    edit.MenuItem1.PerformClick()
    Pump()
    Assert.Equal({"Please enter a profile name."}, boxes)
    Assert.True(edit.Visible)
    ' The questionnaire must not open. This check waits the full 3 s before it passes.
    Assert.Null(Shown(Of frmQuestion)())
  End Sub

  <Fact>
  Public Sub O2_DuplicateNameIsReplacedOnYesAndKeptOnNo()
    Start()
    NewProfile("Ann").Close()
    ' Queued before the second save, so the replace prompt is answered No. The old row keeps its
    ' note, and the edit screen stays open, so it is closed by hand.
    replies.Enqueue(DialogResult.No)
    NewProfile("Ann")
    Assert.Equal("note of Ann", Profile("Ann")(1))
    Assert.Equal("A profile with this name exists already. Replace it?", boxes.Last())
    Shown(Of frmEditProfile)().Close()
    ' Answering Yes overwrites the existing row with the new note and opens the questionnaire.
    replies.Enqueue(DialogResult.Yes)
    main.bNewProfile.PerformClick()
    Pump()
    Dim edit As frmEditProfile = Shown(Of frmEditProfile)()
    edit.txtProfileID.Text = "Ann"
    edit.txtNote.Text = "second"
    edit.MenuItem1.PerformClick()
    Pump()
    Assert.Equal("second", Profile("Ann")(1))
    Assert.NotNull(Shown(Of frmQuestion)())
  End Sub

  <Fact>
  Public Sub O3_AnswersNotesAndBackAreSaved()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    Answer(q, 1)
    Assert.Equal("Which area would you like to care for?", q.lblQuestion.Text)
    ' picNote1 shows the help note for the current question in a message box.
    Tap(q.picNote1)
    Assert.Equal("Face care covers the face, neck and eye area.", boxes.Last())
    Answer(q, 1, 3)
    Assert.Equal("Oily skin benefits from a light, oil-free moisturizer.", boxes.Last())
    ' Female (11): skn008 goes on to skn011.
    Assert.Equal("How sensitive is your skin?", q.lblQuestion.Text)
    ' Each answer is saved as soon as it is tapped, as one "code|value," entry. The latest answer
    ' comes first.
    Assert.Equal("skn008|73,skn003|41,skn001|11,", Profile("Ann")(0))
    ' picPrev steps back one question, and the answer given there is checked again.
    Tap(q.picPrev)
    Assert.Equal("How does your skin feel by midday?", q.lblQuestion.Text)
    Assert.True(q.chkAnswer3.Checked)
  End Sub

  <Fact>
  Public Sub O3_TapOnDotsShowsTheWholeAnswer()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    Answer(q, 1, 1)
    ' The tap lands on the label itself, as under desktop Windows Forms.
    GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(q.lblAnswer3, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    Pump()
    Assert.Equal({"Shiny or oily in places, especially the forehead and nose"}, boxes)
  End Sub

  <Fact>
  Public Sub O4_PrimaryAndSecondaryConcernAreChosenAndSaved()
    Start()
    Dim c As frmConcern = ToConcern("Ann")
    Assert.Equal("What is your main concern for your face?", c.lblQuestion.Text)
    Assert.Equal({"Fine lines and wrinkles", "General care"}, Rows(c.lstConcern))
    ' Choosing row 1 of the primary list replaces the list with the secondary candidates.
    TapRow(c.lstConcern, 1)
    Assert.Equal("What else would you like to improve?", c.lblQuestion.Text)
    Assert.Equal({"Fine lines"}, Rows(c.lstConcern))
    TapRow(c.lstConcern, 0)
    Dim row As String() = Profile("Ann")
    Assert.Equal({"199", "206"}, {row(2), row(3)})
    ' After the secondary choice both concern codes are saved, and the answers now begin with an
    ' "end" entry ahead of the earlier ones.
    Assert.StartsWith("end|211,skn022|211,skn019|181,", row(0))
    Assert.NotNull(Shown(Of frmRecommend)())
  End Sub

  <Fact>
  Public Sub O5_RecommendationSummaryProductsNotesAndFinish()
    ' As on the device, closing a screen activates the one beneath it: a window manager does that here.
    Dim wm As Process = Process.Start(New ProcessStartInfo("matchbox-window-manager", "-use_titlebar no") With {.UseShellExecute = False})
    Try
      Thread.Sleep(2000)
      Start()
      Dim c As frmConcern = ToConcern("Ann")
      TapRow(c.lstConcern, 0)
      Dim r As frmRecommend = Shown(Of frmRecommend)()
      Assert.Contains("Thank you for completing the questionnaire.", r.txtSummary.Text)
      Assert.Contains("Care for your face morning and evening.", r.txtSummary.Text)
      r.tabRecommend.SelectedIndex = 1
      Pump()
      Assert.Equal({"Cleanse: Gel Foaming Cleanser", "Treat: E-Gel", "Moisturize: Daily Moisture Lotion, Oil-Free Gel Moisturizer"}, Tree(r))
      ' Selecting a product node switches to the third tab with that product's name and usage
      ' note.
      r.treeProducts.SelectedNode = r.treeProducts.Nodes(2).Nodes(1)
      Pump()
      Assert.Equal(2, r.tabRecommend.SelectedIndex)
      Assert.Equal({"Oil-Free Gel Moisturizer", "Apply to face and neck after treatment."}, {r.lblProductName.Text, r.txtUsageNote.Text})
      ' MenuItem1 on the recommendation screen finishes, and only the main screen is left visible.
      r.MenuItem1.PerformClick()
      Pump()
      Assert.Equal({"frmMain"}, Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name).ToArray())
    Finally
      wm.Kill()
    End Try
  End Sub

  <Fact>
  Public Sub O5_UnfinishedQuestionnaireShowsOnlyTheSummary()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    ' picRecommend before any answer opens a recommendation with the summary tab alone.
    Tap(q.picRecommend)
    Dim r As frmRecommend = Shown(Of frmRecommend)()
    Assert.Equal("The questionnaire is not finished yet. Answer every question to see your recommendation.", r.txtSummary.Text)
    Assert.Equal(1, r.tabRecommend.TabPages.Count)
  End Sub

  <Fact>
  Public Sub O6_ReviewListReopensASavedProfile()
    Start()
    NewProfile("Bea").Close()
    Answer(NewProfile("Ann"), 2)
    Shown(Of frmQuestion)().Close()
    main.bReviewProfile.PerformClick()
    Pump()
    Dim list As frmReviewList = Shown(Of frmReviewList)()
    ' The list shows the later-saved profile first, so it is not in save order.
    Assert.Equal({"Ann", "Bea"}, Rows(list.lstReview))
    ' Only selection is set here, with no activation call, and that alone opens the questionnaire
    ' with the profile loaded into the shared profile.
    list.lstReview.Items(0).Selected = True
    Pump()
    Dim q As frmQuestion = Shown(Of frmQuestion)()
    Assert.Equal({"Ann", "skn001|12,"}, {general.userProfile.ProfileID, general.userProfile.Answers})
    Assert.True(q.chkAnswer2.Checked)
  End Sub

  <Fact>
  Public Sub O6_EmptyReviewListTellsAndCloses()
    Start()
    main.bReviewProfile.PerformClick()
    Pump()
    ' With no saved profiles a box says so and the list screen does not stay open.
    Assert.Equal({"No profiles have been saved yet."}, boxes)
    Assert.Null(Shown(Of frmReviewList)())
  End Sub

  <Fact>
  Public Sub O7_EditRenamesTheProfileAndKeepsItsAnswers()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    Answer(q, 1)
    ' picSave opens the edit screen filled in with the current profile name.
    Tap(q.picSave)
    Dim edit As frmEditProfile = Shown(Of frmEditProfile)()
    Assert.Equal("Ann", edit.txtProfileID.Text)
    edit.txtProfileID.Text = "Bea"
    edit.txtNote.Text = "renamed"
    edit.MenuItem1.PerformClick()
    Pump()
    ' Renaming removes the old row, keeps the answers under the new name, and opens no second
    ' questionnaire.
    Assert.Null(Profile("Ann"))
    Assert.Equal({"skn001|11,", "renamed"}, Profile("Bea").Take(2).ToArray())
    Assert.Equal(1, Application.OpenForms.OfType(Of frmQuestion)().Count())
  End Sub

  <Fact>
  Public Sub O8_DeleteRemovesTheProfileOnlyOnYes()
    Start()
    Dim q As frmQuestion = NewProfile("Ann")
    ' The first prompt is answered No and the profile stays. The second is answered Yes, and the
    ' profile is deleted and the questionnaire hidden.
    replies.Enqueue(DialogResult.No)
    Tap(q.picDelete)
    Assert.NotNull(Profile("Ann"))
    replies.Enqueue(DialogResult.Yes)
    Tap(q.picDelete)
    Assert.Equal({"Delete this profile?", "Delete this profile?"}, boxes)
    Assert.Null(Profile("Ann"))
    Assert.False(q.Visible)
  End Sub

  <Fact>
  Public Sub O9_MarketAndLanguageAreWrittenToTheIni()
    Start()
    main.bChangeMarket.PerformClick()
    Pump()
    Dim m As frmMarket = Shown(Of frmMarket)()
    ' The markets are listed in alphabetical order, and the label shows the current market.
    Assert.Equal({"Canada", "Mexico", "United States"}, Rows(m.lstMarket))
    Assert.Equal("United States", m.lblMarket.Text)
    m.lstMarket.Items(0).Selected = True
    Pump()
    ' Choosing a market writes it alone, followed by a comma. The Replace chain accepts either
    ' line ending: "5,\n" becomes "5,\r\n", and "5,\r\n" becomes "5,\r\r\n" and then "5,\r\n"
    ' again.
    Assert.Equal("5," & vbCrLf, File.ReadAllText(Path.Combine(app, "optimizer.ini")).Replace(vbLf, vbCrLf).Replace(vbCr & vbCr, vbCr))
    m.lstLanguage.Items(1).Selected = True
    Pump()
    Assert.Equal({"Market changed to Canada.", "Idioma cambiado a Espanol."}, boxes)
    Assert.Equal("5,es", File.ReadAllLines(Path.Combine(app, "optimizer.ini"))(0))
  End Sub

  <Fact>
  Public Sub O10_BeamStartsTheBeamProgramWithTheInstaller()
    ' New paths are inserted at the front, so in the Finally block files are deleted before the
    ' folders that hold them. Directory.Delete would fail on a folder that still has files.
    Dim made As New List(Of String)
    Dim out As String = Path.Combine(Path.GetTempPath(), "beam" & Guid.NewGuid().ToString("N"))
    Try
      ' Folders at the root of this file system play the device's folders. Only those created here
      ' are removed afterwards.
      For Each d As String In {"/Windows", "/My Documents"}
        If Not Directory.Exists(d) Then Directory.CreateDirectory(d) : made.Add(d)
      Next
      ' None of these files may exist beforehand, so the only files the program finds are the
      ' test's own and the cleanup deletes nothing else.
      Assert.False(File.Exists("/Windows/beam.exe") OrElse File.Exists("/Windows/irsquirt.exe") OrElse File.Exists("/My Documents/optimizerInstallerPPC2003ARM.exe") OrElse File.Exists("/My Documents/optimizerInstallerARM.exe"))
      File.WriteAllText("/My Documents/optimizerInstallerARM.exe", "")
      made.Insert(0, "/My Documents/optimizerInstallerARM.exe")
      Start()
      main.bBeam.PerformClick()
      Pump()
      Dim b As frmBeam = Shown(Of frmBeam)()
      Assert.Equal("Beam", b.bBeam.Text)
      b.bBeam.PerformClick()
      Pump()
      ' With only the installer present, the beam program is reported missing.
      Assert.Equal({"Pocket PC Beam software can not be found"}, boxes)
      ' A shell script placed where the beam program is looked for writes its first argument to
      ' the out file. chmod makes it executable.
      File.WriteAllText("/Windows/beam.exe", "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > '" & out & "'" & vbLf)
      made.Insert(0, "/Windows/beam.exe")
      Process.Start("chmod", "+x /Windows/beam.exe").WaitForExit()
      b.bBeam.PerformClick()
      Dim sw As Stopwatch = Stopwatch.StartNew()
      ' Waits up to 10 s for the script to run.
      While Not File.Exists(out) AndAlso sw.ElapsedMilliseconds < 10000
        Pump()
      End While
      ' The installer path is passed in backslash form.
      Assert.Equal("\My Documents\optimizerInstallerARM.exe", File.ReadAllText(out).Trim())
    Finally
      For Each f As String In made
        If File.Exists(f) Then File.Delete(f) Else Directory.Delete(f)
      Next
      File.Delete(out)
    End Try
  End Sub

  <Fact>
  Public Sub O11_AboutCompactsTheDatabase()
    Start()
    ' MenuItem5 on the main screen opens the About screen.
    main.MenuItem5.PerformClick()
    Pump()
    Dim a As frmAbout = Shown(Of frmAbout)()
    Assert.StartsWith("Version ", a.Label5.Text)
    a.bCompact.PerformClick()
    Pump()
    Assert.Equal({"Compact Database Done"}, boxes)
    ' Compacting reports that it is done and leaves no temp file behind.
    Assert.False(File.Exists(Path.Combine(app, "optimizer.sdf.tmp")))
    main.bNewProfile.PerformClick()
    Pump()
    ' The database still works after compaction: the edit screen opens with its label.
    Assert.Equal("Profile name", Shown(Of frmEditProfile)().Label2.Text)
  End Sub

  ' Concern rules (frmConcern.CheckConcern/DisplayConcern).

  <Fact>
  Public Sub FixedPrimarySkipsThePrimaryList()
    Dim c As frmConcern = ConcernFor("skn015|141,skn007|61,skn003|42,skn001|11,")
    ' With these answers the primary is fixed without a list, and only the secondary list is
    ' shown.
    Assert.Equal("141", general.userProfile.Primary)
    Assert.Equal({"Dark circles"}, Rows(c.lstConcern))
  End Sub

  <Fact>
  Public Sub NoCandidateTakesGeneralCareAndGoesOn()
    ' With no candidate the concern screen hides itself, saves the primary with an empty
    ' secondary, and opens the recommendation.
    Assert.False(ConcernFor("skn019|182,skn003|41,skn001|11,").Visible)
    Assert.Equal({"199", ""}, {general.userProfile.Primary, general.userProfile.Secondary})
    Assert.Equal("199", Profile("Ann")(2))
    Assert.NotNull(Shown(Of frmRecommend)())
  End Sub

  <Fact>
  Public Sub WrinklePrimaryDropsTheWrinkleSecondary()
    Dim c As frmConcern = ConcernFor("skn019|181,skn003|42,skn001|11,")
    Assert.Equal("What is your main concern for your body?", c.lblQuestion.Text)
    TapRow(c.lstConcern, 0)
    ' After a primary from the body list, no secondary list follows: an empty secondary is saved
    ' at once.
    Assert.Equal({"193", ""}, {Profile("Ann")(2), Profile("Ann")(3)})
    Assert.NotNull(Shown(Of frmRecommend)())
  End Sub

  <Fact>
  Public Sub PrimaryChosenWithoutSecondaryCandidatesIsSavedAndGoesOn()
    ' A primary with no secondary candidates is saved with an empty secondary, and the
    ' recommendation opens.
    TapRow(ConcernFor("skn014|132,skn003|41,skn001|11,").lstConcern, 0)
    Assert.Equal({"192", ""}, {Profile("Ann")(2), Profile("Ann")(3)})
    Assert.NotNull(Shown(Of frmRecommend)())
  End Sub

  ' Recommendation rules (frmRecommend.RecommendDB/RecommendLogic).

  <Fact>
  Public Sub MaleDropsTheGelsAndHumidClimateAddsEdgeDome()
    Dim r As frmRecommend = RecommendFor("skn022|211,skn009|81,skn008|72,skn003|41,skn001|12,", "193")
    Assert.Equal({"Cleanse: Cream Cleanser", "Moisturize: Daily Moisture Lotion, Edge Dome..."}, Tree(r))
  End Sub

  <Fact>
  Public Sub LipCareIsAddedAfterTheFirstMoisturizer()
    Dim r As frmRecommend = RecommendFor("skn016|151,skn011|102,skn008|71,skn003|41,skn001|11,", "199")
    Assert.Equal({"Cleanse: Gel Foaming Cleanser", "Moisturize: Daily Moisture Lotion, Lip Care..."}, Tree(r))
  End Sub

  <Fact>
  Public Sub ConcernWithoutProductsLeavesTheTreeEmpty()
    ' With this primary the product tree has no type nodes at all.
    Assert.Empty(Tree(RecommendFor("skn015|141,skn003|41,skn001|11,", "141")))
  End Sub

End Class
