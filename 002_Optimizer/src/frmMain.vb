' The main window is the program's entry point: Main runs it, and on load it finds the application
' folder, restores the profile database from a blank template if it is missing, reads stored
' preferences, then labels its buttons from localized text in the optimizer database. Its buttons
' and menu items open the other forms without waiting for them. Shared state lives in the general
' module: the folder path, connection string, user language and market, and the profile being
' edited. New Profile resets that shared profile before opening the edit form, so nothing is
' passed to the edit form directly.
Imports System.IO
Imports System.Reflection
Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Form Property"
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This runs every time the window gains focus, not just once, so the shared close flag is
        ' cleared each time.
        general.CloseForm = False
    End Sub
#End Region

#Region "Create New Profile"
    Private Sub bNewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bNewProfile.Click
        ' The "[NEW]" marker flags an unsaved profile; market and language come from the current
        ' user settings, and every other field is blanked.
        general.userProfile.ProfileID = "[NEW]"
        general.userProfile.CustomerID = ""
        general.userProfile.Answers = ""
        general.userProfile.Note = ""
        general.userProfile.Primary = ""
        general.userProfile.Secondary = ""
        general.userProfile.Market = general.userMarket
        general.userProfile.Language = general.userLanguage
        general.userProfile.Age = ""
        general.userProfile.Gender = ""
        general.userProfile.SkinType = ""
        general.userProfile.Climate = ""
        general.userProfile.Shave = ""
        general.userProfile.Wrinkle = ""
        general.userProfile.UsageLevel = ""
        ' The first question key is the prefix plus "001", e.g. prefix "P" gives "P001".
        general.userQuestion = general.userProfilePrefix & "001"

        ' Show is modeless, so this handler returns at once and the main window stays usable.
        Dim myEditForm As New frmEditProfile
        myEditForm.Show()
    End Sub
#End Region

#Region "Change Market"
    Private Sub bChangeMarket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bChangeMarket.Click
        Dim myMarketForm As New frmMarket
        myMarketForm.Show()
    End Sub


#End Region

#Region "Review Profiles"
    Private Sub bReviewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bReviewProfile.Click
        Dim myReviewForm As New frmReviewList
        myReviewForm.Show()
    End Sub
#End Region

#Region "About"
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim myMsgBoxForm As New frmAbout
        myMsgBoxForm.Show()
    End Sub
#End Region

#Region "Help"
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myMsgBoxForm As New frmHelp
        myMsgBoxForm.Show()
    End Sub
#End Region

#Region "Form Events"
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Location names the assembly file, so its directory is the application folder that holds
        ' both databases.
        general.currAppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        general.profileDBConnStr = "Data Source=" & general.currAppPath & "\profile_db.sdf"

        ' The profile database is restored before anything else runs; InitScreen reads
        ' general.userLanguage, so it comes after the preferences are read.
        Call CheckExistDB()

        Call general.ReadPreferences()

        Call InitScreen()
    End Sub
#End Region

#Region "Initiate Functions"
    Private Sub CheckExistDB()

        ' The empty Then branch means only a missing database is handled; if the template is also
        ' missing, nothing happens here.
        If System.IO.File.Exists(general.currAppPath & "\profile_db.sdf") = True Then
        Else
            If System.IO.File.Exists(general.currAppPath & "\profile_db_new.sdf") = True Then
                ' Copy without overwrite would throw if the target existed, which the check above
                ' rules out.
                System.IO.File.Copy(general.currAppPath & "\profile_db_new.sdf", general.currAppPath & "\profile_db.sdf")
            End If
        End If

    End Sub

    Private Sub InitScreen()
        Dim databaseConnStr As String = "Data Source=" & general.currAppPath & "\optimizer.sdf"
        Dim connectDB As New System.Data.SqlServerCe.SqlCeConnection(databaseConnStr)
        connectDB.Open()

        ' Doubling single quotes keeps the language inside the SQL string literal. Each key is a
        ' four-digit message number followed by the language, e.g. "EN" gives
        ' message_key='1657EN'.
        Dim safeLanguage As String = Replace(general.userLanguage, "'", "''")
        Me.bNewProfile.Text = general.GetOneValue(connectDB, "message", "alert_type", "message_key='1657" & safeLanguage & "'")
        Me.bReviewProfile.Text = general.GetOneValue(connectDB, "message", "alert_type", "message_key='1658" & safeLanguage & "'")
        Me.bChangeMarket.Text = general.GetOneValue(connectDB, "message", "alert_type", "message_key='1659" & safeLanguage & "'")
        Me.bBeam.Text = general.GetOneValue(connectDB, "message", "alert_type", "message_key='1524" & safeLanguage & "'") & " Optimizer"

        ' If any lookup throws, Close and Dispose are skipped.
        connectDB.Close()
        connectDB.Dispose()
    End Sub

    Private Function IsExpired() As Boolean
        Dim today As Date = Microsoft.VisualBasic.Today

        ' The comparison includes the cutoff day itself, and Today has no time part.
        If today >= #9/30/2004# Then
            IsExpired = True
        Else
            IsExpired = False
        End If
    End Function

#End Region

#Region "Beam"
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myMsgBoxForm As New frmBeam
        myMsgBoxForm.Show()
    End Sub
#End Region

#Region "Beam"
    Private Sub bBeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBeam.Click
        Dim myMsgBoxForm As New frmBeam
        myMsgBoxForm.Show()
    End Sub
#End Region


End Class
