' Saves the chosen language and the auto-update and auto-upload choices as marker files, keeps the
' sync button in step with ActiveSync connection events, and runs a device-to-desktop
' synchronization when SynTimer fires. Sync chains steps that each gate the next:
' OpenSyncConnection checks the link, the install, the version and whether the device application
' is running; ReadCaldeRoPPCDBIntoDataSet copies three device tables into CaldeRoPPC_ds;
' SyncDistributor merges the distributor row; then MergedCustomer and SyncCustomerAndProfile run.
' Talk with the device application goes through flag files: CopyTxtToDevice places a named .txt on
' the device, and the code polls for reply files. The form-level flags NoMsg, SyncErrMsg,
' StartUpgradePPC and RestartCaldeRoPPC are reset at the start of a run or inside the checks. Sync
' reads them at the end to choose the final dialog, the installer launch and the restart.
Imports System.IO
Imports OpenNETCF.Desktop.Communication
Imports Dallerex.DesktopSqlCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

    'Sync Related'

#End Region

    '##########################################################################'
    'Change Language on HomeTab, ComboBox1 on HomeTab Uses Sync ComboBoxes'
    '##########################################################################'
    Private Sub cmdChangeLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeLang.Click


        ' LanguageID comes from the LanguageType row at the same position as ComboBox2's
        ' selection, so the combo items must follow the table's row order. With no selection,
        ' SelectedIndex is -1 and the row lookup throws before Lang.txt is touched.
        LanguageID = dsLanguage.Tables("LanguageType").Rows(ComboBox2.SelectedIndex)("language_key")


        '################'
        'Write Lang.txt'
        '################'
        Dim tw As StreamWriter = File.CreateText(currAppPath & "\Lang.txt")
        ' CreateText truncates, so Lang.txt always holds just the latest key on one line.
        tw.WriteLine(LanguageID)
        tw.Close()

        ' The preferences are stored only by whether a file exists. NoAutoUpdate.txt is created
        ' when RadioButton2 is checked and deleted when RadioButton1 is, and NoAutoUpload.txt
        ' follows RadioButton3 (create) and RadioButton4 (delete). The single space is only
        ' filler. Any exception here is swallowed, so the language refresh below still runs.
        Try
            If RadioButton1.Checked = True Then
                If File.Exists(General.currAppPath & "\NoAutoUpdate.txt") = True Then
                    File.Delete(General.currAppPath & "\NoAutoUpdate.txt")
                End If
            End If

            If RadioButton2.Checked = True Then
                If File.Exists(General.currAppPath & "\NoAutoUpdate.txt") = False Then
                    Dim textfile As StreamWriter
                    textfile = File.CreateText(General.currAppPath & "\NoAutoUpdate.txt")
                    textfile.WriteLine(" ")
                    textfile.Close()
                End If
            End If
            If RadioButton4.Checked = True Then
                If File.Exists(General.currAppPath & "\NoAutoUpload.txt") = True Then
                    File.Delete(General.currAppPath & "\NoAutoUpload.txt")
                End If
            End If

            If RadioButton3.Checked = True Then
                If File.Exists(General.currAppPath & "\NoAutoUpload.txt") = False Then
                    Dim textfile As StreamWriter
                    textfile = File.CreateText(General.currAppPath & "\NoAutoUpload.txt")
                    textfile.WriteLine(" ")
                    textfile.Close()
                End If
            End If

        Catch ex As Exception

        End Try
        '###########################################''
        'Changing Language on Pages and Active Screen '
        '###########################################'

        lblHomeTab.Text = GetLanguage("0001")
        lblMyProfilesTab.Text = GetLanguage("0002")
        lblHelpTab.Text = GetLanguage("0003")
        lblAdvancedTab.Text = GetLanguage("0004")

        ' Each tab is reloaded after LanguageID changes so that its content is rebuilt, not only
        ' the four tab labels above.
        LoadHomeTab()
        LoadMyProfilesTab()
        LoadHelpTab()
        LoadAdvancedTab()

    End Sub

#Region "ActiveSync"

    ''' <summary>
    ''' Runs the installer in PPC_Installer only when RAPI reports a connected device; otherwise it
    ''' shows a localized notice. Assigning my_activesync first rebinds the Handles event procedures
    ''' below to the current ActiveSync object, because a WithEvents field moves its handlers when
    ''' it is reassigned.
    ''' </summary>
    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        my_activesync = my_rapi.ActiveSync
        If my_rapi.DevicePresent Then
            System.Diagnostics.Process.Start(currAppPath & "\PPC_Installer\LanveFenOptimizerInstaller_PPC.exe")
        Else
            MessageBox.Show(General.GetLanguage("0167"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Of the ActiveSync state handlers, only Active enables picSyncButton and shows
    ''' sync_start.png. Inactive, Disconnect and Listen disable it with sync_stop.png, and Answer
    ''' disables it with step-1-unavailable.gif. Update repaints the label at once instead of
    ''' waiting for the message loop.
    ''' </summary>
    Private Sub inactive() Handles my_activesync.Inactive
        lblSyncStatus.Text = GetLanguage("0056")
        picSyncButton.Image = Image.FromFile(currAppPath & "\sync_stop.png")
        picSyncButton.Enabled = False
        lblSyncStatus.Update()
    End Sub
    Private Sub disconnected() Handles my_activesync.Disconnect
        lblSyncStatus.Text = GetLanguage("0056")
        picSyncButton.Image = Image.FromFile(currAppPath & "\sync_stop.png")
        picSyncButton.Enabled = False
        lblSyncStatus.Update()
    End Sub

    Private Sub m_activesync_Active() Handles my_activesync.Active
        lblSyncStatus.Text = GetLanguage("0053")
        picSyncButton.Image = Image.FromFile(currAppPath & "\sync_start.png")
        picSyncButton.Enabled = True
        lblSyncStatus.Update()
    End Sub

    Private Sub m_activesync_Listen() Handles my_activesync.Listen
        lblSyncStatus.Text = GetLanguage("0055")
        picSyncButton.Image = Image.FromFile(currAppPath & "\sync_stop.png")
        picSyncButton.Enabled = False
        lblSyncStatus.Update()
    End Sub

    Private Sub m_activesync_Answer() Handles my_activesync.Answer
        lblSyncStatus.Text = GetLanguage("0054")
        picSyncButton.Image = Image.FromFile(currAppPath & "\step-1-unavailable.gif")
        picSyncButton.Enabled = False
        lblSyncStatus.Update()
    End Sub

    ''' <summary>
    ''' The timer is switched off before anything else, so each time SynTimer is enabled it gives
    ''' exactly one sync run.
    ''' </summary>
    Private Sub SynTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynTimer.Tick
        SynTimer.Enabled = False

        lblSyncStatus.Text = GetLanguage("0202")

        ' Refresh paints the status text now, because Sync keeps the UI thread busy until it
        ' finishes.
        lblSyncStatus.Refresh()

        Sync()
    End Sub

    ''' <summary>
    ''' Each step runs only when the one before it returned True. PartialSync ends True only when
    ''' all five steps succeed, despite its name. A False from SyncDistributor adds nothing here
    ''' because it reports through MsgDialog itself. The data reload and any device restart happen
    ''' on every path.
    ''' </summary>
    Private Sub Sync()
        ' These flags are cleared so that nothing carries over from an earlier run. The checks
        ' below may set them, and the summary at the end reads them.
        NoMsg = False
        SyncErrMsg = "" '' Clear up msg
        StartUpgradePPC = False
        Dim PartialSync = False

        If OpenSyncConnection() Then
            If ReadCaldeRoPPCDBIntoDataSet() Then

                If SyncDistributor() Then
                    If MergedCustomer() Then
                        If SyncCustomerAndProfile() Then
                            PartialSync = True
                        End If
                    Else
                        Me.MsgDialog("[Serious Error] Customer can not be merged on CaldeRo PPC. Please retry or CaldeRo has been damaged")
                    End If
                End If
            Else
                Me.MsgDialog("[Serious Error] Data can not be read from your device. Please retry or CaldeRo PPC has been damaged")
            End If
        End If

        ' The connection is closed on every path, before the data is reloaded and before CaldeRo
        ' PPC is restarted.
        CloseSyncConnection()

        ReloadDataAndInterface()

        ' RestartCaldeRoPPC is set only by IsCaldeRoPPCRunning once the device confirms the kill.
        ' The restart happens even if later steps failed.
        If RestartCaldeRoPPC = True Then
            runPPCapp.RunPDAProgram(PPC_AppPath & "\CaldeRo.exe", "")
        End If

        ' On success, any text in SyncErrMsg means a step recorded a problem during this run. The
        ' run is then logged and shown as completed with errors, not as a clean completion.
        If PartialSync Then
            If SyncErrMsg <> "" Then
                SyncErrMsg = "Synchronization completed with some error." & vbCrLf & vbCrLf & SyncErrMsg
                General.Log(SyncErrMsg, "")
                MessageBox.Show(SyncErrMsg, SyncDlgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Synchronization Completed", SyncDlgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        Else '' Not Partial Sync
            ' On failure the error text is always logged. The dialog is left out when NoMsg is
            ' set, which IsCaldeRoPPCRunning does after the user cancels the restart prompt. The
            ' installer runs only when IsCaldeRoPPCVersionMatched set StartUpgradePPC.
            SyncErrMsg = "Synchronization can not be completed with the following error." & vbCrLf & vbCrLf & SyncErrMsg
            General.Log(SyncErrMsg, "")
            If Not NoMsg Then ''When User choose to cancel due to application be run.
                MessageBox.Show(SyncErrMsg, SyncDlgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If

            If StartUpgradePPC Then
                System.Diagnostics.Process.Start(General.currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller.exe")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checks stop at the first failure, in this order: connection, device executable, finished
    ''' install, version, running state. The running check must stay last because it may stop the
    ''' device application and set RestartCaldeRoPPC. A failure in any earlier check leaves that
    ''' application untouched.
    ''' </summary>
    Private Function OpenSyncConnection() As Boolean
        'Open Connection to Device, Check if CaldeRo is completely Installed,Check if Same Version of CaldeRo on Deivice, Check if CaldeRo is running
        If Not ConnectActiveSyncAndRAPI() Then
            MsgDialog("Can not connect to pocket pc device.")
            Return False
        End If

        If Not IsCaldeRoPPCInstalled() Then
            MsgDialog("CaldeRo PPC can not be found on your device. Make sure that CaldeRo is intalled on your device.")
            Return False
        End If


        ' If ver.txt is present on the device, the install counts as unfinished. The message asks
        ' the user to start CaldeRo PPC once.
        If Not IsCaldeRoPPCCompletelyInstalled() Then
            MsgDialog("CaldeRo PPC is not completely installed. You have to start CaldeRo PPC at least once to complete the installation.")
            Return False
        End If

        ' No message is shown here because IsCaldeRoPPCVersionMatched shows its own.
        If Not IsCaldeRoPPCVersionMatched() Then
            Return False
        End If

        If IsCaldeRoPPCRunning() Then
            MsgDialog("CaldeRo PPC is running. Please close it before synchronization.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Connects RAPI only when a device is present. With no device the result is False without an
    ''' exception, and any exception is logged and also gives False.
    ''' </summary>
    Private Function ConnectActiveSyncAndRAPI() As Boolean
        'MainTab (frmMain.vb)
        'Sync Step 1 (Checking) CHECK 1
        Try

            my_activesync = my_rapi.ActiveSync

            If my_rapi.DevicePresent Then
                Try
                Catch ex As Exception
                End Try


                Try

                Catch ex As Exception

                End Try

                my_rapi.Connect()
                Return True
            End If
            Return False
        Catch ex As Exception
            General.Log("Location: [Sync - Step 1 Checking 1] ConnectActiveSyncAndRAPI()", ex.Message)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' The only install test is whether the executable exists under PPC_AppPath. A RAPI error is
    ''' logged and counts as not installed.
    ''' </summary>
    Private Function IsCaldeRoPPCInstalled() As Boolean
        'MainTab (frmMain.vb)
        'Sync Step 1 (Checking) CHECK 2
        Try

            'Check CaldeRo.exe
            If my_rapi.DeviceFileExists(PPC_AppPath & "\CaldeRo.exe") = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            General.Log("Location: [Sync - Step 1 Checking 2] IsCaldeRoPPCInstalled()", ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A RAPI error while checking for ver.txt is logged and counts as an unfinished install.
    ''' </summary>
    Private Function IsCaldeRoPPCCompletelyInstalled() As Boolean

        'Sync Step 1 (Checking) CHECK 4
        Try

            'Check version
            If my_rapi.DeviceFileExists(PPC_AppPath & "\ver.txt") Then
                Return False
            End If

            Return True
        Catch ex As Exception
            General.Log("Location: [Sync - Step 1 Checking 4] IsCaldeRoPPCCompletelyInstalled()", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the device's version.txt over the desktop file currPPCVersion.txt (local path first,
    ''' then device path, then overwrite), then reads the first line of that file and of the bundled
    ''' PPC_Installer\ppc_version.txt. Only the CompareVersion result "Version2" blocks the sync and
    ''' sets StartUpgradePPC, and with it the installer launch in Sync; any other result lets the
    ''' sync go on. If a copy or read throws, the result is False with only a log entry and no
    ''' dialog.
    ''' </summary>
    Private Function IsCaldeRoPPCVersionMatched() As Boolean
        'MainTab (frmMain.vb)
        'Sync Step 1 (Checking) CHECK 3
        Try

            'Check version
            my_rapi.CopyFileFromDevice((General.currAppPath & "\currPPCVersion.txt"), (PPC_AppPath & "\version.txt"), True)

            Dim currPPCVersion_desktop As String
            Dim currPPCVersion_ppc As String

            Dim fs As System.IO.StreamReader
            fs = System.IO.File.OpenText(currAppPath & "\currPPCVersion.txt")
            currPPCVersion_desktop = fs.ReadLine
            fs.Close()

            fs = System.IO.File.OpenText(currAppPath & "\PPC_Installer\ppc_version.txt")
            currPPCVersion_ppc = fs.ReadLine
            fs.Close()

            If General.CompareVersion(currPPCVersion_desktop, currPPCVersion_ppc) = "Version2" Then
                MsgDialog("New CaldeRo PPC is downloaded. Please install it before sync.")
                StartUpgradePPC = True
                Return False
            End If

            Return True
        Catch ex As Exception
            General.Log("Location: [Sync - Step 1 Checking 3] IsCaldeRoPPCVersionMatched()", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A True result stops the sync. Every failure path returns True, so an unclear answer is
    ''' handled as if CaldeRo PPC were running.
    ''' </summary>
    Private Function IsCaldeRoPPCRunning() As Boolean
        'Still have to test PPC app running at background
        Try
            ' Both flags are cleared first so that only this call sets them. RestartCaldeRoPPC
            ' must end True only on the confirmed-kill path.
            RestartCaldeRoPPC = False
            NoMsg = False

            ' A fresh StopSyncExe flag is placed, then the program at PPC_App_Path is started and
            ' the device is polled for up to 10,000 ms for one of two reply files. Each later exit
            ' path except the plain not-running result places StopSyncExe again.
            CopyTxtToDevice("StopSyncExe")

            If runPPCapp.RunPDAProgram(PPC_App_Path, "") = False Then
                General.Log("Location: IsCaldeRoPPCIsRunning()", "Sync.exe can not be started")
                MsgDialog("[Serious Error] CaldeRo PPC can not be detected if it is running or not.")
                Return True
            End If

            ' NoRespond becomes True when either reply file appears, so it marks that the device
            ' answered. RespondMsg then tells which file it was: True means CaldeRo PPC is
            ' running.
            Dim RespondMsg As Boolean = True
            Dim NoRespond As Boolean = False
            Dim tickcount As Integer = System.Environment.TickCount
            ' There is no pause between passes, so RAPI file checks run back to back until a reply
            ' appears or 10 seconds pass. The running file is checked first, so if both reply
            ' files exist the application counts as running.
            While System.Environment.TickCount - tickcount < 10000
                If my_rapi.DeviceFileExists(PPC_AppPath & "\PPCCaldeRoIsRunning.txt") Then
                    RespondMsg = True
                    NoRespond = True
                    Exit While
                End If
                If my_rapi.DeviceFileExists(PPC_AppPath & "\PPCCaldeRoIsNotRunning.txt") Then
                    CopyTxtToDevice("StopSyncExe")
                    RespondMsg = False
                    NoRespond = True
                    Exit While
                End If
            End While

            If NoRespond Then
                If RespondMsg Then
                    Dim msg As String = "Synchronzation is going to restart your CaldeRo PPC. Please save all unsaved profile and press OK or cancel to stop synchronziation."
                    ' Button2 (Cancel) is the default, so pressing Enter stops the sync instead of
                    ' restarting the device application.
                    Dim result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(msg, SyncDlgTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button2)
                    plHomeMain.Refresh()
                    If result = System.Windows.Forms.DialogResult.OK Then

                        ' After KillCaldeRoPPC is placed, only PPCKilled.txt appearing within 10
                        ' seconds lets the sync go on.
                        CopyTxtToDevice("KillCaldeRoPPC")

                        Dim NoRespond1 As Boolean = False
                        tickcount = System.Environment.TickCount
                        While System.Environment.TickCount - tickcount < 10000
                            If my_rapi.DeviceFileExists(PPC_AppPath & "\PPCKilled.txt") Then
                                CopyTxtToDevice("StopSyncExe")
                                NoRespond1 = True
                                Exit While
                            End If
                        End While

                        If NoRespond1 Then
                            ''Restart CaldeRo Flag
                            RestartCaldeRoPPC = True
                            ' Returns False only after the device confirms the kill. The sync then
                            ' goes on, and Sync() starts CaldeRo.exe again after the connection is
                            ' closed.
                            Return False
                        Else
                            General.Log("Location: IsCaldeRoPPCIsRunning()", "PPC CaldeRo can not be killed")
                            CopyTxtToDevice("StopSyncExe")
                            MsgDialog("[Serious Error] CaldeRo PPC can not be stopped.")
                            Return True
                        End If

                    Else
                        ' NoMsg stops Sync from showing its failure dialog on top of the message
                        ' below.
                        NoMsg = True

                        CopyTxtToDevice("StopSyncExe")
                        MsgDialog("CaldeRo PPC is running. Synchronization is stopped")
                        Return True
                    End If
                Else
                    ' The device reported the application as not running, so no restart is
                    ' scheduled and the sync goes on.
                    Return False
                End If
            Else
                ' Neither reply file appeared within the 10-second window.
                General.Log("Location: IsCaldeRoPPCIsRunning()", "Sync.exe has not respond")
                CopyTxtToDevice("StopSyncExe")
                MsgDialog("[Serious Error] CaldeRo PPC can not be detected if it is running or not.")
                Return True
            End If


        Catch ex As Exception
            General.Log("Location: IsCaldeRoPPCIsRunning()", ex.Message)
            MsgDialog("[Serious Error] CaldeRo PPC can not be detected if it is running or not.")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Places an empty flag file named after FileName in PPC_AppPath. It creates the file locally
    ''' (AppendText keeps any existing file), deletes an old device copy, copies the file over and
    ''' deletes the local one. For example, "KillCaldeRoPPC" uses currAppPath\KillCaldeRoPPC.txt and
    ''' PPC_AppPath\KillCaldeRoPPC.txt. Every failure is only logged, so callers cannot tell whether
    ''' the flag arrived.
    ''' </summary>
    Private Sub CopyTxtToDevice(ByVal FileName As String)
        Dim ErrMsg As String = ""

        Dim local_filepath As String = currAppPath & "\" & FileName & ".txt"
        Dim ppc_filepath As String = PPC_AppPath & "\" & FileName & ".txt"

        'Create local flag file
        Try
            Dim textfile As StreamWriter
            textfile = File.AppendText(local_filepath)
            textfile.Close()
        Catch ex As Exception
            ErrMsg = "Location: CopyTxtToDevice() Can not create " & FileName & " on Desktop"
            General.Log(ErrMsg, ex.Message)
        End Try

        'Delete the flag in PPC, if any
        Try
            If my_rapi.DeviceFileExists(ppc_filepath) Then
                my_rapi.DeleteDeviceFile(ppc_filepath)
            End If
        Catch ex As Exception
            ErrMsg = "Location: CopyTxtToDevice() Can not delete " & FileName & " on PPC"
            General.Log(ErrMsg, ex.Message)
        End Try

        'Continuously copy the flag until it works
        Dim n As Integer
        ' Each attempt first spins for 5,000 ms, then copies with overwrite, and success leaves
        ' the loop. n starts at 0, the default for an Integer local, and counts failed copies.
        ' Logging and giving up happen only when n reaches 1,000,000,000.
        Do
            Try
                '' For avoiding copy fail which cause for desktop txt is created irrdpoerly
                Dim tickcount As Integer = System.Environment.TickCount
                While System.Environment.TickCount - tickcount < 5000

                End While

                my_rapi.CopyFileToDevice(local_filepath, ppc_filepath, True)
                Exit Do
            Catch ex As Exception
                n = n + 1
                If n >= 1000000000 Then
                    ErrMsg = "Location: CopyTxtToDevice() Can not copy " & FileName & " to ppc"
                    General.Log(ErrMsg, ex.Message)
                    Exit Do
                End If
            End Try
        Loop

        'Delete Local flag
        Try
            File.Delete(local_filepath)
        Catch ex As Exception
            ErrMsg = "Location: CopyTxtToDevice() Can not delete " & FileName & " on desktop"
            General.Log(ErrMsg, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The two disconnects are tried one after the other and their errors are ignored. Calling this
    ''' after a failed or partial connect still reaches my_rapi.Disconnect without throwing.
    ''' </summary>
    Private Sub CloseSyncConnection()
        Try
            'MainTab (frmMain.vb)
            'Disconnect ActiveSync and RAPI
            my_activesync.DisconnectNow()
        Catch ex As Exception
        End Try

        Try
            my_rapi.Disconnect()
        Catch ex As Exception

        End Try
    End Sub

#End Region


#Region "Read Data From Device"

    ''' <summary>
    ''' CaldeRoPPC_ds is replaced before the fills, so after an exception it holds only the tables
    ''' already filled. The device database is closed on every path.
    ''' </summary>
    Private Function ReadCaldeRoPPCDBIntoDataSet() As Boolean
        'MainTab (frmMain.vb)
        'Sync Step 2(Open Connection to Device and read from database)
        Try
            If ConnectToPPCDB() Then
                CaldeRoPPC_ds = New DataSet()

                Dim MyDataAdapter As SqlCeDataAdapter
                Dim sql As String = ""

                MyDataAdapter = New SqlCeDataAdapter()

                ' Each table is filled under its device name, Distributor, Customer or Profile,
                ' and later steps look the tables up by these names. One adapter serves all three
                ' because Fill uses whichever SelectCommand is set at the time.
                sql = "Select * From Distributor"
                MyDataAdapter.SelectCommand = New SqlCeCommand(sql, PPC_DB_Conn)
                MyDataAdapter.Fill(CaldeRoPPC_ds, "Distributor")

                sql = "Select * From Customer"
                MyDataAdapter.SelectCommand = New SqlCeCommand(sql, PPC_DB_Conn)
                MyDataAdapter.Fill(CaldeRoPPC_ds, "Customer")

                sql = "Select * From Profile"
                MyDataAdapter.SelectCommand = New SqlCeCommand(sql, PPC_DB_Conn)
                MyDataAdapter.Fill(CaldeRoPPC_ds, "Profile")

            Else
                ClosePPCDBConnection()

                Return False
            End If

            ClosePPCDBConnection()

            Return True
        Catch ex As Exception
            ClosePPCDBConnection()

            General.Log("Location: [Sync] ReadCaldeRoPPCDBIntoDataSet()", ex.Message)
            Return False

        End Try
    End Function

#End Region

#Region "Sync Distributor"

    ''' <summary>
    ''' Only the first Distributor row from the device is used. If the table has no rows, that
    ''' lookup throws and the catch reports a serious error. NotReady ends the whole sync. If
    ''' SyncStatus matches none of the listed values, neither branch runs, but the device update and
    ''' the re-read below still happen.
    ''' </summary>
    Private Function SyncDistributor() As Boolean
        Try
            PPCResiged = False
            'MainTab (frmMain.vb)
            'Sync Step 3(Update Distributor Info )
            Dim DUUID As String = ""
            Dim PPC_Distributor_Dr As DataRow = CaldeRoPPC_ds.Tables("Distributor").Rows(0)
            Dim PPCSyncStatus As Object = PPC_Distributor_Dr("SyncStatus")

            'IF PPCSyncStatus IS "New" or "New,Updated" THEN Insert record from PPC to Desktop and Update new SyncStatus back to PPC.

            'IF PPCSyncStatus IS "NotReady" THEN do nothing

            'IF PPCSyncStatus IS "Updated" or "Normal" THEN Update Record from PPC Desktop and Update new SyncStatus back to PPC.

            DUUID = PPC_Distributor_Dr.Item("UUID").ToString

            If PPCSyncStatus = "NotReady" Then 'Nothing is updated from times of last synchronization
                Me.MsgDialog("No information is needed to synchronize")
                Return False

            ElseIf PPCSyncStatus = "New" Or PPCSyncStatus = "New,Updated" Then

                ' For a New record whose UUID is already on the desktop, ResignPPCID runs before
                ' the insert, and its failure ends the sync.
                If Not Me.Distributor_ds.Distributor.FindByUUID(DUUID) Is Nothing Then
                    If Not ResignPPCID() Then
                        MsgDialog("[Serious Error] Some customer can not be found on CaldeRo PPC. Please retry or CaldeRo has been damaged")
                        Return False
                    End If
                End If

                ' If the insert fails but the UUID exists on the desktop, the row is updated
                ' instead. A failed update is only a medium error and the sync goes on. A missing
                ' UUID after a failed insert ends the sync.
                If Not InsertDistributorRecordIntoDesktop(PPC_Distributor_Dr) Then
                    If Not Me.Distributor_ds.Distributor.FindByUUID(DUUID) Is Nothing Then
                        If Not UpdateDesktopDistributor(PPC_Distributor_Dr) Then
                            MsgDialog("[Medium Error] Distributor record can not be updated on desktop. Please retry or some information have been damaged")
                        End If
                    Else
                        MsgDialog("[Serious Error] Distributor information can not be written into CaldeRo Desktop. Please retry or CaldeRo has been damaged")
                        Return False
                    End If
                Else
                    'Create the distributor's data folder
                    Try
                        ' A newly inserted distributor gets a folder named by its UUID under
                        ' General.DataFilePath; UUID "abc" gives DataFilePath\abc. Failing to
                        ' create the folder is only logged.
                        Dim fileDirectory As String = General.DataFilePath & "\" & DUUID
                        Dim fold As DirectoryInfo = New DirectoryInfo(fileDirectory)
                        If Not fold.Exists() Then
                            fold.Create()
                        End If
                    Catch ex As Exception
                        General.Log("Location: SyncDistributor() - Unable to Create Device's Folder after inserted a distributor record", ex.Message)
                    End Try
                End If

            ElseIf PPCSyncStatus = "Updated" Or PPCSyncStatus = "Normal" Then
                ' In this branch, an update failure is a medium error and the sync goes on. Only a
                ' failed insert of a missing UUID ends it.
                If Not Me.Distributor_ds.Distributor.FindByUUID(DUUID) Is Nothing Then
                    If Not UpdateDesktopDistributor(PPC_Distributor_Dr) Then
                        MsgDialog("[Medium Error] Distributor record can not be updated on desktop. Please retry or some information have been damaged")
                    End If
                Else
                    If Not InsertDistributorRecordIntoDesktop(PPC_Distributor_Dr) Then
                        MsgDialog("[Serious Error] Distributor information can not be written into CaldeRo Desktop. Please retry or CaldeRo has been damaged")
                        Return False
                    Else
                        'Create the distributor's data folder
                        Try
                            Dim fileDirectory As String = General.DataFilePath & "\" & DUUID
                            Dim fold As DirectoryInfo = New DirectoryInfo(fileDirectory)
                            If Not fold.Exists() Then
                                fold.Create()
                            End If
                        Catch ex As Exception
                            General.Log("Location: SyncDistributor() - Unable to Create Device's Folder after inserted a distributor record", ex.Message)
                        End Try
                    End If
                End If

            End If

            'Update SynStatus and PPCResigned to Normal. COMMIT CHANGES to PPC

            If Not UpdatePPCDistributor() Then
                MsgDialog("[Medium Error] Distributor record can not be updated on your device. Please retry or some information have been damaged")
            End If

            'Database and Data Set are different now, Load New DB into New DS. 
            'MainTab (frmMain.vb) 
            'Sync Step 3(Close Connection)
            ReadCaldeRoPPCDBIntoDataSet()
            ' The device tables are read again and LoadDataSet runs so that the customer and
            ' profile steps see the data as written. The re-read's result is ignored, and
            ' SyncDistributor returns True either way.
            LoadDataSet()

            Return True
        Catch ex As Exception
            General.Log("Location: [Sync Step 3] SyncDistributor()", ex.Message)
            MsgDialog("[Serious Error] Distributor information can not be synced. Please retry or CaldeRo has been damaged")
            Return False
        End Try
    End Function

#End Region


End Class
