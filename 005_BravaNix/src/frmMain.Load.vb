' Runs the main window's startup. The Load handler disables the form, shows the home panel and
' starts a timer, and that timer's single tick does the real loading. The tick fills the data
' sets, builds the device selector from distributor rows, which sets currUUID, and then labels and
' sets up each tab. The tabs' counts, titles and grid filters read currUUID and the filled tables,
' so the order of these calls matters. Last, it may prompt for a software update and a data upload
' based on marker files in the application folder, sets the title from the assembly version, and
' re-enables the form.
Imports OpenNETCF.Desktop.Communication
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form stays disabled, with the home panel in front, until FormLoadTimer_Tick finishes
    ''' loading. Handing the work to the timer means it runs on a later message, after Load returns.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Enabled = False
        plHomeMain.BringToFront()
        plMyProfilesMain.SendToBack()
        plHelpMain.SendToBack()
        plAdvancedMain.SendToBack()
        FormLoadTimer.Enabled = True
    End Sub

    Private Sub FormLoadTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormLoadTimer.Tick
        ' The timer is switched off first, so each time it is enabled the load runs only once.
        FormLoadTimer.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Cursor.Show()
        ' The data sets must be filled before LoadDeviceList reads Distributor rows, and
        ' LoadDeviceList must set currUUID before the tab loaders use it.
        Call LoadDataSet()
        Call LoadDeviceList()
        Call LoadTabControl()
        Call LoadHomeTab()
        Call LoadMyProfilesTab()
        Call LoadAdvancedTab()
        Call CheckSoftwareUpdate()
        Call CheckDataUpload()
        fMain.Text = "LanveFen CaldeRo Desktop v" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major.ToString & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor.ToString()
        Me.Enabled = True
        ' The Help tab is labelled and its browser pointed at the FAQ page only after the form is
        ' enabled again.
        Call LoadHelpTab()
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Acts only when NeedSoftwareUpdate returns True. If LastCheckDate.txt exists, the user is
    ''' asked. If it does not exist, the file is created holding today's date and no question is
    ''' shown, so Result stays No. Only a Yes answer reaches SoftwareUpdate, and the marker is not
    ''' rewritten here.
    ''' </summary>
    Private Sub CheckSoftwareUpdate()
        If NeedSoftwareUpdate() = True Then
            Dim Result As DialogResult = DialogResult.No
            If System.IO.File.Exists(currAppPath & "\LastCheckDate.txt") = True Then
                Result = MessageBox.Show("You haven't check the update for at least two weeks. Do you want to check it now?", "Software Update Reminder", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Else
                ' CreateText creates the file or overwrites it. WriteLine stores Today in the
                ' current culture's default date-and-time text.
                Dim sw As StreamWriter = File.CreateText(currAppPath & "\LastCheckDate.txt")
                sw.WriteLine(Today)
                sw.Close()
            End If

            If Result = DialogResult.Yes Then
                Call SoftwareUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CheckSoftwareUpdate, but for data upload. It uses NeedDataUpload, the
    ''' LastUploadDate.txt marker and DataUpload.
    ''' </summary>
    Private Sub CheckDataUpload()
        If NeedDataUpload() = True Then

            Dim Result As DialogResult = DialogResult.No
            If System.IO.File.Exists(currAppPath & "\LastUploadDate.txt") = True Then
                Result = MessageBox.Show("You haven't uploaded data for at least two weeks. Do you want to upload it now?", "Data Upload Reminder", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Else
                Dim sw As StreamWriter = File.CreateText(currAppPath & "\LastUploadDate.txt")
                sw.WriteLine(Today)
                sw.Close()
            End If

            If Result = DialogResult.Yes Then
                Call DataUpload()
            End If
        End If
    End Sub

    ''' <summary>
    ''' LoadGridImage is False only while the three adapters fill their tables. The connection
    ''' string has to be set before any Fill runs against it.
    ''' </summary>
    Private Sub LoadDataSet()
        LoadGridImage = False
        DBConnector.ConnectionString = dbConnStr

        Distributor_da.Fill(Distributor_ds.Distributor)
        Customer_da.Fill(Customer_ds.Customer)
        Profile_da.Fill(Profile_ds.Profile)

        LoadGridImage = True
    End Sub

    Private Sub LoadDeviceList()
        'Sync UUID
        cboUUID.Items.Clear()
        ' cboUUID and cboDevice are parallel lists. Index i in both holds the UUID and Name of the
        ' same distributor row, and the selections below keep the two indexes equal.
        cboDevice.Items.Clear()
        Dim i As Integer
        For i = 0 To Distributor_ds.Distributor.Rows.Count - 1
            cboUUID.Items.Add(Distributor_ds.Distributor.Rows(i)("UUID"))
            cboDevice.Items.Add(Distributor_ds.Distributor.Rows(i)("Name"))
        Next
        If cboDevice.Items.Count > 0 Then
            cboDevice.SelectedIndex = 0
        End If
        If cboUUID.Items.Count > 0 Then
            cboUUID.SelectedIndex = 0
        End If
        ' currUUID is read here, before the SyncUUID match below. With no distributor rows nothing
        ' is selected.
        currUUID = cboUUID.SelectedItem
        If SyncUUID <> "" And cboUUID.Items.Count > 0 Then
            cboUUID.SelectedItem = SyncUUID
            ' After cboUUID is matched to SyncUUID, cboDevice is moved to the same index so the
            ' name shown stays paired with the UUID.
            cboDevice.SelectedIndex = cboUUID.SelectedIndex
        End If

        ' With zero or one device there is nothing to choose, so the selector and its picture are
        ' hidden. Two or more devices show them.
        If cboDevice.Items.Count < 2 Then
            cboDevice.Visible = False
            picDevice.Visible = False
        Else
            cboDevice.Visible = True
            picDevice.Visible = True

        End If
    End Sub


    ''' <summary>
    ''' Captions use language keys 0001 to 0004. The panel order repeats the one set in
    ''' frmMain_Load, leaving Home in front.
    ''' </summary>
    Private Sub LoadTabControl()
        lblHomeTab.Text = GetLanguage("0001")
        lblMyProfilesTab.Text = GetLanguage("0002")
        lblHelpTab.Text = GetLanguage("0003")
        lblAdvancedTab.Text = GetLanguage("0004")
        plHomeMain.BringToFront()
        plMyProfilesMain.SendToBack()
        plHelpMain.SendToBack()
        plAdvancedMain.SendToBack()
    End Sub

    Private Sub LoadHomeTab()
        Call LoadHomeLabel()
    End Sub

    Private Sub LoadMyProfilesTab()
        Call LoadProfileInterface()
        Call LoadGrid1()
        Call LoadGrid2()
        Call LoadMyProfileSetting()
    End Sub

    Private Sub LoadAdvancedTab()
        ' Labels, radio buttons, the language button and tooltips take their text from
        ' GetLanguage. Each pair of radio buttons shares caption keys 0199 and 0200.
        Label35.Text = GetLanguage("0110")
        Label37.Text = GetLanguage("0111")
        Label46.Text = GetLanguage("0112")
        Label34.Text = GetLanguage("0113")
        Label19.Text = GetLanguage("0164")
        Label18.Text = GetLanguage("0197")
        Label20.Text = GetLanguage("0198")

        RadioButton1.Text = GetLanguage("0199")
        RadioButton4.Text = GetLanguage("0199")
        RadioButton2.Text = GetLanguage("0200")
        RadioButton3.Text = GetLanguage("0200")
        cmdChangeLang.Text = GetLanguage("0149")
        lblSendLog.Text = GetLanguage("0194")
        Label1.Text = GetLanguage("0201")

        ToolTip1.SetToolTip(picSendLog, GetLanguage("0194"))
        ToolTip1.SetToolTip(PictureBox74, GetLanguage("0110"))
        ToolTip1.SetToolTip(picInstall, GetLanguage("0164"))
        ToolTip1.SetToolTip(picSimplyInstall, GetLanguage("0111"))
        ToolTip1.SetToolTip(PictureBox11, GetLanguage("0201"))


        ' intDefault ends as the index of the language row whose language_key equals LanguageID,
        ' or 0 if none match. If several rows match, the last one wins. For example, with rows
        ' keyed A, B, C and LanguageID B, the combo opens on index 1.
        Dim intDefault As Integer = 0
        ComboBox2.Items.Clear()
        Dim i As Integer
        For i = 0 To dsLanguage.Tables("LanguageType").Rows.Count - 1
            ComboBox2.Items.Add(dsLanguage.Tables("LanguageType").Rows(i).Item("for_desc"))
            If LanguageID = dsLanguage.Tables("LanguageType").Rows(i).Item("language_key") Then
                intDefault = i
            End If
        Next
        ComboBox2.SelectedIndex = intDefault
        ' A NoAutoUpdate.txt file in the application folder selects RadioButton2. Without it,
        ' RadioButton1 is selected.
        If System.IO.File.Exists(currAppPath & "\NoAutoUpdate.txt") = True Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If

        ' The upload setting works the same way: NoAutoUpload.txt selects RadioButton3, otherwise
        ' RadioButton4.
        If System.IO.File.Exists(currAppPath & "\NoAutoUpload.txt") = True Then
            RadioButton3.Checked = True
        Else
            RadioButton4.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Resets the Help tab to its FAQ view. The FAQ picture is loaded in its active state and the
    ''' others inactive. The manuals and contact panels go behind the web browser, which opens
    ''' faqs.html from the application folder.
    ''' </summary>
    Private Sub LoadHelpTab()
        lblHelpMainTitle.Text = GetLanguage("0101")
        Label31.Text = GetLanguage("0101")
        Label32.Text = GetLanguage("0102")
        Label7.Text = GetLanguage("0103")
        Label47.Text = GetLanguage("0104")
        Label33.Text = GetLanguage("0105")
        Label56.Text = GetLanguage("0106")
        Label58.Text = GetLanguage("0107")

        ToolTip1.SetToolTip(picFAQs, GetLanguage("0101"))
        ToolTip1.SetToolTip(picDesktop, GetLanguage("0102"))
        ToolTip1.SetToolTip(picPPC, GetLanguage("0103"))
        ToolTip1.SetToolTip(picManuals, GetLanguage("0104"))
        ToolTip1.SetToolTip(picContactUs, GetLanguage("0105"))
        ToolTip1.SetToolTip(picMan1, GetLanguage("0106"))
        ToolTip1.SetToolTip(picMan3, GetLanguage("0107"))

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
    ''' Fills the Home tab text and replaces placeholders in the language strings with values for
    ''' currUUID. It then sets the sync button from whether a device is connected.
    ''' </summary>
    Private Sub LoadHomeLabel()
        lblHomeMainTitle.Text = GetLanguage("0005")
        Label4.Text = GetLanguage("0006")
        Label5.Text = GetLanguage("0007")
        Label6.Text = GetLanguage("0008")
        lblSyncStatus.Text = GetLanguage("0009")
        lblPrintStatus.Text = GetLanguage("0010")
        lblUploadStatus.Text = GetLanguage("0011")
        lblDescNotUpload.Text = GetLanguage("0013")
        lblDescNotPrinted.Text = GetLanguage("0014")
        lblDescLastSync.Text = GetLanguage("0015")
        Dim dtDistributor As DataRow
        If currUUID <> "" Then

            ' Rows.Find searches by the table's primary key, so the Distributor table needs a key
            ' on its UUID for this lookup. Both date placeholders use the same DateOfLastSync
            ' value.
            dtDistributor = Distributor_ds.Distributor.Rows.Find(currUUID)
            lblHomeMainTitle.Text = lblHomeMainTitle.Text.Replace("(LastSyncedDate)", FormattingDate(dtDistributor("DateOfLastSync")))
            Dim dr As DataRow
            Dim intNumNotUpload As Integer = 0
            Dim intNumNotPrinted As Integer = 0

            Dim intRow As Integer
            ' Counts only profiles of the current device. Not uploaded means UploadStatus is "N".
            ' Not printed means PrintStatus is "N" or "NewRecord" and RecordStatus is not
            ' "Inactive". For example, rows (N,N,Active), (Y,NewRecord,Inactive) and (N,Y,Active)
            ' give 2 not uploaded and 1 not printed.
            For intRow = 0 To Profile_ds.Profile.Rows.Count - 1
                dr = Profile_ds.Profile.Rows(intRow)
                If dr("UUID") = currUUID Then
                    If dr("UploadStatus") = "N" Then
                        intNumNotUpload = intNumNotUpload + 1
                    End If
                    If (dr("PrintStatus") = "N" Or dr("PrintStatus") = "NewRecord") And Not dr("RecordStatus") = "Inactive" Then
                        intNumNotPrinted = intNumNotPrinted + 1
                    End If
                End If
            Next
            lblDescNotUpload.Text = lblDescNotUpload.Text.Replace("(NumOfNotUploaded)", CStr(intNumNotUpload))
            lblDescNotPrinted.Text = lblDescNotPrinted.Text.Replace("(NumOfNotPrinted)", CStr(intNumNotPrinted))
            lblDescLastSync.Text = lblDescLastSync.Text.Replace("(DateOfLastSync)", FormattingDate(dtDistributor("DateOfLastSync")))
        Else
            ' With no current device, the title falls back to the Home tab caption and the three
            ' description lines are blanked.
            lblHomeMainTitle.Text = GetLanguage("0001")
            lblDescNotUpload.Text = ""
            lblDescNotPrinted.Text = ""
            lblDescLastSync.Text = ""
        End If
        ' The ActiveSync object is taken from my_rapi, and DevicePresent picks the sync button's
        ' image, whether it is enabled, and the status text. A RAPIException is ignored, which
        ' leaves lblSyncStatus with the key 0009 text set above.
        Try
            my_activesync = my_rapi.ActiveSync
            If my_rapi.DevicePresent = True Then
                picSyncButton.Image = Image.FromFile(currAppPath & "\sync_start.png")
                picSyncButton.Enabled = True
                lblSyncStatus.Text = GetLanguage("0053")
                lblSyncStatus.Update()
            Else
                picSyncButton.Image = Image.FromFile(currAppPath & "\sync_stop.png")
                picSyncButton.Enabled = False
                lblSyncStatus.Text = GetLanguage("0056")
                lblSyncStatus.Update()
            End If
        Catch ex As RAPIException

        End Try
    End Sub

    ''' <summary>
    ''' Resets the My Profiles tab to its default state: localized captions, report and sort lists
    ''' on their first entries, date range ending today, list view in front and the selection
    ''' checkboxes hidden.
    ''' </summary>
    Private Sub LoadProfileInterface()
        lblSearch.Text = GetLanguage("0022")
        Label45.Text = GetLanguage("0126")
        lblSort.Text = GetLanguage("0023")
        lblShowProfiles.Text = GetLanguage("0033")
        lblFrom.Text = GetLanguage("0034")
        lblTo.Text = GetLanguage("0035")
        cmdShowAll.Text = GetLanguage("0050")
        ProfileSelector0.Text = GetLanguage("0051")
        ToolTip1.SetToolTip(picDetailViewButton, GetLanguage("0127"))
        ToolTip1.SetToolTip(picListViewButton, GetLanguage("0128"))
        ToolTip1.SetToolTip(picExitProfile, GetLanguage("0129"))
        ToolTip1.SetToolTip(picPrint, GetLanguage("0130"))
        ToolTip1.SetToolTip(picEmail, GetLanguage("0144"))
        ToolTip1.SetToolTip(picDelete, GetLanguage("0132"))
        ToolTip1.SetToolTip(picEdit, GetLanguage("0133"))
        ToolTip1.SetToolTip(picMerge, GetLanguage("0134"))
        ToolTip1.SetToolTip(picPDF, GetLanguage("0203"))


        ' LoadingReportList is True only while cboReports is rebuilt and its first entry selected.
        ' The report captions skip key 0140.
        LoadingReportList = True
        cboReports.Items.Clear()
        cboReports.Items.Add(GetLanguage("0135"))
        cboReports.Items.Add(GetLanguage("0136"))
        cboReports.Items.Add(GetLanguage("0137"))
        cboReports.Items.Add(GetLanguage("0138"))
        cboReports.Items.Add(GetLanguage("0139"))
        cboReports.Items.Add(GetLanguage("0141"))
        cboReports.SelectedIndex = 0
        LoadingReportList = False

        ' The sort entries use keys 0024 to 0028, the same keys LoadGrid1 uses for the captions of
        ' GridEX1 columns 2 to 6.
        cboSort.Items.Clear()
        cboSort.Items.Add(GetLanguage("0024"))
        cboSort.Items.Add(GetLanguage("0025"))
        cboSort.Items.Add(GetLanguage("0026"))
        cboSort.Items.Add(GetLanguage("0027"))
        cboSort.Items.Add(GetLanguage("0028"))
        cboSort.SelectedIndex = 0

        Label28.Text = GetLanguage("0142")
        Label23.Text = GetLanguage("0143")
        Label22.Text = GetLanguage("0062")
        Label21.Text = GetLanguage("0060")
        Label15.Text = GetLanguage("0059")
        Label14.Text = GetLanguage("0058")

        Label27.Text = GetLanguage("0062")
        Label26.Text = GetLanguage("0060")
        Label25.Text = GetLanguage("0059")
        Label24.Text = GetLanguage("0058")

        txtSearch.Text = ""
        DateTimePicker1.CustomFormat = "dd MMM yyyy"
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        ' StartDateTime takes whatever value DateTimePicker1 already holds. Only the end date is
        ' reset, to today at midnight.
        StartDateTime = DateTimePicker1.Value
        DateTimePicker2.CustomFormat = "dd MMM yyyy"
        DateTimePicker2.Format = DateTimePickerFormat.Custom
        DateTimePicker2.Value = Now.Date
        chkDisable.Visible = False
        DateTimePicker1.Enabled = True
        DateTimePicker2.Enabled = True

        ' The title template gets its (FieldName), (start) and (end) placeholders filled from the
        ' sort key name and both pickers. With no current device it is replaced by the tab
        ' caption.
        lblMyProfilesMainTitle.Text = GetLanguage("0021")
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(FieldName)", TranslatedSortKeyName())
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(start)", FormattingDate(DateTimePicker1.Value))
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(end)", FormattingDate(DateTimePicker2.Value))
        If currUUID = "" Then
            lblMyProfilesMainTitle.Text = GetLanguage("0002")
        End If

        ' List view is the default. GridEX1 goes in front of GridEX2, and both grids get the same
        ' top and height so whichever is in front fills the same area.
        MyProfilesView = "List"
        picExitProfile.Visible = False
        picListViewButton.Visible = True
        picDetailViewButton.Visible = True
        picListViewButton.Image = Image.FromFile(currAppPath & "\ListViewActive.jpg")
        picDetailViewButton.Image = Image.FromFile(currAppPath & "\DetailViewInactive.jpg")
        picMerge.Visible = False
        picEdit.Visible = False
        CheckBox1.Visible = False
        ProfileSelector0.Visible = False
        ProfileSelector1.Visible = False
        ProfileSelector2.Visible = False
        ProfileSelector3.Visible = False
        ProfileSelector4.Visible = False
        ProfileSelector5.Visible = False
        ProfileSelector6.Visible = False

        GridEX1.Top = 100
        GridEX2.Top = 100
        GridEX1.Height = 353
        GridEX2.Height = 353
        plCustomerReport.SendToBack()
        plReports.SendToBack()
        GridEX2.SendToBack()
        GridEX1.BringToFront()
        StartUp = False
    End Sub

    ''' <summary>
    ''' Sets up the list grid. It clears the current row, fixes column widths and sets captions,
    ''' then sorts ascending on column 2 with SortKeyString set to "Name". The filter keeps only
    ''' rows where every condition holds: column 0 equals currUUID, column 9 is neither "Delete" nor
    ''' "Inactive", column 5 is above 0, and column 12 is "Y". Rows get HighlightColor when column 7
    ''' is True and white when it is False.
    ''' </summary>
    Private Sub LoadGrid1()

        GridEX1.Row = Janus.Windows.GridEX.GridEX.emptyCurrentRow
        GridEX1.RootTable.RowHeight = 30

        Dim i As Integer
        ' AllowSize False on every column stops the user from resizing any of them.
        For i = 0 To GridEX1.RootTable.Columns.Count - 1
            GridEX1.RootTable.Columns(i).AllowSize = False
        Next

        GridEX1.RootTable.Columns(2).Caption = GetLanguage("0024")
        GridEX1.RootTable.Columns(3).Caption = GetLanguage("0025")
        GridEX1.RootTable.Columns(4).Caption = GetLanguage("0026")
        GridEX1.RootTable.Columns(5).Caption = GetLanguage("0027")
        GridEX1.RootTable.Columns(6).Caption = GetLanguage("0028")

        Dim sort As Janus.Windows.GridEX.GridEXSortKey
        SortKeyString = "Name"
        sort = New Janus.Windows.GridEX.GridEXSortKey(GridEX1.RootTable.Columns(2), Janus.Windows.GridEX.SortOrder.Ascending)
        GridEX1.RootTable.SortKeys.Add(sort)
        Dim filter As New Janus.Windows.GridEX.GridEXFilterCondition(GridEX1.RootTable.Columns(0), Janus.Windows.GridEX.ConditionOperator.Equal, currUUID)
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX1.RootTable.Columns(9), Janus.Windows.GridEX.ConditionOperator.NotEqual, "Delete"))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX1.RootTable.Columns(9), Janus.Windows.GridEX.ConditionOperator.NotEqual, "Inactive"))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX1.RootTable.Columns(5), Janus.Windows.GridEX.ConditionOperator.GreaterThan, 0))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX1.RootTable.Columns(12), Janus.Windows.GridEX.ConditionOperator.Equal, "Y"))
        GridEX1.RootTable.ApplyFilter(filter)

        Dim fc As Janus.Windows.GridEX.GridEXFormatCondition = New Janus.Windows.GridEX.GridEXFormatCondition(GridEX1.RootTable.Columns(7), Janus.Windows.GridEX.ConditionOperator.Equal, True)
        fc.FormatStyle.BackColor = HighlightColor
        GridEX1.RootTable.FormatConditions.Add(fc)

        Dim fc2 As Janus.Windows.GridEX.GridEXFormatCondition = New Janus.Windows.GridEX.GridEXFormatCondition(GridEX1.RootTable.Columns(7), Janus.Windows.GridEX.ConditionOperator.Equal, False)
        fc2.FormatStyle.BackColor = Color.White
        GridEX1.RootTable.FormatConditions.Add(fc2)

        ' All row checks are cleared, so no records start selected.
        GridEX1.UnCheckAllRecords()
    End Sub

    ''' <summary>
    ''' Sets up the detail grid the same way as LoadGrid1 but with its own column numbers. Column 18
    ''' is tested for "Delete" and "Inactive", column 10 must be above 0, column 21 must be "Y", and
    ''' column 4 drives the highlight. Rows are 20 high instead of 30, and CheckBox1 is cleared
    ''' along with the row checks.
    ''' </summary>
    Private Sub LoadGrid2()
        GridEX2.Row = Janus.Windows.GridEX.GridEX.emptyCurrentRow
        GridEX2.RootTable.RowHeight = 20
        Dim i As Integer
        For i = 0 To GridEX2.RootTable.Columns.Count - 1
            GridEX2.RootTable.Columns(i).AllowSize = False
        Next

        SortKeyString = "Name"

        Dim sort As Janus.Windows.GridEX.GridEXSortKey
        sort = New Janus.Windows.GridEX.GridEXSortKey(GridEX2.RootTable.Columns(2), Janus.Windows.GridEX.SortOrder.Ascending)
        GridEX2.RootTable.SortKeys.Add(sort)


        Dim filter As New Janus.Windows.GridEX.GridEXFilterCondition(GridEX2.RootTable.Columns(0), Janus.Windows.GridEX.ConditionOperator.Equal, currUUID)
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX2.RootTable.Columns(18), Janus.Windows.GridEX.ConditionOperator.NotEqual, "Delete"))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX2.RootTable.Columns(18), Janus.Windows.GridEX.ConditionOperator.NotEqual, "Inactive"))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX2.RootTable.Columns(10), Janus.Windows.GridEX.ConditionOperator.GreaterThan, 0))
        filter.AddCondition(Janus.Windows.GridEX.LogicalOperator.And, New Janus.Windows.GridEX.GridEXFilterCondition(GridEX2.RootTable.Columns(21), Janus.Windows.GridEX.ConditionOperator.Equal, "Y"))
        GridEX2.RootTable.ApplyFilter(filter)

        Dim fc As Janus.Windows.GridEX.GridEXFormatCondition = New Janus.Windows.GridEX.GridEXFormatCondition(GridEX2.RootTable.Columns(4), Janus.Windows.GridEX.ConditionOperator.Equal, True)
        fc.FormatStyle.BackColor = HighlightColor
        GridEX2.RootTable.FormatConditions.Add(fc)

        Dim fc2 As Janus.Windows.GridEX.GridEXFormatCondition = New Janus.Windows.GridEX.GridEXFormatCondition(GridEX2.RootTable.Columns(4), Janus.Windows.GridEX.ConditionOperator.Equal, False)
        fc2.FormatStyle.BackColor = Color.White
        GridEX2.RootTable.FormatConditions.Add(fc2)

        GridEX2.UnCheckAllRecords()
        CheckBox1.Checked = False
    End Sub

End Class
