' Looks up display text for market and product codes and runs the data upload. DataUpload first
' checks that the internet is reachable and that a UUID is set. It then opens an SFTP session in
' the class-level sftp field, with event handlers attached, and calls PrepareXML only after
' Connect returns without an exception. Status text goes to lblUploadStatus, which is repainted at
' once so progress shows while the UI thread is blocked.
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Math
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Jscape
Imports Jscape.Sftp

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns CountryName for the given CountryKey from caldero_s.mdb in the application folder. A
    ''' missing file or no matching row is logged, and the function returns Nothing.
    ''' </summary>
    Private Function GetMarketDesc(ByVal ID As String) As String

        Try

            Dim objDataSet As System.Data.DataSet
            Dim objDataAdapter As System.Data.OleDb.OleDbDataAdapter
            Dim objDB As System.Data.OleDb.OleDbConnection
            Dim SQL As String

            objDataSet = New System.Data.DataSet
            objDB = New System.Data.OleDb.OleDbConnection

            objDB.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & General.currAppPath & "\caldero_s.mdb"

            objDB.Open()

            Try

            objDataAdapter = New System.Data.OleDb.OleDbDataAdapter
            SQL = "SELECT * FROM Country where CountryKey = ?"
            objDataAdapter.SelectCommand = New OleDb.OleDbCommand(SQL, objDB)
            ' A Nothing ID is bound as an empty string, so it can match only a row whose key is
            ' empty.
            objDataAdapter.SelectCommand.Parameters.AddWithValue("?", If(ID, ""))
            objDataAdapter.Fill(objDataSet, "Country")

            Finally
            ' Fill has already copied the rows into objDataSet, so closing here still leaves them
            ' readable below.
            objDB.Close()
            End Try

            ' With no matching row, Rows(0) throws, the Catch logs it, and the function falls
            ' through returning Nothing.
            Return CStr(objDataSet.Tables("Country").Rows(0).Item("CountryName"))

        Catch ex As Exception
            General.Log("GetMarketDesc() Error", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Maps the fixed codes "101" to "105" to product names; any other code, such as "106" or
    ''' Nothing, leaves productName unassigned, so the function returns Nothing.
    ''' </summary>
    Private Function GetProductDesc(ByVal ID As String) As String

        Try

            Dim productName As String

            If ID = "101" Then
                productName = "180 Anti-Aging System"
            ElseIf ID = "102" Then
                productName = "Tri-Phasic White System"
            ElseIf ID = "103" Then
                productName = "Clear Action System"
            ElseIf ID = "104" Then
                productName = "Nutricentials - Combination and Oily Skin"
            ElseIf ID = "105" Then
                productName = "Nutricentials - Normal and Dry Skin"
            End If

            Return productName

        Catch ex As Exception
            General.Log("GetProductDesc() error", ex.Message)
        End Try

    End Function

    Public Sub ReloadHome()
        LoadHomeLabel()
    End Sub

    Private Function DataUpload() As Object

        Dim blnSSHSuccess As Boolean
        Dim sshps As Jscape.Ssh.SshParameters
        Dim strUsername, strPassword, strHost As String

        ' Or evaluates both probes even when the first succeeds; either site being reachable is
        ' enough to continue.
        If IsConnectionAvailable("http://www.yahoo.com") Or IsConnectionAvailable("http://www.google.com") Then

            If General.currUUID <> "" Then
                blnSSHSuccess = False

                ' Connect is synchronous, so each label change is followed by Update to repaint
                ' before the call blocks.
                Try
                    lblUploadStatus.Text = General.GetLanguage("0090")
                    lblUploadStatus.Update()

                    strHost = "203.0.113.10"
                    strUsername = "<SFTP_USERNAME>"
                    strPassword = "<SFTP_PASSWORD>"

                    sshps = New Jscape.Ssh.SshParameters(strHost, strUsername, strPassword)
                    sftp = New Jscape.Sftp.Sftp(sshps)
                    sftp.LicenseKey = General.SSHLic

                    ' Handlers are attached before Connect so OnConnected can report the connected
                    ' state while Connect is still running.
                    AddHandler sftp.SftpConnectedEvent, AddressOf Me.OnConnected
                    AddHandler sftp.SftpDisconnectedEvent, AddressOf Me.OnDisconnected
                    AddHandler sftp.SftpUploadEvent, AddressOf Me.OnUpload
                    AddHandler sftp.SftpProgressEvent, AddressOf Me.OnProgress
                    sftp.Connect()

                    blnSSHSuccess = True
                Catch ex As Exception
                    blnSSHSuccess = False
                    lblUploadStatus.Text = General.GetLanguage("0091")
                    lblUploadStatus.Update()
                    Me.Update()
                    MessageBox.Show(General.GetLanguage("0092"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End Try
                If blnSSHSuccess Then
                    PrepareXML()
                End If
            Else
                MessageBox.Show(General.GetLanguage("0093"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        Else
            MessageBox.Show("An internet connection was not found.  CaldeRo data upload requires an internet connection.  Please connect to the internet and try again.", "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

    End Function

    ''' <summary>
    ''' Raised during sftp.Connect; it forces a repaint because the UI thread has not yet returned
    ''' to its message loop.
    ''' </summary>
    Public Sub OnConnected(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpConnectedEventArgs)
        lblUploadStatus.Text = General.GetLanguage("0094")
        lblUploadStatus.Update()
        Me.Update()
    End Sub

    Public Sub OnDisconnected(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpDisconnectedEventArgs)
    End Sub

    ''' <summary>
    ''' Subscribed in DataUpload but takes no action, so upload events leave the status text at the
    ''' value OnConnected set.
    ''' </summary>
    Public Sub OnUpload(ByVal sender As Object, ByVal e As Jscape.Sftp.SftpUploadEventArgs)
    End Sub

    Public Sub OnProgress(ByVal Sender As Object, ByVal e As Jscape.Sftp.SftpProgressEventArgs)
    End Sub

End Class
