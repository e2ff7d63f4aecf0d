' Beam screen that sends the Optimizer installer to another Pocket PC over infrared. On load it
' fills the instruction label and reads the button caption from the message table of the local
' database. Clicking the button finds the installer in My Documents and a system beam program,
' then starts that program with the installer path.
Imports System.IO

Public Class frmBeam

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub InitScreen()
        Dim connAppSDF As New SqlServerCe.SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        connAppSDF.Open()

        Me.lblBeam.Text = "Beam LanveFen Regimen Optimizer Installer to another Pocket PC handheld computer. " & _
                        "It will take approx 7 minutes." & _
                        vbCrLf & vbCrLf & _
                      "The Optimizer Installer file will be beamed to the 'My Documents' " & _
                      "folder on the Pocket PC handheld computer."

        ' The filter appends userLanguage to message key 1524, selecting the caption row for the
        ' user's language.
        Me.bBeam.Text = General.GetOneValue(connAppSDF, "message", "alert_type", "message_key='1524" & userLanguage & "'")

        connAppSDF.Close()
        connAppSDF.Dispose()

    End Sub

    Private Sub bBeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBeam.Click
        BeamInstaller()
    End Sub

    Private Sub BeamInstaller()
        'Start the Beam program and include the file you want to beam 

        Dim strApp As String
        Dim strFile As String
        Dim blnDebug As Boolean

        blnDebug = False

        strFile = ""

        ' The PPC2003 installer is preferred; the plain ARM file is tried only when it is absent.
        strFile = "\My Documents\optimizerInstallerPPC2003ARM.exe"

        If File.Exists(strFile) Then
        Else
            strFile = "\My Documents\optimizerInstallerARM.exe"
            If File.Exists(strFile) Then
            Else
                ' blnDebug is fixed at False, so a missing installer always shows the message and
                ' stops here.
                If Not blnDebug Then
                    MsgBox("Can not find Optimizer Installer file at " & strFile, MsgBoxStyle.Exclamation, "LanveFen Optimizer")
                    Exit Sub
                End If
            End If
        End If

        strApp = ""

        If File.Exists("\Windows\beam.exe") Then strApp = "beam.exe"

        ' Checked after beam.exe, so irsquirt.exe wins when both exist.
        If File.Exists("\Windows\irsquirt.exe") Then strApp = "irsquirt.exe"

        If strApp = "" Then
            MsgBox("Pocket PC Beam software can not be found", MsgBoxStyle.Exclamation, "LanveFen Optimizer")
        Else
            Try
                ' Start failures are caught and reported rather than propagating out of the click
                ' handler.
                OpenNETCF.Diagnostics.Process.Start(strApp, strFile)
            Catch ex As Exception
                MsgBox("Unable to Beam Optimizer Installer to Pocket PC", MsgBoxStyle.Exclamation, "LanveFen Optimizer")
            End Try
        End If

    End Sub

    Private Sub frmBeam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitScreen()
    End Sub
End Class
