' Handles the main form's delete action for customers and their profiles, a mail-composition
' helper, and the help-tab and installer button clicks. Deleting does not remove rows. It marks
' them Inactive in the in-memory datasets, moves SyncStatus to a deleted state, writes the same
' two columns to the store through UpdateRecord, and then reloads with LoadDataSet. Which rows are
' affected depends on MyProfilesView: checked rows of GridEX1 in List view, checked rows of
' GridEX2 in Detail view, or the current customer and profile held in currUUID, currCustomerID and
' currProfileID in Report view. Email chooses between Outlook automation and a mailto link based
' on the registered mailto handler. The help handlers swap button images and bring one of three
' content areas to the front.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32

Imports System.Environment

Imports OpenNETCF.Desktop.Communication
Imports Jscape.Ssh
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



#Region "Delete Record Functions"
    ''' <summary>
    ''' Soft-deletes the selection of the active My Profiles view. A customer is found by the pair
    ''' UUID and ID, and its profiles by UUID and CustomerID. Each changed row is updated in memory
    ''' first, then the same RecordStatus and SyncStatus values are sent to the store with one
    ''' UpdateRecord call per column. A MyProfilesView value other than List, Detail or Report does
    ''' nothing.
    ''' </summary>
    Public Sub DeleteRecord()

        Dim i, J, icntr, k, m As Integer
        Dim dRow As DataRow
        Dim dRowID As Integer
        Dim dRowUUID As String

        Dim profCustomerID As Integer
        Dim profCounter As Integer
        Dim profIndex As Integer
        Dim dRowP As DataRow
        Dim profUUID As String

        'FOR My Profiles TAB (LISTING)
        If MyProfilesView = "List" Then
            With GridEX1
                'get total checkbox record
                icntr = 0

                ' Counts the checked rows first, because the loop below unchecks each row as it
                ' handles it and so cannot rely on IsChecked staying set.
                For i = 0 To (.RowCount - 1)
                    If GridEX1.GetRow(i).IsChecked Then
                        icntr = icntr + 1
                    End If
                Next


                ' Each pass of m handles exactly one row: the J scan stops at the first row still
                ' checked, unchecks it and exits. With rows 2 and 5 checked, icntr is 2; pass 0
                ' handles row 2, and pass 1 finds row 2 cleared and handles row 5.
                For m = 0 To (icntr - 1)
                    For J = 0 To (.RowCount - 1)
                        If GridEX1.GetRow(J).IsChecked Then
                            GridEX1.GetRow(J).IsChecked = False
                            ' Cells 0 and 1 must hold the customer's UUID and ID; the ID text is
                            ' converted to Integer, and together they form the key for
                            ' FindByUUIDID.
                            dRowUUID = GridEX1.GetRow(J).Cells(0).Text ' ("UUID")
                            dRowID = CType(GridEX1.GetRow(J).Cells(1).Text, Integer)
                            dRow = Customer_ds.Customer.FindByUUIDID(dRowUUID, dRowID)
                            dRow("RecordStatus") = "Inactive"
                            ' Status transition used throughout this method: Normal becomes
                            ' Deleted, Updated becomes Updated,Deleted, and any other value is
                            ' left as it is, so a row already marked Deleted is not changed again.
                            If dRow("SyncStatus") = "Normal" Then
                                dRow("SyncStatus") = "Deleted"
                            ElseIf dRow("SyncStatus") = "Updated" Then
                                dRow("SyncStatus") = "Updated,Deleted"
                            End If

                            profCounter = 0

                            ' Counts every profile of this customer, active or not; the count only
                            ' bounds the marking passes below. Reusing i is fine because the grid
                            ' count loop has finished.
                            For i = 0 To Profile_ds.Profile.Rows.Count - 1
                                dRowP = Profile_ds.Profile.Rows(i)
                                If dRowP.Item("UUID") = dRowUUID And dRowP.Item("CustomerID") = dRowID Then
                                    profCounter = profCounter + 1
                                End If
                            Next

                            ' Each pass marks the first matching profile that is not yet Inactive
                            ' and exits the scan, so repeated passes walk through the profiles one
                            ' by one. Example: three profiles with one already Inactive give
                            ' profCounter 3; passes 0 and 1 mark the two active ones, and pass 2
                            ' finds nothing.
                            For k = 0 To profCounter - 1
                                For i = 0 To Profile_ds.Profile.Rows.Count - 1
                                    dRowP = Profile_ds.Profile.Rows(i)
                                    If dRowP.Item("UUID") = dRowUUID And dRowP.Item("CustomerID") = dRowID And dRowP.Item("RecordStatus") <> "Inactive" Then
                                        dRowP.Item("RecordStatus") = "Inactive"
                                        If dRowP.Item("SyncStatus") = "Normal" Then
                                            dRowP.Item("SyncStatus") = "Deleted"
                                        ElseIf dRowP.Item("SyncStatus") = "Updated" Then
                                            dRowP.Item("SyncStatus") = "Updated,Deleted"
                                        End If
                                        ' Single quotes in the UUID are doubled so the value stays
                                        ' one quoted literal in the condition, and ProfileID
                                        ' narrows the update to this profile. The SyncStatus
                                        ' written next is the value just set on the in-memory row.
                                        UpdateRecord("Profile", "RecordStatus = 'Inactive'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And CustomerID = " & CType(dRowID, String) & " And ProfileID = " & dRowP.Item("ProfileID"))
                                        UpdateRecord("Profile", "SyncStatus = '" & dRowP.Item("SyncStatus") & "'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And CustomerID = " & CType(dRowID, String) & " And ProfileID = " & dRowP.Item("ProfileID"))

                                        Exit For
                                    End If
                                Next i
                            Next

                            ' The customer is written to the store after its profiles, using the
                            ' SyncStatus decided before the profile loop.
                            UpdateRecord("Customer", "RecordStatus = 'Inactive'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And ID = " & CType(dRowID, String))
                            UpdateRecord("Customer", "SyncStatus = '" & dRow("SyncStatus") & "'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And ID = " & CType(dRowID, String))

                            Exit For
                        End If

                    Next J
                Next m
            End With

            ' Reloads the datasets so that the refetched grids and the home label reflect the new
            ' statuses.
            LoadDataSet()

            GridEX1.UnCheckAllRecords()
            GridEX1.Refetch()
            GridEX2.Refetch()

            LoadHomeLabel()
            'FOR My Profiles TAB (DETAIL)
        ElseIf MyProfilesView = "Detail" Then
            ' Same procedure as the List branch, driven by the checked rows of GridEX2 instead of
            ' GridEX1.
            With GridEX2
                'get total checkbox record
                icntr = 0

                For i = 0 To (.RowCount - 1)
                    If GridEX2.GetRow(i).IsChecked Then
                        icntr = icntr + 1
                    End If
                Next


                For m = 0 To (icntr - 1)
                    For J = 0 To (.RowCount - 1)
                        If GridEX2.GetRow(J).IsChecked Then
                            GridEX2.GetRow(J).IsChecked = False
                            dRowUUID = GridEX2.GetRow(J).Cells(0).Text ' ("UUID")
                            dRowID = CType(GridEX2.GetRow(J).Cells(1).Text, Integer)
                            dRow = Customer_ds.Customer.FindByUUIDID(dRowUUID, dRowID)
                            dRow("RecordStatus") = "Inactive"
                            If dRow("SyncStatus") = "Normal" Then
                                dRow("SyncStatus") = "Deleted"
                            ElseIf dRow("SyncStatus") = "Updated" Then
                                dRow("SyncStatus") = "Updated,Deleted"
                            End If

                            profCounter = 0

                            For i = 0 To Profile_ds.Profile.Rows.Count - 1
                                dRowP = Profile_ds.Profile.Rows(i)
                                If dRowP.Item("UUID") = dRowUUID And dRowP.Item("CustomerID") = dRowID Then
                                    profCounter = profCounter + 1
                                End If
                            Next

                            For k = 0 To profCounter - 1
                                For i = 0 To Profile_ds.Profile.Rows.Count - 1
                                    dRowP = Profile_ds.Profile.Rows(i)
                                    If dRowP.Item("UUID") = dRowUUID And dRowP.Item("CustomerID") = dRowID And dRowP.Item("RecordStatus") <> "Inactive" Then
                                        dRowP.Item("RecordStatus") = "Inactive"
                                        If dRowP.Item("SyncStatus") = "Normal" Then
                                            dRowP.Item("SyncStatus") = "Deleted"
                                        ElseIf dRowP.Item("SyncStatus") = "Updated" Then
                                            dRowP.Item("SyncStatus") = "Updated,Deleted"
                                        End If
                                        UpdateRecord("Profile", "RecordStatus = 'Inactive'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And CustomerID = " & CType(dRowID, String) & " And ProfileID = " & dRowP.Item("ProfileID"))
                                        UpdateRecord("Profile", "SyncStatus = '" & dRowP.Item("SyncStatus") & "'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And CustomerID = " & CType(dRowID, String) & " And ProfileID = " & dRowP.Item("ProfileID"))
                                        Exit For
                                    End If
                                Next i
                            Next

                            UpdateRecord("Customer", "RecordStatus = 'Inactive'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And ID = " & CType(dRowID, String))
                            UpdateRecord("Customer", "SyncStatus = '" & dRow("SyncStatus") & "'", "UUID = '" & Replace(dRowUUID, "'", "''") & "' And ID = " & CType(dRowID, String))

                            Exit For
                        End If

                    Next J
                Next m
            End With

            ' Detail view clears CheckBox1 instead of calling UnCheckAllRecords; the handled rows
            ' were already unchecked one by one.
            CheckBox1.Checked = False
            LoadDataSet()
            GridEX1.Refetch()
            GridEX2.Refetch()

            LoadHomeLabel()
            'FOR My Profiles TAB (REPORT)
        ElseIf MyProfilesView = "Report" Then
            ' Report view deletes a single profile, the one identified by currUUID, currCustomerID
            ' and currProfileID, rather than grid selections.
            Dim cUUID As String = currUUID
            Dim cCustomerID As Integer = currCustomerID
            Dim cProfileID As Integer = currProfileID
            Dim cHasProfile As Boolean = False
            profCounter = 0
            ' Counts only the active profiles of the current customer, which includes the profile
            ' about to be deleted.
            For i = 0 To Profile_ds.Profile.Rows.Count - 1
                If Profile_ds.Profile.Rows(i)("UUID") = cUUID And Profile_ds.Profile.Rows(i)("CustomerID") = cCustomerID And Profile_ds.Profile.Rows(i)("RecordStatus") <> "Inactive" Then
                    profCounter = profCounter + 1
                End If
            Next

            ' When that profile is the customer's last active one, the customer is made inactive
            ' too. Example: two active profiles give profCounter 2, so only the profile is marked
            ' and the customer stays active; with a count of zero the customer is also left alone.
            If profCounter = 1 Then
                Dim mydRow As DataRow = Customer_ds.Customer.FindByUUIDID(currUUID, currCustomerID)
                mydRow("RecordStatus") = "Inactive"
                If mydRow("SyncStatus") = "Normal" Then
                    mydRow("SyncStatus") = "Deleted"
                ElseIf mydRow("SyncStatus") = "Updated" Then
                    mydRow("SyncStatus") = "Updated,Deleted"
                End If
                UpdateRecord("Customer", "RecordStatus = 'Inactive'", "UUID = '" & Replace(cUUID, "'", "''") & "' And ID = " & CType(cCustomerID, String))
                UpdateRecord("Customer", "SyncStatus = '" & mydRow("SyncStatus") & "'", "UUID = '" & Replace(cUUID, "'", "''") & "' And ID = " & CType(cCustomerID, String))
            End If

            ' Found by UUID and ProfileID; the store update below also adds CustomerID to the
            ' condition.
            Dim mydRowP As DataRow = Profile_ds.Profile.FindByUUIDProfileID(currUUID, currProfileID)
            mydRowP("RecordStatus") = "Inactive"
            If mydRowP("SyncStatus") = "Normal" Then
                mydRowP("SyncStatus") = "Deleted"
            ElseIf mydRowP("SyncStatus") = "Updated" Then
                mydRowP("SyncStatus") = "Updated,Deleted"
            End If
            UpdateRecord("Profile", "RecordStatus = 'Inactive'", "UUID = '" & Replace(cUUID, "'", "''") & "' And CustomerID = " & CType(cCustomerID, String) & " And ProfileID = " & mydRowP("ProfileID"))
            UpdateRecord("Profile", "SyncStatus = '" & mydRowP("SyncStatus") & "'", "UUID = '" & Replace(cUUID, "'", "''") & "' And CustomerID = " & CType(cCustomerID, String) & " And ProfileID = " & mydRowP("ProfileID"))


            ' Reloads the data and then rebuilds the tab with LoadMyProfilesTab instead of
            ' refetching the grids.
            LoadDataSet()
            LoadHomeLabel()
            LoadMyProfilesTab()
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Opens a new mail for the user to finish and send rather than sending it. The default mailto
    ''' command from the registry decides the route: either Outlook automation with the attachment
    ''' added, or a mailto link plus an Explorer window on the attachment's folder.
    ''' </summary>
    Public Sub Email(ByVal MailTo As String,
                     ByVal MailCC As String,
                     ByVal MailBCC As String,
                     ByVal MailSubject As String,
                     ByVal MailAttachmentPath As String,
                     ByVal MailBody As String,
                     ByVal MailHTMLBody As String)


        ' ErrMaker is advanced after each step, so the logged value names the last step passed
        ' before an exception. Example: if Attachments.Add fails, the log shows ErrMaker = 9.
        Dim ErrMaker As String = ""
        Try
            ErrMaker = "1"

            Dim myRegistry As RegistryKey
            Dim strReceived As String
            ' The default value of HKEY_CLASSES_ROOT\mailto\shell\open\command is the command line
            ' Windows runs for mailto links.
            myRegistry = Registry.ClassesRoot.OpenSubKey("mailto\shell\open\command", False)
            strReceived = myRegistry.GetValue("")
            myRegistry.Close()

            ErrMaker = "2"

            ' Compares the six characters starting at index 22 of that command line with OFFICE. A
            ' command line shorter than 28 characters makes Substring throw, which is caught and
            ' logged with ErrMaker 2.
            If strReceived.Substring(22, 6) = "OFFICE" Then
                ErrMaker = "3"
                Dim greyware As Outlook.Application
                ErrMaker = "4"
                Dim mh As Outlook.MailItem
                ErrMaker = "5"

                ' Late-bound CreateObject call, which is allowed because Option Strict is Off; it
                ' starts or attaches to Outlook through COM.
                greyware = CreateObject("Outlook.Application")
                ErrMaker = "6"
                mh = greyware.CreateItem(Outlook.OlItemType.olMailItem)
                ErrMaker = "7"
                mh.To = MailTo
                ErrMaker = "8"
                mh.Subject = MailSubject
                ErrMaker = "9"
                mh.Attachments.Add(MailAttachmentPath)
                ErrMaker = "10"
                mh.Body = MailBody
                ErrMaker = "11"
                mh.HTMLBody = MailHTMLBody
                ErrMaker = "12"
                ' Display shows the item in an Outlook window; nothing is sent by this code.
                mh.Display()
                ErrMaker = "13"
            Else
                ErrMaker = "14"
                Dim MailStr As String = ""
                ' The mailto link carries only the recipient, subject and plain body. The
                ' attachment is not part of the link, so the user is told the file name and shown
                ' its folder instead.
                MailStr = MailStr & "mailto:" & MailTo & "?"
                MailStr = MailStr & "subject=" & MailSubject & "&"
                MailStr = MailStr & "body=" & MailBody
                ErrMaker = "15"
                ' The localized message has its (fileName) placeholder replaced by the attachment
                ' path; the link opens only after the box returns OK.
                If DialogResult.OK = MessageBox.Show(GetLanguage("0071").Replace("(fileName)", MailAttachmentPath), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) Then
                    ErrMaker = "16"

                    ' ShellExecute with the Open verb hands the mailto string to the registered
                    ' mail handler; the final 1 is the show-window mode.
                    ShellExecute(Me.Handle.ToInt32, "Open", MailStr, "", "", 1)
                    ErrMaker = "17"
                    Dim fpath As String
                    ' Takes the folder part of the path. For C:\Reports\a.pdf, LastIndexOf finds
                    ' the last backslash and Substring keeps C:\Reports, which is passed to
                    ' Explorer as C:/Reports. A path with no backslash gives -1, so Substring
                    ' throws and the failure is logged with ErrMaker 17.
                    fpath = MailAttachmentPath.Substring(0, MailAttachmentPath.LastIndexOf("\"))
                    ErrMaker = "18"
                    System.Diagnostics.Process.Start("Explorer", fpath.Replace("\", "/"))
                    ErrMaker = "19"
                    MailAttachmentPath = MailAttachmentPath.Substring(MailAttachmentPath.LastIndexOf("\") + 1)
                    ErrMaker = "20"
                End If
                ErrMaker = "21"
            End If
            ErrMaker = "22"
        Catch exp As Exception
            ' Errors are only logged; the caller gets no exception or return value telling it that
            ' composing the mail failed.
            Log("Email() Function Error: ErrMaker = " & ErrMaker, exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each help button handler sets the title from GetLanguage and loads the active image for
    ''' itself and the inactive image for the other four from currAppPath. It then chooses which of
    ''' the browser, the manuals panel or the contact panel is in front. This one shows faqs.html in
    ''' the browser.
    ''' </summary>
    Private Sub picFAQs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFAQs.Click
        lblHelpMainTitle.Text = GetLanguage("0101")
        picFAQs.Image = Image.FromFile(currAppPath & "\faq_active.jpg")
        picDesktop.Image = Image.FromFile(currAppPath & "\desktop_inactive.jpg")
        picPPC.Image = Image.FromFile(currAppPath & "\ppc_inactive.jpg")
        picManuals.Image = Image.FromFile(currAppPath & "\manuals_inactive.jpg")
        picContactUs.Image = Image.FromFile(currAppPath & "\contact_inactive.jpg")

        plHelpManuals.SendToBack()
        plHelpContact.SendToBack()
        AxWebBrowser1.BringToFront()
        AxWebBrowser1.Navigate2("file://" & currAppPath & "/faqs.html")
    End Sub

    ''' <summary>
    ''' Same pattern, showing desktop.html in the browser.
    ''' </summary>
    Private Sub picDesktop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDesktop.Click
        lblHelpMainTitle.Text = GetLanguage("0102")
        picFAQs.Image = Image.FromFile(currAppPath & "\faq_inactive.jpg")
        picDesktop.Image = Image.FromFile(currAppPath & "\desktop_active.jpg")
        picPPC.Image = Image.FromFile(currAppPath & "\ppc_inactive.jpg")
        picManuals.Image = Image.FromFile(currAppPath & "\manuals_inactive.jpg")
        picContactUs.Image = Image.FromFile(currAppPath & "\contact_inactive.jpg")

        plHelpManuals.SendToBack()
        plHelpContact.SendToBack()
        AxWebBrowser1.BringToFront()
        AxWebBrowser1.Navigate2("file://" & currAppPath & "/desktop.html")
    End Sub

    ''' <summary>
    ''' Same pattern, showing instrument.html in the browser.
    ''' </summary>
    Private Sub picPPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPPC.Click
        lblHelpMainTitle.Text = GetLanguage("0103")
        picFAQs.Image = Image.FromFile(currAppPath & "\faq_inactive.jpg")
        picDesktop.Image = Image.FromFile(currAppPath & "\desktop_inactive.jpg")
        picPPC.Image = Image.FromFile(currAppPath & "\ppc_active.jpg")
        picManuals.Image = Image.FromFile(currAppPath & "\manuals_inactive.jpg")
        picContactUs.Image = Image.FromFile(currAppPath & "\contact_inactive.jpg")

        plHelpManuals.SendToBack()
        plHelpContact.SendToBack()
        AxWebBrowser1.BringToFront()
        AxWebBrowser1.Navigate2("file://" & currAppPath & "/instrument.html")
    End Sub

    ''' <summary>
    ''' Shows the manuals panel; the browser is sent back and not navigated.
    ''' </summary>
    Private Sub picManuals_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picManuals.Click
        lblHelpMainTitle.Text = GetLanguage("0104")
        picFAQs.Image = Image.FromFile(currAppPath & "\faq_inactive.jpg")
        picDesktop.Image = Image.FromFile(currAppPath & "\desktop_inactive.jpg")
        picPPC.Image = Image.FromFile(currAppPath & "\ppc_inactive.jpg")
        picManuals.Image = Image.FromFile(currAppPath & "\manuals_active.jpg")
        picContactUs.Image = Image.FromFile(currAppPath & "\contact_inactive.jpg")

        plHelpManuals.BringToFront()
        plHelpContact.SendToBack()
        AxWebBrowser1.SendToBack()
    End Sub

    ''' <summary>
    ''' Shows the contact panel in front of both the browser and the manuals panel.
    ''' </summary>
    Private Sub picContactUs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picContactUs.Click
        lblHelpMainTitle.Text = GetLanguage("0105")
        picFAQs.Image = Image.FromFile(currAppPath & "\faq_inactive.jpg")
        picDesktop.Image = Image.FromFile(currAppPath & "\desktop_inactive.jpg")
        picPPC.Image = Image.FromFile(currAppPath & "\ppc_inactive.jpg")
        picManuals.Image = Image.FromFile(currAppPath & "\manuals_inactive.jpg")
        picContactUs.Image = Image.FromFile(currAppPath & "\contact_active.jpg")

        plHelpManuals.SendToBack()
        plHelpContact.BringToFront()
        AxWebBrowser1.SendToBack()
    End Sub


    ''' <summary>
    ''' Opens the bundled manual PDF through its file association. If the PDF is missing, a
    ''' localized error is shown. If the reader's registry key is absent, or starting the file
    ''' throws, the user is asked whether to open the reader's download page in the browser.
    ''' </summary>
    Private Sub picMan1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMan1.Click
        If System.IO.File.Exists(currAppPath & "\CaldeRo_Manual.pdf") Then
            ' The key is opened read-only; it is only tested for presence.
            Dim RK As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Adobe\\Acrobat Reader")

            ' OpenSubKey returns Nothing when the key does not exist, and the file is not opened
            ' in that case.
            If RK Is Nothing Then
                Dim objr As DialogResult
                Dim strMsg As String = "Acrobat reader is needed for opening the file. Would you like to download and install the adobe reader now?"
                objr = MessageBox.Show(strMsg, "LanveFen CaldeRo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If objr = DialogResult.Yes Then
                    System.Diagnostics.Process.Start("IExplore.exe", "www.adobe.com/products/acrobat/readstep2.html")
                End If
            Else
                Try
                    ' Process.Start with a document path uses the shell association, so it throws
                    ' when no program handles the file type.
                    Process.Start(currAppPath & "\CaldeRo_Manual.pdf")
                Catch ex As Exception
                    Dim objr As DialogResult
                    Dim strMsg As String = "Acrobat reader is needed for opening the file. Would you like to download and install the adobe reader now?"
                    objr = MessageBox.Show(strMsg, "LanveFen CaldeRo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If objr = DialogResult.Yes Then
                        System.Diagnostics.Process.Start("IExplore.exe", "www.adobe.com/products/acrobat/readstep2.html")
                    End If
                End Try
            End If

        Else
            MessageBox.Show(GetLanguage("0108"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Same checks and fallbacks as picMan1_Click, applied to a different manual file.
    ''' </summary>
    Private Sub picMan3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMan3.Click
        If System.IO.File.Exists(currAppPath & "\AximX51_Manual.pdf") Then
            Dim RK As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Adobe\\Acrobat Reader")

            If RK Is Nothing Then
                Dim objr As DialogResult
                Dim strMsg As String = "Acrobat reader is needed for opening the file. Would you like to download and install the adobe reader now?"
                objr = MessageBox.Show(strMsg, "LanveFen CaldeRo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If objr = DialogResult.Yes Then
                    System.Diagnostics.Process.Start("IExplore.exe", "www.adobe.com/products/acrobat/readstep2.html")
                End If
            Else
                Try
                    Process.Start(currAppPath & "\AximX51_Manual.pdf")
                Catch ex As Exception
                    Dim objr As DialogResult
                    Dim strMsg As String = "Acrobat reader is needed for opening the file. Would you like to download and install the adobe reader now?"
                    objr = MessageBox.Show(strMsg, "LanveFen CaldeRo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If objr = DialogResult.Yes Then
                        System.Diagnostics.Process.Start("IExplore.exe", "www.adobe.com/products/acrobat/readstep2.html")
                    End If
                End Try
            End If

        Else
            MessageBox.Show(GetLanguage("0108"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub PictureBox74_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox74.Click
        SoftwareUpdate()
    End Sub

    'Developer Options Panel Here
    Private WithEvents my_activesync As OpenNETCF.Desktop.Communication.ActiveSync

    ''' <summary>
    ''' Asks for confirmation, then starts the advanced installer from PPC_Installer only if my_rapi
    ''' reports a connected device; otherwise it shows a localized notice.
    ''' </summary>
    Private Sub picInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picInstall.Click
        If MessageBox.Show(GetLanguage("0165"), "LanveFen CaldeRo", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            ' my_activesync is declared WithEvents, so events raised by the assigned object can
            ' reach any Handles clauses written for my_activesync in this class.
            my_activesync = my_rapi.ActiveSync
            If my_rapi.DevicePresent Then
                System.Diagnostics.Process.Start(currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller_adv.exe")
            Else
                MessageBox.Show(GetLanguage("0167"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same device check as picInstall_Click, but without the confirmation prompt, and it starts
    ''' the other installer executable.
    ''' </summary>
    Private Sub picSimplyInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSimplyInstall.Click
        my_activesync = my_rapi.ActiveSync
        If my_rapi.DevicePresent Then
            System.Diagnostics.Process.Start(currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller.exe")
        Else
            MessageBox.Show(GetLanguage("0167"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
