''' <summary>
''' Edits the ID and note of the current user profile and saves them to the profile database. On
''' load, the text boxes are filled from the shared general.userProfile, or with a default ID when
''' the profile is the "[NEW]" placeholder, and the labels are localized from the message table of
''' the application database. Saving takes one of three paths: it updates the note in place, renames
''' the existing row, or inserts a new row, asking first before replacing a row that already holds
''' the chosen ID. Afterwards the shared profile is updated, the form closes, and a new profile
''' continues to frmQuestion.
''' </summary>
Public Class frmEditProfile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Opens two connections. The profile database holds the rows being written, while
    ''' optimizer.sdf in the application folder only supplies localized prompt text; each exit path
    ''' closes and disposes both.
    ''' </summary>
    Private Sub picSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSave.Click
        Dim profileDBConn As System.Data.SqlServerCe.SqlCeConnection = New System.Data.SqlServerCe.SqlCeConnection(general.profileDBConnStr)
        profileDBConn.Open()
        Dim appDBConn As New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & general.currAppPath & "\optimizer.sdf")
        appDBConn.Open()

        Dim msg, note, newProfileID, orgProfielID As String
        ' A blank or all-space ID is rejected with a localized message and nothing is written; the
        ' message key joins a fixed code with general.userLanguage.
        If Trim(txtProfileID.Text) = "" Then
            msg = general.GetOneValue(appDBConn, "message", "message", "message_key='1031" & general.userLanguage & "'")
            MsgBox(msg, MsgBoxStyle.Information, "LanveFen Optimizer")
            appDBConn.Close()
            appDBConn.Dispose()
            profileDBConn.Close()
            profileDBConn.Dispose()

            Exit Sub
        Else
            ' The ID read from the shared profile before any change decides the path taken below,
            ' and it is checked again after the form closes.
            orgProfielID = general.userProfile.ProfileID
            newProfileID = Trim(txtProfileID.Text)
            note = Trim(txtNote.Text)
        End If
        ' The keypad is switched off once validation passes; the focus handlers switch it back on.
        Me.keypad.Enabled = False

        Dim strSQL As String
        Dim profileDBDR As System.Data.SqlServerCe.SqlCeDataReader
        Dim profileDBCmd As System.Data.SqlServerCe.SqlCeCommand

        ' When the ID is unchanged, only the note is rewritten, keyed by the current ID.
        If newProfileID = orgProfielID Then
            strSQL = "UPDATE profile SET note = @note WHERE profile_key = @orgKey"
            profileDBCmd = New System.Data.SqlServerCe.SqlCeCommand(strSQL, profileDBConn)
            profileDBCmd.CommandType = CommandType.Text
            profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@note", note))
            profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@orgKey", orgProfielID))
            Try
                profileDBCmd.ExecuteNonQuery()
            Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                general.DisplaySQLCEErrors(sqlExp)
            End Try
        Else
            'check if this profileID already exist
            strSQL = "SELECT * FROM profile WHERE profile_key = @newKey"
            profileDBCmd = New System.Data.SqlServerCe.SqlCeCommand(strSQL, profileDBConn)
            profileDBCmd.CommandType = CommandType.Text
            profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@newKey", newProfileID))
            ' SingleRow limits the reader to one row, so the loop body runs at most once, and only
            ' when some row already has the new ID.
            profileDBDR = profileDBCmd.ExecuteReader(CommandBehavior.SingleRow)
            Try
                While profileDBDR.Read()
                    ' Yes deletes the existing row so the rename or insert below can take its key.
                    ' No closes both connections and leaves with no change to the database or the
                    ' shared profile.
                    msg = general.GetOneValue(appDBConn, "message", "message", "message_key='1034" & general.userLanguage & "'")
                    If MsgBox(msg, MsgBoxStyle.YesNo, "LanveFen Optimizer") = MsgBoxResult.Yes Then
                        strSQL = "DELETE FROM profile WHERE profile_key = @newKey"
                        profileDBCmd = New System.Data.SqlServerCe.SqlCeCommand(strSQL, profileDBConn)
                        profileDBCmd.CommandType = CommandType.Text
                        profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@newKey", newProfileID))
                        Try
                            profileDBCmd.ExecuteNonQuery()
                        Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                            general.DisplaySQLCEErrors(sqlExp)
                        End Try
                    Else
                        appDBConn.Close()
                        appDBConn.Dispose()
                        profileDBConn.Close()
                        profileDBConn.Dispose()
                        Exit Sub
                    End If
                End While
            Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                general.DisplaySQLCEErrors(sqlExp)
            End Try

            ' In this branch the two IDs already differ, so the choice rests only on whether the
            ' original is "[NEW]". Example: renaming "Customer 1" to "Customer 2" when "Customer
            ' 2" exists and the user answers Yes deletes "Customer 2", then moves the "Customer 1"
            ' row to that key.
            If Not (orgProfielID = newProfileID) And Not (orgProfielID = "[NEW]") Then
                strSQL = "UPDATE profile SET profile_key = @newKey, note = @note WHERE profile_key = @orgKey"
                profileDBCmd = New System.Data.SqlServerCe.SqlCeCommand(strSQL, profileDBConn)
                profileDBCmd.CommandType = CommandType.Text
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@newKey", newProfileID))
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@note", note))
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@orgKey", orgProfielID))
                Try
                    profileDBCmd.ExecuteNonQuery()
                Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                    general.DisplaySQLCEErrors(sqlExp)
                End Try
            Else
                ' A "[NEW]" profile gets a fresh row with empty answers and concerns, stamped with
                ' the user's current market and language.
                strSQL = "INSERT INTO profile (profile_key, answers, note, market, language, prim_concern, sec_concern) VALUES (@newKey,'',@note,@market,@language,'','')"
                profileDBCmd = New System.Data.SqlServerCe.SqlCeCommand(strSQL, profileDBConn)
                profileDBCmd.CommandType = CommandType.Text
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@newKey", newProfileID))
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@note", note))
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@market", general.userMarket))
                profileDBCmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@language", general.userLanguage))
                Try
                    profileDBCmd.ExecuteNonQuery()
                Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                    general.DisplaySQLCEErrors(sqlExp)
                End Try
            End If
        End If

        ' The shared profile takes the new values even when a SQL error was reported above, since
        ' those errors are only displayed.
        general.userProfile.ProfileID = newProfileID
        general.userProfile.Note = note


        appDBConn.Close()
        appDBConn.Dispose()
        profileDBConn.Close()
        profileDBConn.Dispose()

        Application.DoEvents()
        Me.Close()

        ' Only a newly created profile goes on to the question form; edits of an existing profile
        ' just close.
        If orgProfielID = "[NEW]" Then
            Dim frmQ As New frmQuestion
            frmQ.Show()
        End If

    End Sub

    Private Sub frmEditProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' "[NEW]" marks a profile with no saved row yet, so it gets the default ID "Customer 1"
        ' and an empty note.
        If general.userProfile.ProfileID = "[NEW]" Then
            txtProfileID.Text = "Customer 1"
            txtNote.Text = ""
        Else
            txtProfileID.Text = general.userProfile.ProfileID
            txtNote.Text = general.userProfile.Note
        End If

        InitScreen()
    End Sub

    ''' <summary>
    ''' Fills the three labels from the alert_type column of the message table, keyed by a fixed
    ''' code plus the user's language, using a connection opened and closed here.
    ''' </summary>
    Private Sub InitScreen()
        Dim appDBConn As New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & general.currAppPath & "\optimizer.sdf")
        appDBConn.Open()

        Me.Label3.Text = general.GetOneValue(appDBConn, "message", "alert_type", "message_key='1740" & general.userLanguage & "'")
        Me.Label2.Text = general.GetOneValue(appDBConn, "message", "alert_type", "message_key='1622" & general.userLanguage & "'")
        Me.Label1.Text = general.GetOneValue(appDBConn, "message", "alert_type", "message_key='1642" & general.userLanguage & "'")

        appDBConn.Close()
        appDBConn.Dispose()
    End Sub

    ''' <summary>
    ''' Focus on either text box re-enables the keypad that saving disables.
    ''' </summary>
    Private Sub txtProfileID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProfileID.GotFocus
        keypad.Enabled = True
    End Sub
    Private Sub txtProfileID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProfileID.LostFocus
    End Sub

    Private Sub txtNote_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.GotFocus
        keypad.Enabled = True
    End Sub
    Private Sub txtNote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.LostFocus
    End Sub

    ''' <summary>
    ''' The menu item saves exactly as the save picture does.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        picSave_Click(sender, e)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
    End Sub
End Class
