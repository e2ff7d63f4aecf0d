#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports Statements"
Imports System.IO
Imports System.Threading

Imports Janus.Windows.GridEX
Imports Jscape.Sftp
Imports C1.Win.C1Chart

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Software Update "

    ''' <summary>
    ''' Counts profiles for a conversion chart and flags customers for two filtered grids, and runs
    ''' a software update over SFTP. LoadChart6 counts the current UUID's active profiles created
    ''' inside the chart's date range and splits them by PlaceOrderItem into two single-point
    ''' C1Chart series. It flags each customer row in NotUsed1 and filters both GridEX grids to "Y",
    ''' and c1ChartConversionRate_MouseUp redoes that flagging for the clicked series only.
    ''' SoftwareUpdate connects the shared sftp field on the calling thread, then hands it to
    ''' WorkOnFTP on a new thread, which reads a downloaded version list, fetches newer installers,
    ''' starts them and re-enables PictureBox74.
    ''' </summary>
    Private Sub LoadChart6()
        GridEX1.Top = 280 : GridEX2.Top = 280
        GridEX1.Height = 170 : GridEX2.Height = 170

        plCustomerReport.Hide()
        plReports.Show()
        plReports.BringToFront()

        ' CheckStartAndEndDate runs first because the loop below compares each profile's
        ' CreateDateTime with ChartStartDate and ChartEndDate.
        CheckStartAndEndDate()

        c1ChartTotalProfiles.Visible = False
        c1ChartFollowUpProfile.Visible = False
        c1ChartOrdered.Visible = False
        c1ChartADPOrder1.Visible = False
        c1ChartADPOrder2.Visible = False
        c1ChartCertifiedProducts.Visible = False

        c1ChartConversionRate.Visible = True

        c1ChartConversionRate.Legend.Text = General.GetLanguage("0190")

        Dim i, NewProfileCount, NonNewProfileCount As Integer
        Dim EnrollCustomer As Boolean
        NewProfileCount = 0 : NonNewProfileCount = 0
        With Customer_ds.Customer
            With Profile_ds.Profile
                ' Counts are per profile, not per customer: a customer with three active in-range
                ' profiles, two with PlaceOrderItem "Y" and one with "N", adds 2 to
                ' NewProfileCount and 1 to NonNewProfileCount, and is flagged once.
                For i = 0 To Customer_ds.Customer.Rows.Count - 1
                    With Customer_ds.Customer.Rows(i)
                        EnrollCustomer = False

                        ' Only rows of the current UUID whose RecordStatus is neither "Delete" nor
                        ' "Inactive" are scanned; other customers still pass through and get "N"
                        ' below.
                        If .Item("UUID") = General.currUUID And .Item("RecordStatus") <> "Delete" And .Item("RecordStatus") <> "Inactive" Then
                            Dim j As Integer
                            For j = 0 To Profile_ds.Profile.Rows.Count - 1
                                With Profile_ds.Profile.Rows(j)

                                    If .Item("UUID") = General.currUUID And .Item("CustomerID") = Customer_ds.Customer.Rows(i).Item("ID") And .Item("RecordStatus") <> "Delete" And .Item("RecordStatus") <> "Inactive" Then
                                        Dim CustCreateDate As Date = CDate(.Item("CreateDateTime"))
                                        ' Both ends of the range are inclusive, so a profile
                                        ' created exactly at ChartEndDate still counts.
                                        If CustCreateDate >= ChartStartDate And CustCreateDate <= ChartEndDate Then
                                            ' A customer is flagged on any one qualifying profile,
                                            ' whatever its PlaceOrderItem holds.
                                            EnrollCustomer = True

                                            ' An empty PlaceOrderItem and "N" both go to the
                                            ' second count; any other value, not only "Y", goes to
                                            ' the first.
                                            If .Item("PlaceOrderItem") <> "" And .Item("PlaceOrderItem") <> "N" Then
                                                NewProfileCount = NewProfileCount + 1
                                            Else
                                                NonNewProfileCount = NonNewProfileCount + 1
                                            End If

                                        End If
                                    End If

                                End With

                            Next

                        End If

                        ' Every customer row is rewritten, so flags left by an earlier run or a
                        ' chart click do not linger.
                        If EnrollCustomer = True Then
                            .Item("NotUsed1") = "Y"
                        Else
                            .Item("NotUsed1") = "N"
                        End If

                    End With

                Next
            End With
        End With

        Dim data0, data1 As Object

        ' Each series keeps the X of its existing first point and only its Y is replaced;
        ' CopyDataIn loads the one-element array, so with X = 1 and 12 qualifying profiles the
        ' point becomes (1, 12).
        With c1ChartConversionRate.ChartGroups(0).ChartData(0)
            Dim x As Integer = CInt(c1ChartConversionRate.ChartGroups(0).ChartData(0).X(0))
            Dim y As Integer = NewProfileCount
            data0 = New System.Drawing.PointF() {New PointF(Single.Parse(CStr(x)), Single.Parse(CStr(y)))}
            .Label = General.GetLanguage("0191")
            .PointData.CopyDataIn(data0)
        End With

        ' The second series takes NonNewProfileCount the same way, keeping its own X.
        With c1ChartConversionRate.ChartGroups(0).ChartData(1)
            Dim x As Integer = CInt(c1ChartConversionRate.ChartGroups(0).ChartData(1).X(0))
            Dim y As Integer = NonNewProfileCount
            data1 = New System.Drawing.PointF() {New PointF(Single.Parse(CStr(x)), Single.Parse(CStr(y)))}
            .Label = General.GetLanguage("0192")
            .PointData.CopyDataIn(data1)
        End With

        c1ChartConversionRate.Update()

        ' Each grid shows only rows holding "Y" in the column at the given index, 20 in GridEX2
        ' and 11 in GridEX1.
        Dim RecordStatus_Condition As New GridEXFilterCondition(GridEX2.RootTable.Columns.Item(20), ConditionOperator.Equal, "Y")
        GridEX2.RootTable.ApplyFilter(RecordStatus_Condition)

        Dim RecordStatus_Condition2 As New GridEXFilterCondition(GridEX1.RootTable.Columns.Item(11), ConditionOperator.Equal, "Y")
        GridEX1.RootTable.ApplyFilter(RecordStatus_Condition2)

        ' Refetch makes the grids re-read their rows, so the filters see the flag values written
        ' above.
        GridEX1.Refetch()
        GridEX2.Refetch()

    End Sub

    ''' <summary>
    ''' CoordToDataIndex maps the mouse position to a series index, a point index and a distance,
    ''' focusing on the Y coordinate.
    ''' </summary>
    Private Sub c1ChartConversionRate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartConversionRate.MouseUp
        Dim seriesIndex As Integer = -1, pointIndex As Integer = -1, distance As Integer = -1
        c1ChartConversionRate.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.YCoord, seriesIndex, pointIndex, distance)
        ' Only a direct hit (distance 0) on the single point (index 0) of one of the two series
        ' goes on; any other click leaves the grids as they are.
        If seriesIndex >= 0 And seriesIndex <= 1 And pointIndex = 0 And distance = 0 Then
            Dim Message As String = ""
            Message &= "Data Series Index = " + seriesIndex.ToString + vbCrLf
            Message &= "Type = " + c1ChartConversionRate.ChartGroups(0).ChartData(seriesIndex).Label + vbCrLf
            Message = Message & "Value = " & c1ChartConversionRate.ChartGroups(0).ChartData(seriesIndex).Y(0)

            Dim i, NewProfileCount, NonNewProfileCount As Integer
            Dim EnrollCustomer As Boolean
            NewProfileCount = 0 : NonNewProfileCount = 0
            With Customer_ds.Customer
                With Profile_ds.Profile
                    For i = 0 To Customer_ds.Customer.Rows.Count - 1
                        With Customer_ds.Customer.Rows(i)
                            EnrollCustomer = False

                            If .Item("UUID") = General.currUUID And .Item("RecordStatus") <> "Delete" And .Item("RecordStatus") <> "Inactive" Then
                                Dim j As Integer
                                For j = 0 To Profile_ds.Profile.Rows.Count - 1
                                    With Profile_ds.Profile.Rows(j)

                                        If .Item("UUID") = General.currUUID And .Item("CustomerID") = Customer_ds.Customer.Rows(i).Item("ID") And .Item("RecordStatus") <> "Delete" And .Item("RecordStatus") <> "Inactive" Then
                                            Dim CustCreateDate As Date = CDate(.Item("CreateDateTime"))
                                            If CustCreateDate >= ChartStartDate And CustCreateDate <= ChartEndDate Then
                                                ' Here a customer is flagged only by a profile in
                                                ' the clicked category: series 0 flags customers
                                                ' with an in-range profile whose PlaceOrderItem is
                                                ' neither empty nor "N", series 1 those with an
                                                ' empty or "N" one. A customer with one of each is
                                                ' flagged for either click, and the chart itself is
                                                ' not redrawn.
                                                If .Item("PlaceOrderItem") <> "" And .Item("PlaceOrderItem") <> "N" Then
                                                    NewProfileCount = NewProfileCount + 1
                                                    If seriesIndex = 0 Then
                                                        EnrollCustomer = True
                                                    End If
                                                Else
                                                    NonNewProfileCount = NonNewProfileCount + 1
                                                    If seriesIndex = 1 Then
                                                        EnrollCustomer = True
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End With

                                Next

                            End If

                            If EnrollCustomer = True Then
                                .Item("NotUsed1") = "Y"
                            Else
                                .Item("NotUsed1") = "N"
                            End If

                        End With

                    Next
                End With
            End With

            ' The same filters and refetch as in LoadChart6, so the grids follow the flags just
            ' set for the clicked series.
            Dim RecordStatus_Condition As New GridEXFilterCondition(GridEX2.RootTable.Columns.Item(20), ConditionOperator.Equal, "Y")
            GridEX2.RootTable.ApplyFilter(RecordStatus_Condition)

            Dim RecordStatus_Condition2 As New GridEXFilterCondition(GridEX1.RootTable.Columns.Item(11), ConditionOperator.Equal, "Y")
            GridEX1.RootTable.ApplyFilter(RecordStatus_Condition2)

            GridEX1.Refetch()
            GridEX2.Refetch()
        End If
    End Sub

    ''' <summary>
    ''' PictureBox74 stays disabled for the whole update; each path that stops in this function
    ''' turns it back on, and after a successful hand-off WorkOnFTP does.
    ''' </summary>
    Public Function SoftwareUpdate()

        PictureBox74.Enabled = False

        ' With no distributor row the update stops before any network work; WorkOnFTP later looks
        ' up the current UUID's distributor row for its MarketID.
        If Me.Distributor_ds.Distributor.Rows.Count <= 0 Then

            MessageBox.Show(General.GetLanguage("0114"), _
            "LanveFen CaldeRo", MessageBoxButtons.OK, _
            MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            PictureBox74.Enabled = True

            Exit Function
        End If


        ' Either of two public sites answering counts as online; each check is a synchronous
        ' request, so the form waits for it.
        If IsConnectionAvailable("http://www.yahoo.com") = True Or IsConnectionAvailable("http://www.google.com") = True Then

            plSoftwareUpdate.Visible = True

            lblSoftwareUpdate.Text = General.GetLanguage("0115")
            lblSoftwareUpdate.Update()

            pgSoftwareUpdate.Value = 0
            plSoftwareUpdate.Update()

            Dim SFTPSite As String = "203.0.113.10"
            Dim SFTPuserName As String = "swupdate"
            Dim SFTPPassword As String = "<SFTP_PASSWORD>"

            ' A touch.txt in the application folder overrides site, user name and password, read
            ' as its first three lines in that order; a file with fewer lines leaves the missing
            ' values as Nothing.
            If System.IO.File.Exists(General.currAppPath & "\touch.txt") = True Then
                Dim objReader As New StreamReader(General.currAppPath & "\touch.txt")
                SFTPSite = objReader.ReadLine()
                SFTPuserName = objReader.ReadLine
                SFTPPassword = objReader.ReadLine()

                objReader.Close()

            End If

            ' The new Sftp object replaces the shared sftp field used by WorkOnFTP; the handlers
            ' are attached before Connect so the connected event reaches OnConnected_2.
            Dim SshParams As Jscape.Ssh.SshParameters = New Jscape.Ssh.SshParameters(SFTPSite, SFTPuserName, SFTPPassword)
            sftp = New Jscape.Sftp.Sftp(SshParams)
            sftp.LicenseKey = General.SSHLic

            AddHandler sftp.SftpConnectedEvent, AddressOf OnConnected_2
            AddHandler sftp.SftpDisconnectedEvent, AddressOf OnDisconnected_2
            AddHandler sftp.SftpUploadEvent, AddressOf OnUpload_2
            AddHandler sftp.SftpProgressEvent, AddressOf OnProgress_2

            ' Only after Connect succeeds is the worker started, so WorkOnFTP starts from a
            ' connected session; on failure the panel is hidden and PictureBox74 re-enabled.
            Try
                sftp.Connect()

            Catch ex As Exception

                sftp.Disconnect()

                plSoftwareUpdate.Visible = False

                MessageBox.Show(General.GetLanguage("0091"), _
                "LanveFen CaldeRo", MessageBoxButtons.OK, _
                MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                PictureBox74.Enabled = True

                Exit Function
            End Try

            ' Downloads and file moves run on a new thread so the form keeps painting the progress
            ' panel, which is why WorkOnFTP reaches the form's controls through Invoke.
            Dim FTPThread As New Thread(AddressOf WorkOnFTP)
            FTPThread.Start()

        Else

            MessageBox.Show("An internet connection was not found.  CaldeRo software update requires an internet connection.  Please connect to the internet and try again.", _
            "LanveFen CaldeRo", MessageBoxButtons.OK, _
            MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            PictureBox74.Enabled = True

        End If

    End Function

    ''' <summary>
    ''' Update forces an immediate repaint of the label and the form instead of waiting for the
    ''' message loop.
    ''' </summary>
    Public Sub OnConnected_2(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpConnectedEventArgs)

        lblSoftwareUpdate.Text = General.GetLanguage("0094")
        lblSoftwareUpdate.Update()
        Me.Update()
    End Sub

    Public Sub OnDisconnected_2(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpDisconnectedEventArgs)
        ' WorkOnFTP disconnects on the update's own thread; the form's controls change on the form's.
        If InvokeRequired Then
            Invoke(New MethodInvoker(Sub() OnDisconnected_2(sender, e)))
            Exit Sub
        End If

        lblSoftwareUpdate.Text = General.GetLanguage("0053")
        lblSoftwareUpdate.Update()
        Me.Update()
    End Sub

    Public Sub OnUpload_2(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpUploadEventArgs)

    End Sub

    ''' <summary>
    ''' Byte counts become kilobytes by floating division rounded into Long, and the percentage
    ''' comes from those rounded values: 2560 of 10240 bytes gives 2.5, rounded to even as 2 KB of
    ''' 10 KB, so 20 percent.
    ''' </summary>
    Public Sub OnProgress_2(ByVal Sender As Object, ByVal e As SftpProgressEventArgs)

        Dim TransferredKb As Long = e.Bytes / 1024
        Dim TotKb As Long = e.TotalBytes / 1024

        Dim PercentComplete As Integer = CInt(TransferredKb / TotKb * 100)
        ' A download on the update's own thread raises this there: the overflow above still reaches
        ' WorkOnFTP, and the controls change on the form's thread.
        If InvokeRequired Then
            Invoke(New MethodInvoker(Sub() OnProgress_2(Sender, e)))
            Exit Sub
        End If
        ' Only the part of the remote path after its last "/" is shown; a name with no "/" gives
        ' LastIndexOf -1, so the whole name is used.
        lblDownload.Text = General.GetLanguage("0116") & e.File.Substring(e.File.LastIndexOf("/") + 1) & " ( " & TransferredKb & " / " & TotKb & " KB )"
        lblDownload.Update()
        pgSoftwareUpdate.Value = PercentComplete
        pgSoftwareUpdate.Update()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by SoftwareUpdate and uses the sftp session it connected;
    ''' its own changes to controls go through Invoke.
    ''' </summary>
    Public Sub WorkOnFTP()

        Invoke(New MethodInvoker(Sub() lblSoftwareUpdate.Text = General.GetLanguage("0117")))
        Invoke(New MethodInvoker(AddressOf lblSoftwareUpdate.Update))

        ' ServerVersion.txt is fetched from a fixed remote folder and read below from the
        ' application folder.
        Try
            Dim SvVersion As String = "/home/swupdate/software_update/ServerVersion.txt"
            sftp.RemoteDir = "/home/swupdate/software_update/"
            sftp.Download("ServerVersion.txt")

        Catch ex As Exception
            ' An OverflowException is let through and the update continues; any other failure
            ' disconnects, hides the panel, shows two messages, re-enables PictureBox74 and ends
            ' the worker.
            If TypeOf ex Is OverflowException Then
                'Carry on...
            Else
                sftp.Disconnect()

                Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))

                MessageBox.Show(General.GetLanguage("0118"), _
                "LanveFen CaldeRo", MessageBoxButtons.OK, _
                MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                MessageBox.Show(ex.Message, _
                    "LanveFen CaldeRo", MessageBoxButtons.OK, _
                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)


                Invoke(New MethodInvoker(Sub() PictureBox74.Enabled = True))

                Exit Sub
            End If
        End Try

        ' LastCheckDate.txt is overwritten with today's date once the version list has been
        ' fetched, before any installer is looked at.
        Dim writer As StreamWriter = File.CreateText(General.currAppPath & "\LastCheckDate.txt")
        writer.WriteLine(Today)
        writer.Close()

        Invoke(New MethodInvoker(Sub() lblSoftwareUpdate.Text = General.GetLanguage("0119")))
        Invoke(New MethodInvoker(AddressOf lblSoftwareUpdate.Update))

        ' The current UUID's distributor row gives the market line to look for: a MarketID of 7
        ' gives "Country=7".
        Dim MktRow As DataRow = Distributor_ds.Distributor.FindByUUID(General.currUUID)
        Dim CurrMkt As String = "Country=" & MktRow.Item("MarketID")
        Dim CurrPlatfrom As String = ""
        Dim CurrUpdateVer As String = ""
        Dim CurrPPCUpdateVer As String = ""
        Dim CheckLine As String
        Dim LocalVerReader As IO.StreamReader

        ' The loop reads the list as a "Country=" line, a platform line, a "major.minor" version
        ' line and, only when that version is newer, a folder name line; it stops at the first
        ' empty line or at end of file, since ReadLine's Nothing compares equal to "".
        LocalVerReader = System.IO.File.OpenText(General.currAppPath & "\ServerVersion.txt")
        CheckLine = LocalVerReader.ReadLine()

        ' When a version is not newer, its folder line is not consumed and comes back as the next
        ' CheckLine, where it is skipped unless it matches CurrMkt.
        Do While CheckLine <> ""

            If CheckLine = CurrMkt Then 'find out which Configure for country

                CurrPlatfrom = LocalVerReader.ReadLine()
                If CurrPlatfrom = "Desktop" Then
                    Dim VersionString As String = LocalVerReader.ReadLine()

                    Dim str_Version As String
                    Dim CurrVersionMajor, CurrVersionMinor, StringVersionMajor, StringVersionMinor As Integer

                    str_Version = VersionString

                    ' Major and minor are compared as numbers: server "2.10" against a running 2.9
                    ' updates since 10 > 9, "3.0" against 2.9 updates by major alone, and "2.9"
                    ' against 2.9 does not. A version with no "." makes Substring throw.
                    StringVersionMajor = Integer.Parse(str_Version.Substring(0, str_Version.IndexOf(".")))
                    StringVersionMinor = Integer.Parse(str_Version.Substring(str_Version.IndexOf(".") + 1))

                    ' For the "Desktop" platform the running assembly's version is the local side
                    ' of the comparison.
                    CurrVersionMajor = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major
                    CurrVersionMinor = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor

                    If (StringVersionMajor = CurrVersionMajor And StringVersionMinor > CurrVersionMinor) Or (StringVersionMajor > CurrVersionMajor) Then

                        Invoke(New MethodInvoker(Sub() lblSoftwareUpdate.Text = General.GetLanguage("0120")))
                        Invoke(New MethodInvoker(AddressOf lblSoftwareUpdate.Update))

                        Dim sDirName As String = LocalVerReader.ReadLine()

                        Try
                            sftp.RemoteDir = "/home/swupdate/software_update/" & sDirName & "/"

                            ' A failed download is dropped here; a file that did not arrive then
                            ' makes its File.Move below throw into the outer handler.
                            Try
                                sftp.Download("Installer.msi")
                                sftp.Download("Setup.Exe")
                                sftp.Download("Setup.Ini")
                            Catch ex As Exception

                            End Try

                            ' An existing install folder of that name is deleted with its contents
                            ' so it ends up holding only the new files; Refresh is needed because
                            ' DirectoryInfo caches Exists, and without it the check below would
                            ' still see True and skip Create.
                            Dim objDirInfo As New System.IO.DirectoryInfo(General.currAppPath & "\DesktopInstall\" & sDirName)

                            If objDirInfo.Exists = True Then
                                objDirInfo.Delete(True)
                                objDirInfo.Refresh()
                            End If

                            If objDirInfo.Exists = False Then
                                objDirInfo.Create()
                            End If

                            ' File.Move throws when the target exists, which the fresh folder
                            ' rules out; CurrUpdateVer is set only after all three moves succeed.
                            File.Move(General.currAppPath & "\Installer.msi", General.currAppPath & "\DesktopInstall\" & sDirName & "\Installer.msi")
                            File.Move(General.currAppPath & "\Setup.Exe", General.currAppPath & "\DesktopInstall\" & sDirName & "\Setup.Exe")
                            File.Move(General.currAppPath & "\Setup.Ini", General.currAppPath & "\DesktopInstall\" & sDirName & "\Setup.Ini")
                            CurrUpdateVer = sDirName

                        Catch ex As Exception
                            ' Same handling as the version-list download, except that the version
                            ' reader is closed before leaving.
                            If TypeOf ex Is OverflowException Then
                                'Carry on...
                            Else
                                sftp.Disconnect()

                                Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))

                                MessageBox.Show(General.GetLanguage("0121"), _
                                "LanveFen CaldeRo", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                                MessageBox.Show(ex.Message, _
                                    "LanveFen CaldeRo", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)


                                Invoke(New MethodInvoker(Sub() PictureBox74.Enabled = True))
                                LocalVerReader.Close()

                                Exit Sub
                            End If
                        End Try

                    End If

                Else

                    ' Any platform other than "Desktop" is compared against the first line of
                    ' PPC_Installer\ppc_version.txt instead of the running assembly.
                    Dim VersionString As String = LocalVerReader.ReadLine() 'Get Server version
                    Dim str_PPCVersion, currver As String

                    Dim CurrVersionMajor, CurrVersionMinor, StringVersionMajor, StringVersionMinor As Integer

                    Dim PPCVersionReader As StreamReader

                    str_PPCVersion = VersionString

                    StringVersionMajor = Integer.Parse(str_PPCVersion.Substring(0, str_PPCVersion.IndexOf(".")))
                    StringVersionMinor = Integer.Parse(str_PPCVersion.Substring(str_PPCVersion.IndexOf(".") + 1))

                    PPCVersionReader = System.IO.File.OpenText(General.currAppPath & "\PPC_Installer\ppc_version.txt")
                    currver = PPCVersionReader.ReadLine()
                    PPCVersionReader.Close()

                    CurrVersionMajor = Integer.Parse(currver.Substring(0, currver.IndexOf(".")))
                    CurrVersionMinor = Integer.Parse(currver.Substring(currver.IndexOf(".") + 1))

                    If (StringVersionMajor = CurrVersionMajor And StringVersionMinor > CurrVersionMinor) Or (StringVersionMajor > CurrVersionMajor) Then

                        Invoke(New MethodInvoker(Sub() lblSoftwareUpdate.Text = General.GetLanguage("0122")))
                        Invoke(New MethodInvoker(AddressOf lblSoftwareUpdate.Update))

                        Dim sDirName As String = LocalVerReader.ReadLine()

                        Try

                            sftp.RemoteDir = "/home/swupdate/software_update/" & sDirName & "/"

                            ' The old version file and installer are deleted before the new
                            ' installer is moved in, and the version file is rewritten with the
                            ' server version only after the move; File.Delete on a missing file
                            ' does not throw.
                            sftp.Download("LanveFenCaldeRoInstaller.exe")
                            File.Delete(General.currAppPath & "\PPC_Installer\ppc_version.txt")
                            File.Delete(General.currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller.exe")
                            File.Move(General.currAppPath & "\LanveFenCaldeRoInstaller.exe", General.currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller.exe")

                            CurrPPCUpdateVer = sDirName

                            Dim PPCwriter As StreamWriter = File.CreateText(General.currAppPath & "\PPC_Installer\ppc_version.txt")
                            PPCwriter.WriteLine(VersionString)
                            PPCwriter.Close()

                        Catch ex As Exception
                            If TypeOf ex Is OverflowException Then
                                'Carry on...
                            Else
                                sftp.Disconnect()

                                Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))

                                MessageBox.Show(General.GetLanguage("0121"), _
                                "LanveFen CaldeRo", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                                MessageBox.Show(ex.Message, _
                                    "LanveFen CaldeRo", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                                Invoke(New MethodInvoker(Sub() PictureBox74.Enabled = True))
                                LocalVerReader.Close()

                                Exit Sub
                            End If
                        End Try

                    End If

                End If

            End If

            CheckLine = LocalVerReader.ReadLine()

        Loop

        LocalVerReader.Close()

        ' The session closes once the whole list has been read, before any installer starts.
        sftp.Disconnect()

        ' The non-desktop installer is started first because the desktop branch ends the
        ' application; when both were updated, both installers are launched.
        If CurrUpdateVer <> "" Or CurrPPCUpdateVer <> "" Then

            If CurrPPCUpdateVer <> "" Then

                MessageBox.Show(General.GetLanguage("0123"), _
                       "LanveFen CaldeRo", MessageBoxButtons.OK, _
                       MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                Process.Start(General.currAppPath & "\PPC_Installer\LanveFenCaldeRoInstaller.exe")
                Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))
            End If

            If CurrUpdateVer <> "" Then

                MessageBox.Show(General.GetLanguage("0124"), _
                      "LanveFen CaldeRo", MessageBoxButtons.OK, _
                      MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                'Launch Desktop Install package
                Process.Start(General.currAppPath & "\DesktopInstall\" & CurrUpdateVer & "\Setup.Exe")
                Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))
                Application.Exit()
                ' The form is closing: nothing is left to enable on it.
                Exit Sub
            End If


        Else

            ' Nothing newer was found for this market, so the panel is hidden before the message.
            Invoke(New MethodInvoker(Sub() plSoftwareUpdate.Visible = False))

            MessageBox.Show(General.GetLanguage("0125"), _
            "LanveFen CaldeRo", MessageBoxButtons.OK, _
            MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        End If

        ' Reached when nothing was found or only the non-desktop installer was updated; the
        ' failure paths re-enable PictureBox74 themselves.
        Invoke(New MethodInvoker(Sub() PictureBox74.Enabled = True))

    End Sub

    ''' <summary>
    ''' Keeps Panel6 centred as the form grows beyond xSize and ySize, and at the top-left corner
    ''' when it is no larger. CInt rounds halves to even: a width gain of 101 gives 50.5 and Left
    ''' 50, a gain of 103 gives 51.5 and Left 52.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Dim xSizeDif As Integer = Me.Size.Width - xSize
        Dim ySizeDif As Integer = Me.Size.Height - ySize

        If xSizeDif > 0 Then
            Panel6.Left = CInt(xSizeDif / 2)
        Else
            Panel6.Left = 0
        End If

        If ySizeDif > 0 Then
            Panel6.Top = CInt(ySizeDif / 2)
        Else
            Panel6.Top = 0
        End If

    End Sub

    ''' <summary>
    ''' True only if a response comes back; any exception from the request, including an HTTP error
    ''' status or a timeout, gives False. The Uri is built outside the Try, so a malformed URL
    ''' throws to the caller instead of returning False.
    ''' </summary>
    Public Function IsConnectionAvailable(ByVal TestURL As String) As Boolean
        Dim myCheck As System.Net.WebRequest   'define
        Dim testUri As New Uri(TestURL)     'create a URL object.
        'use System.Net.WebRequest to use the CREATE Method
        myCheck = System.Net.WebRequest.Create(testUri)

        Try 'to check
            Dim webresp As System.Net.WebResponse
            'if WEBREQUEST exist on WEBRESPONCE
            webresp = myCheck.GetResponse()
            ' Closing the response frees its connection before the result is returned.
            webresp.Close()
            myCheck = Nothing
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' False only when comVersion is newer than currVersion by the same major-then-minor rule
    ''' WorkOnFTP uses, so ("1.5", "1.12") gives False while equal or older gives True; both
    ''' arguments need a ".", or Substring throws.
    ''' </summary>
    Public Function CurrVersionIsMostUpdated(ByVal currVersion As String, ByVal comVersion As String) As Boolean
        Dim CurrVersionMajor, CurrVersionMinor, StringVersionMajor, StringVersionMinor As Integer

        CurrVersionMajor = Integer.Parse(currVersion.Substring(0, currVersion.IndexOf(".")))
        CurrVersionMinor = Integer.Parse(currVersion.Substring(currVersion.IndexOf(".") + 1))

        StringVersionMajor = Integer.Parse(comVersion.Substring(0, comVersion.IndexOf(".")))
        StringVersionMinor = Integer.Parse(comVersion.Substring(comVersion.IndexOf(".") + 1))

        If (StringVersionMajor = CurrVersionMajor And StringVersionMinor > CurrVersionMinor) Or (StringVersionMajor > CurrVersionMajor) Then
            Return False
        Else
            Return True
        End If
    End Function


#End Region

End Class
