' Uploads the application's log file and a generated configuration summary to a remote SFTP server
' when the user clicks a picture control. The click handler checks internet reachability by
' probing two public websites, then creates and connects the form-level sftp object, and calls
' SendLogToLanveFen only if Connect did not throw. That method trims log.txt to its last 1000
' lines and uploads it under a name built from the device UUID, the distributor name and the
' current time. It then writes, uploads and deletes logConfig.txt, and finally disconnects the
' shared sftp connection. The four event handlers are attached to each new connection but have
' empty bodies.
Imports System.Drawing.Color
Imports System.IO
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports Janus.Windows.GridEX.EditControls
Imports System.ComponentModel
Imports Jscape.Ssh
Imports Jscape.Sftp
Imports System.Web.Mail
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Send Log File to LanveFen"

    Private Sub picSendLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSendLog.Click

        ' Or, unlike OrElse, runs both probes even when the first one already succeeds.
        If IsConnectionAvailable("http://www.yahoo.com") = True Or IsConnectionAvailable("http://www.google.com") = True Then

            Dim hasConnected As Boolean = False
            Try

                Dim strSshMftServer, strSshMftUid, strSshMftPwd As String
                strSshMftServer = "203.0.113.10"
                strSshMftUid = "sftpuser"
                strSshMftPwd = "<password>"

                ' The new Sftp instance is kept in the form-level sftp field, which
                ' SendLogToLanveFen later uses for both uploads and for Disconnect.
                Dim params As SshParameters = New SshParameters(strSshMftServer, strSshMftUid, strSshMftPwd)
                sftp = New Sftp(params)
                sftp.LicenseKey = SSHLic

                ' These handlers are attached to a freshly created Sftp object on every click.
                AddHandler sftp.SftpConnectedEvent, AddressOf OnConnected_3
                AddHandler sftp.SftpDisconnectedEvent, AddressOf OnDisconnected_3
                AddHandler sftp.SftpUploadEvent, AddressOf OnUpload_3
                AddHandler sftp.SftpProgressEvent, AddressOf OnProgress_3

                sftp.Connect()
                ' This is reached only when Connect returns without throwing, so the upload below
                ' runs only on an established connection.
                hasConnected = True

            Catch ex As Exception
                hasConnected = False
                MessageBox.Show(GetLanguage("0092"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

            If hasConnected = True Then
                Me.SendLogToLanveFen()
            End If

        Else
            MessageBox.Show("An internet connection was not found.  CaldeRo data upload requires an internet connection.  Please connect to the internet and try again.", "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Expects sftp to be connected already, as the click handler ensures. If log.txt does not
    ''' exist, nothing is uploaded and no message is shown, but Disconnect still runs.
    ''' </summary>
    Public Sub SendLogToLanveFen()

        Try


            If System.IO.File.Exists(currAppPath & "\log.txt") Then

                ' keep the log file the most recent "1000" lines
                Dim lstreader As System.IO.StreamReader = System.IO.File.OpenText(currAppPath & "\log.txt")
                Dim intCount As Integer = 0
                ' Counting stops at end of file, and the trim below relies on this count.
                Do While lstreader.ReadLine() IsNot Nothing
                    intCount = intCount + 1
                Loop
                lstreader.Close()
                ' Example: with 1500 lines, the second pass keeps indices 500 to 1499, which is
                ' exactly the last 1000 lines, stored in strLine(0) through strLine(999).
                If intCount > 1000 Then
                    Dim strLine(1000) As String
                    Dim intstrLineCount As Integer = 0
                    Dim lstreader2 As StreamReader = System.IO.File.OpenText(currAppPath & "\log.txt")
                    For intCounter As Integer = 0 To intCount - 1
                        Dim lineRead As String = lstreader2.ReadLine
                        If intCounter >= intCount - 1000 Then
                            strLine(intstrLineCount) = lineRead
                            intstrLineCount = intstrLineCount + 1
                        End If
                    Next
                    lstreader2.Close()
                    System.IO.File.Delete(currAppPath & "\log.txt")
                    ' Because the old file was just deleted, AppendText creates a new file that
                    ' holds only the kept lines.
                    Dim lstwriter As StreamWriter = System.IO.File.AppendText(currAppPath & "\log.txt")
                    ' strLine(1000) has 1001 slots because VB declares the upper bound, so
                    ' stopping at Length - 2 skips the one slot that is never filled.
                    For intCounter As Integer = 0 To strLine.Length - 2
                        lstwriter.WriteLine(strLine(intCounter))
                    Next
                    lstwriter.Close()

                End If


                Dim newFiledates(5) As String
                newFiledates(0) = Now.Year.ToString
                newFiledates(1) = Now.Month.ToString
                newFiledates(2) = Now.Day.ToString
                newFiledates(3) = Now.Hour.ToString
                newFiledates(4) = Now.Minute.ToString
                newFiledates(5) = Now.Second.ToString
                ' The parts are not zero-padded, so different times can produce the same stamp;
                ' for example, month 1 with day 12 and month 11 with day 2 both yield "112".
                Dim strnewFiledate As String = String.Concat(newFiledates)
                Dim logFileName As String
                Dim distRow As DataRow
                distRow = Me.Distributor_ds.Distributor.FindByUUID(currUUID)

                ' The remote file name combines UUID, distributor name and timestamp, so uploads
                ' from different devices and times normally get distinct names in the same remote
                ' folder.
                logFileName = currUUID & "-" & distRow.Item("Name") & "-" & strnewFiledate & ".txt"
                Dim strLogFileNameExt As String
                strLogFileNameExt = currAppPath & "\log.txt"
                Dim strSshMftDestinationLogFileNameExt As String
                strSshMftDestinationLogFileNameExt = "/home/sftpuser/log/" & logFileName
                Dim fileinfo As FileInfo = New FileInfo(strLogFileNameExt)
                sftp.Upload(
                         fileinfo,
                         strSshMftDestinationLogFileNameExt
                         )

                ' Any leftover config file is removed first because AppendText below would
                ' otherwise add to its old contents.
                If System.IO.File.Exists(currAppPath & "\logConfig.txt") Then
                    System.IO.File.Delete(currAppPath & "\logConfig.txt")
                End If

                Dim logConfig As String
                logConfig = currUUID & "-" & distRow.Item("Name") & "-" & strnewFiledate & "-Config.txt"
                Dim strlogConfigFileNameExt As String
                strlogConfigFileNameExt = currAppPath & "\logConfig.txt"
                Dim strSshMftDestinationlogConfigFileNameExt As String
                strSshMftDestinationlogConfigFileNameExt = "/home/sftpuser/log/" & logConfig

                ' This default is uploaded when currPPCVersion.txt is absent; otherwise only the
                ' file's first line is used.
                Dim PPCVersion As String = "Can not be detected because user has not synced yet."
                Dim distSW As StreamReader
                If System.IO.File.Exists(currAppPath & "\currPPCVersion.txt") Then
                    distSW = System.IO.File.OpenText(currAppPath & "\currPPCVersion.txt")
                    PPCVersion = distSW.ReadLine
                    distSW.Close()
                End If


                Dim lstConfigwriter As StreamWriter = System.IO.File.AppendText(currAppPath & "\logConfig.txt")
                lstConfigwriter.WriteLine("DeviceID: " & currUUID)
                lstConfigwriter.WriteLine("Distributor Name: " & distRow.Item("Name"))
                lstConfigwriter.WriteLine("Distributor Email: " & distRow.Item("Email"))
                lstConfigwriter.WriteLine("Distributor Phone: " & distRow.Item("Phone"))
                lstConfigwriter.WriteLine("MarketID: " & distRow.Item("MarketID"))
                lstConfigwriter.WriteLine("LanguageID: " & distRow.Item("LanguageID"))
                lstConfigwriter.WriteLine("DesktopVersion:" & fMain.Text)

                lstConfigwriter.WriteLine("PPCVersion: " & PPCVersion)
                lstConfigwriter.Close()

                Dim fileinfoConfig As FileInfo = New FileInfo(strlogConfigFileNameExt)
                sftp.Upload(
                        fileinfoConfig,
                        strSshMftDestinationlogConfigFileNameExt
                         )

                ' Only the temporary config file is removed after upload; the trimmed log.txt
                ' stays in place.
                System.IO.File.Delete(currAppPath & "\logConfig.txt")

                MessageBox.Show(GetLanguage("0195"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)


            End If

        Catch ex As Exception
            ' A failure in trimming, writing or either upload lands here, and the user sees
            ' message 0196 instead of the success message 0195.
            General.Log("frmMain.vb - PrepareXML() Description: Unable to Send Log File.", ex.Message)
            MessageBox.Show(GetLanguage("0196"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' Runs whether the Try block succeeded or failed, because it sits outside the Try block.
        sftp.Disconnect()

    End Sub

    ''' <summary>
    ''' Together with the three handlers below, this is wired up in picSendLog_Click; none of them
    ''' does anything with the event.
    ''' </summary>
    Public Sub OnConnected_3(ByVal sender As Object, ByVal e As SftpConnectedEventArgs)
    End Sub

    Public Sub OnDisconnected_3(ByVal sender As Object, ByVal e As SftpDisconnectedEventArgs)
    End Sub

    Public Sub OnUpload_3(ByVal sender As Object, ByVal e As SftpUploadEventArgs)
    End Sub

    Public Sub OnProgress_3(ByVal Sender As Object, ByVal e As SftpProgressEventArgs)
    End Sub

#End Region

End Class
