Imports System.IO

''' <summary>
''' The skin profile part of the main window: capture of each image with the imager, the analysis
''' of those images, the profile with its scores and products, the printed report, and the help,
''' sound, full-screen and input-panel helpers that go with them.
''' </summary>
Partial Class frmMain

    ''' <summary>
    ''' The order here is the order of imgSystem's items, so an index in that list maps straight to
    ''' the ID stored as RecommendedSystem, and back through Array.IndexOf in ShowProfile.
    ''' Reordering or adding an ID changes both the list and what SaveProfile_Click stores.
    ''' </summary>
    Private ReadOnly ProductIDs() As String = {"Discoloration", "LinesWrinkles", "Texture", "Pores"}
    ''' <summary>
    ''' The Tag makes ShowTexts give the tab its title. AutoScroll is needed because the controls
    ''' below run down to y = 600 (the status label starts at 560 and is 40 high), while the
    ''' window's client area is only 320 high.
    ''' </summary>
    Private imgPage As New TabPage With {.Tag = "0301", .AutoScroll = True}
    Private imgProfileID As TextBox
    Private imgProfileIDs As CheckedListBox
    Private imgTarget, imgWearMakeUp, imgSystem As ComboBox
    Private imgPicture As PictureBox
    Private imgScores, imgSystemDesc, imgStatus, imgRemaining As Label
    Private imgFullScreen As CheckBox
    ''' <summary>
    ''' Shown only while the profile ID box has focus; see the GotFocus and LostFocus handlers
    ''' below.
    ''' </summary>
    Private imgInputPanel As New Microsoft.WindowsCE.Forms.InputPanel

    ' Adds the skin profile tab to the main window and opens the imager.
    Private Sub frmMainImaging_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A failure anywhere in building the tab or opening the imager is only logged. Controls
        ' after the failing step are never added to the page.
        Try
            tabMain.TabPages.Add(imgPage)
            Dim y As Integer = 4
            ' AddField advances y by 24, so y is 28 when the three profile buttons are placed on
            ' the next row.
            imgProfileID = AddField(imgPage, "0311", y)
            imgProfileID.Width = 124
            imgProfileIDs = New CheckedListBox With {.Location = New Point(74, 0), .Size = New Size(66, 48), .CheckOnClick = True}
            AddHandler imgProfileID.GotFocus, Sub() Safer_Inputpanel(imgInputPanel, True)
            AddHandler imgProfileID.LostFocus, Sub() Safer_Inputpanel(imgInputPanel, False)
            ' Each switch of tab rebuilds the profile list from classCustomer.ID, so the list
            ' follows whichever customer was last loaded on the customer tab.
            AddHandler tabMain.SelectedIndexChanged, AddressOf ShowProfileList
            ' The three buttons sit at x 4, 74 and 144, each 68 wide, which leaves a 2-pixel gap
            ' between them.
            ImgButton("0218", 4, y, AddressOf LoadProfile_Click)
            ImgButton("0217", 74, y, AddressOf NewProfile_Click)
            ImgButton("0211", 144, y, AddressOf SaveProfile_Click)
            y += 26
            ' AddChoice places the combo at y 54 and moves y on to 78, where the capture target
            ' list goes.
            imgWearMakeUp = AddChoice(imgPage, "0315", y, "Y", "N")
            imgTarget = New ComboBox With {.Location = New Point(4, y), .Width = 136, .DropDownStyle = ComboBoxStyle.DropDownList}
            ' The first item is the customer photo. Capture_Click steps forward through this order
            ' after each good capture, and NewProfile_Click resets the list to the photo.
            imgTarget.Items.AddRange(New String() {PhotoFileName, DiscolorationImage1FileName, DiscolorationImage2FileName, DiscolorationImage3FileName, LinesWrinklesImageFileName, TextureImageFileName, PoresImageFileName})
            imgTarget.SelectedIndex = 0
            imgPage.Controls.Add(imgTarget)
            ImgButton("0304", 144, y, AddressOf Capture_Click)
            y += 26
            ' Zoom keeps each image's proportions inside the 208 × 156 box.
            imgPicture = New PictureBox With {.Location = New Point(4, y), .Size = New Size(208, 156), .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle}
            imgPage.Controls.Add(imgPicture)
            y += 160
            ImgButton("0305", 4, y, AddressOf Analyse_Click)
            y += 26
            imgScores = AddLabel(imgPage, Nothing, 4, y, 208)
            imgScores.Height = 96
            y += 98
            AddLabel(imgPage, "0312", 4, y, 208)
            y += 18
            imgSystem = New ComboBox With {.Location = New Point(4, y), .Width = 208, .DropDownStyle = ComboBoxStyle.DropDownList}
            For Each id As String In ProductIDs
                imgSystem.Items.Add(classProfile.GetSystemName(id))
            Next
            ' The handler is attached after the items are filled, and adding items sets no
            ' selection, so no description lookup happens during setup.
            AddHandler imgSystem.SelectedIndexChanged, AddressOf System_Changed
            imgPage.Controls.Add(imgSystem)
            y += 24
            imgSystemDesc = AddLabel(imgPage, Nothing, 4, y, 208)
            imgSystemDesc.Height = 32
            y += 34
            ImgButton("0306", 4, y, AddressOf Print_Click)
            ' The checked list shares the print row at x 74 and is 48 high, which is why y steps
            ' 50 after this row.
            imgProfileIDs.Top = y
            imgPage.Controls.Add(imgProfileIDs)
            ImgButton("0307", 144, y, AddressOf PrintList_Click)
            y += 50
            ImgButton("0308", 4, y, AddressOf Help_Click)
            imgFullScreen = AddCheck(imgPage, "0309", 74, y)
            AddHandler imgFullScreen.CheckedChanged, AddressOf FullScreen_Changed
            y += 26
            imgRemaining = AddLabel(imgPage, Nothing, 4, y, 208)
            y += 20
            imgStatus = AddLabel(imgPage, Nothing, 4, y, 208)
            imgStatus.Height = 40
            ' The constructor's ShowTexts ran before this tab existed, so the new tab and its
            ' controls get their texts here.
            ShowTexts(tabMain)
            ' Read once at load. No handler in this file refreshes imgRemaining afterwards.
            General.ProfileRemaining = CheckProfileRemaining()
            imgRemaining.Text = GetLanguage("0310") & ": " & General.ProfileRemaining
            ' Opened during Load, before the form is first shown, so the imager is open by the
            ' time Capture can be pressed.
            OpenDeviceDriver()
            ShowProfile()
        Catch ex As Exception
            WriteLog("Location: frmMain.Imaging.vb --- frmMainImaging_Load()", ex.Message)
        End Try
    End Sub

    ' Every button of the tab sounds when pressed.
    Private Sub ImgButton(ByVal key As String, ByVal x As Integer, ByVal y As Integer, ByVal click As EventHandler)
        Dim b As Button = AddButton(imgPage, key, x, y)
        b.Width = 68
        ' The sound plays before the handler runs, even when that handler then returns early
        ' without doing anything.
        AddHandler b.Click, Sub(s As Object, ev As EventArgs)
                                ButtonSound()
                                click(s, ev)
                            End Sub
    End Sub

    Private Function ProfileFolder() As String
        ' For example, customer 12 with profile 37 gives DataFilePath\12\37\. Both IDs must be set
        ' before any analysis image path built from this is meaningful.
        Return General.DataFilePath & "\" & classProfile.CustomerID.ToString & "\" & classProfile.ProfileID.ToString & "\"
    End Function

    Private Sub NewProfile_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' An ID of 0 means no customer is loaded; cmdCustLoad_Click uses the same test. No profile
        ' is created without a customer.
        If classCustomer.ID = 0 Then
            imgStatus.Text = GetLanguage("0314")
            Return
        End If
        ' WearMakeUp is taken from the screen before Add, so the new record starts with the choice
        ' currently shown.
        General.Profile = New classProfile
        classProfile.WearMakeUp = imgWearMakeUp.Text
        classProfile.Add(classCustomer.ID)
        ' Captures for the new profile start again from the first target.
        imgTarget.SelectedIndex = 0
        ShowProfile()
    End Sub

    Private Sub LoadProfile_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim id As Integer
        ' Text that is not a whole number is ignored silently, and the current profile stays as it
        ' was.
        If Not Integer.TryParse(imgProfileID.Text, id) Then Return
        General.Profile = New classProfile
        classProfile.LoadProfile(id)
        ' The customer is loaded from the profile's own CustomerID. Both tabs then show the same
        ' person, even if another customer was loaded before.
        classCustomer.LoadCustomer(classProfile.CustomerID)
        ShowCustomer()
        ShowProfile()
    End Sub

    Private Sub SaveProfile_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' A ProfileID of 0 means no profile has been created or loaded, so there is nothing to
        ' save.
        If classProfile.ProfileID = 0 Then Return
        classProfile.WearMakeUp = imgWearMakeUp.Text
        ' With no system chosen (index -1), the stored RecommendedSystem is left unchanged.
        If imgSystem.SelectedIndex >= 0 Then classProfile.RecommendedSystem = ProductIDs(imgSystem.SelectedIndex)
        classProfile.LastUpdate = Now
        ' Passing complete = False leaves a new, unanalysed profile as NewRecord/NotReady. Only a
        ' profile already synchronised (Normal) is marked Updated.
        AdvanceStatus(classProfile.RecordStatus, classProfile.SyncStatus, False)
        classProfile.UpdateProfileRecord()
        imgStatus.Text = GetLanguage("0222")
    End Sub

    ' The photo belongs to the customer, the analysis images to the current profile.
    Private Sub Capture_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As String = CStr(imgTarget.SelectedItem)
        Dim savePath As String = ProfileFolder() & target
        ' The photo lives one level above ProfileFolder, at DataFilePath\customer ID\photo name,
        ' so it needs no profile.
        If target = PhotoFileName Then savePath = General.DataFilePath & "\" & classCustomer.ID.ToString & "\" & target
        ' Every analysis image's folder includes the profile ID, so those targets need a profile
        ' as well as a customer. The photo needs only a customer.
        If classCustomer.ID = 0 Or (target <> PhotoFileName And classProfile.ProfileID = 0) Then
            imgStatus.Text = GetLanguage("0314")
            Return
        End If
        ' The lights stay on across both capture and save, and are turned off whichever result
        ' comes back.
        TurnOnLights()
        Dim result As String = CaptureImage(CalderoDriver_ImagerType.calderoDriver_imager_idEye, imgPicture.Handle, False)
        ' The save runs only when the capture returns exactly "Success". result then becomes
        ' SaveImage's own answer, so the status line names whichever step failed.
        If result = "Success" Then result = SaveImage(savePath)
        TurnOffLights()
        imgStatus.Text = target & ": " & result
        If result = "Success" Then
            ' The picture is reloaded from disk, so what is displayed is what was actually saved.
            imgPicture.Image = LoadPicture(savePath)
            ' Moves to the next target but stops at the last one: index 6 of the 7 items stays at
            ' 6.
            If imgTarget.SelectedIndex < imgTarget.Items.Count - 1 Then imgTarget.SelectedIndex += 1
        End If
    End Sub

    Private Shared Function LoadPicture(ByVal file As String) As Bitmap
        ' The bytes are read whole and the file is closed. The Bitmap therefore holds no file
        ' handle, and a later capture can overwrite the same file.
        Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
    End Function

    ' Analyses the profile's images, keeps the best discoloration set, scores and saves the profile.
    Private Sub Analyse_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' System.Drawing opens files by the platform's own path form.
            Dim f As String = ProfileFolder().Replace("\"c, Path.DirectorySeparatorChar)
            ' Each discoloration image is scored with its own set number (1 to 3) and writes its
            ' own result text and graph file beside the image.
            classProfile.scoreDiscoloration1 = colorEvenness(LoadPicture(f & DiscolorationImage1FileName), f & DiscolorationImage1FileName, f & "discResult1.txt", f & "discGraph1.bmp", 1)
            classProfile.scoreDiscoloration2 = colorEvenness(LoadPicture(f & DiscolorationImage2FileName), f & DiscolorationImage2FileName, f & "discResult2.txt", f & "discGraph2.bmp", 2)
            classProfile.scoreDiscoloration3 = colorEvenness(LoadPicture(f & DiscolorationImage3FileName), f & DiscolorationImage3FileName, f & "discResult3.txt", f & "discGraph3.bmp", 3)
            ' wrinkles, pores and texture are passed an empty string where the discoloration calls
            ' pass a result file path.
            classProfile.scoreWrinkles = wrinkles(LoadPicture(f & LinesWrinklesImageFileName), f & LinesWrinklesImageFileName, "", f & "wrinkleGraph.bmp")
            classProfile.scorePores = pores(LoadPicture(f & PoresImageFileName), f & PoresImageFileName, "", f & "PoresGraph.bmp")
            classProfile.scoreTexture = texture(LoadPicture(f & TextureImageFileName), f & TextureImageFileName, "", f & "textureGraph.bmp", "", "")
            ' These steps run only after all six scores are in. If any image file is missing,
            ' LoadPicture throws and everything below is skipped. The scores assigned before the
            ' failure stay only in memory.
            classProfile.RemoveImage()
            classProfile.CountingFiveTotalScore()
            ' With complete left True, a NewRecord/NotReady profile becomes Completed and
            ' NewRecord for the next sync. The second AdvanceStatus inside SaveProfile_Click then
            ' finds sync neither NotReady nor Normal and changes nothing.
            AdvanceStatus(classProfile.RecordStatus, classProfile.SyncStatus)
            SaveProfile_Click(sender, e)
            ShowProfile()
            ' Shows the wrinkle graph that wrinkles() was asked to write above.
            imgPicture.Image = LoadPicture(f & "wrinkleGraph.bmp")
        Catch ex As Exception
            imgStatus.Text = ex.Message
            WriteLog("Location: frmMain.Imaging.vb --- Analyse_Click()", ex.Message)
        End Try
    End Sub

    Private Sub ShowProfile()
        imgProfileID.Text = classProfile.ProfileID.ToString
        imgWearMakeUp.Text = classProfile.WearMakeUp
        ' IndexOf returns -1 for a value not in ProductIDs, such as an empty one. That leaves no
        ' system chosen, which System_Changed treats as an empty description.
        imgSystem.SelectedIndex = Array.IndexOf(ProductIDs, classProfile.RecommendedSystem)
        ' Each line shows the raw score, then the final score, then its group. The three
        ' discoloration scores share one final score.
        imgScores.Text = GetLanguage("0145") & ": " & classProfile.scoreDiscoloration1 & " / " & classProfile.scoreDiscoloration2 & " / " & classProfile.scoreDiscoloration3 & _
            " -> " & classProfile.scoreFinalDiscoloration & " (" & classProfile.GroupingScore(classProfile.scoreFinalDiscoloration) & ")" & vbCrLf & _
            GetLanguage("0146") & ": " & classProfile.scoreWrinkles & " -> " & classProfile.scoreFinalWrinkles & " (" & classProfile.GroupingScore(classProfile.scoreFinalWrinkles) & ")" & vbCrLf & _
            GetLanguage("0147") & ": " & classProfile.scoreTexture & " -> " & classProfile.scoreFinalTexture & " (" & classProfile.GroupingScore(classProfile.scoreFinalTexture) & ")" & vbCrLf & _
            GetLanguage("0148") & ": " & classProfile.scorePores & " -> " & classProfile.scoreFinalPores & " (" & classProfile.GroupingScore(classProfile.scoreFinalPores) & ")" & vbCrLf & _
            GetLanguage("0313") & ": " & classProfile.scoreTotal
        ShowProfileList()
    End Sub

    ' The loaded customer's profiles, to choose from for the list report.
    Private Sub ShowProfileList()
        Try
            ' Cleared first, so repeated calls (one per tab switch) never duplicate entries. On a
            ' database error the list stays empty.
            imgProfileIDs.Items.Clear()
            Using conn As New SqlServerCe.SqlCeConnection("Data Source=" & General.db_location)
                conn.Open()
                Dim command As New SqlServerCe.SqlCeCommand("Select ProfileID From Profile Where CustomerID = @CustomerID Order By ProfileID", conn)
                command.Parameters.Add(New SqlServerCe.SqlCeParameter("@CustomerID", classCustomer.ID))
                Dim records As SqlServerCe.SqlCeDataReader = command.ExecuteReader()
                While records.Read()
                    ' The items are boxed Integers. PrintList_Click's Cast(Of Integer) depends on
                    ' that.
                    imgProfileIDs.Items.Add(records.GetInt32(0))
                End While
            End Using
        Catch ex As Exception
            WriteLog("Location: frmMain.Imaging.vb --- ShowProfileList()", ex.Message)
        End Try
    End Sub

    Private Sub System_Changed(ByVal sender As Object, ByVal e As EventArgs)
        If imgSystem.SelectedIndex < 0 Then
            imgSystemDesc.Text = ""
        Else
            imgSystemDesc.Text = classProfile.GetSystemDesc(ProductIDs(imgSystem.SelectedIndex))
        End If
    End Sub

    Private Sub Print_Click(ByVal sender As Object, ByVal e As EventArgs)
        calderoReport.printReport()
    End Sub

    ' Prints the chosen profiles, then puts the one on the screen back for Save.
    Private Sub PrintList_Click(ByVal sender As Object, ByVal e As EventArgs)
        If imgProfileIDs.CheckedItems.Count = 0 Then Return
        Dim shown As Integer = classProfile.ProfileID
        ' For example, profiles 3 and 7 checked give the argument "3,7", in the list's order.
        calderoReport.printReports(String.Join(",", imgProfileIDs.CheckedItems.Cast(Of Integer)()))
        ' The ID kept before printing is the one reloaded. If no profile was loaded, that ID is 0.
        General.Profile = New classProfile
        classProfile.LoadProfile(shown)
    End Sub

    Private Sub Help_Click(ByVal sender As Object, ByVal e As EventArgs)
        callProgram.RunHelp()
    End Sub

    Private Sub FullScreen_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Checking the box hides the taskbar; unchecking it shows the taskbar again.
        If imgFullScreen.Checked Then
            HideTaskBar(Me)
        Else
            ShowTaskBar(Me)
        End If
    End Sub

End Class
