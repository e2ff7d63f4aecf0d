' Walks the user through choosing a primary concern and then a secondary concern, each from a list
' read out of the local SQL Server CE database, and saves both to the profile before opening the
' recommendation form. CheckConcern runs once on load. It reads the tokens in userProfile.Answers
' to either fix the primary outright or build a list of candidate IDs, and it builds the secondary
' candidates the same way. DisplayConcern then fills lstConcern for the screen named by
' ConcernScreen. GoNext and GoPrev move between the two screens, and SaveConcern writes the
' answers and both concerns to the profile table. Each candidate list is a run of three-character
' IDs, each followed by "|".
Partial Public Class frmConcern

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Primary ID derived from the answers alone; left empty when the user must choose one from the
    ''' list.
    ''' </summary>
    Dim PrimaryConcern As String = ""
    ''' <summary>
    ''' Either a run of three-character IDs each ending in "|", such as "192|194|199|", or "Skip"
    ''' when no primary list is shown.
    ''' </summary>
    Dim PrimaryConcernSelection As String = ""
    ''' <summary>
    ''' Never assigned here, and VB compares a Nothing string as equal to "", so the tests on it
    ''' depend on userProfile.Secondary.
    ''' </summary>
    Dim SecondaryConcern As String
    ''' <summary>
    ''' Same format as PrimaryConcernSelection; becomes "Skip" when no secondary tokens match.
    ''' </summary>
    Dim SecondaryConcernSelection As String = ""

    'Dim a variable to be used outside the form
    Public ConcernScreen As String = "Primary"

    ' True while a message box from this form is open, so its deactivation does not mark the form
    ' for closing.
    Private ShowingMessage As Boolean = False

    ''' <summary>
    ''' Sets CloseForm, so an Activated event while the flag is set closes the form.
    ''' </summary>
    Private Sub frmConcern_OnClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        CloseForm = True
    End Sub

    ''' <summary>
    ''' Losing focus, for example when another form is shown, marks the form to close the next time
    ''' it is activated.
    ''' </summary>
    Private Sub frmConcern_Inactive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        If Not ShowingMessage Then
            CloseForm = True
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the form regains focus, so a form left behind earlier closes instead of
    ''' showing again.
    ''' </summary>
    Private Sub frmConcern_OnActive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If CloseForm = True Then
            Me.Close()
        End If
    End Sub

    Private Sub frmConcern_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With one-click activation, a single tap on an item raises ItemActivate and advances
        ' through GoNext.
        lstConcern.Activation = ItemActivation.OneClick

        ' CheckConcern must run first, because DisplayConcern reads the selections and
        ' ConcernScreen that it sets.
        CheckConcern()
        DisplayConcern()

    End Sub

    Private Sub CheckConcern()
        ' The first match wins, in the order 141, 191, 192; any match skips the primary list
        ' entirely.
        If ChkStr("skn015|141") = True Then
            PrimaryConcern = "141"
        ElseIf ChkStr("skn010|93") = True Or ChkStr("skn010|94") = True Then
            PrimaryConcern = "191"
        ElseIf ChkStr("skn014|133") = True Or ChkStr("skn014|134") = True Or ChkStr("skn014|135") = True Then
            PrimaryConcern = "192"
        End If

        ' A derived primary moves straight to the secondary screen, and "Skip" keeps GoPrev from
        ' returning to a list that was never shown.
        If PrimaryConcern <> "" Then
            PrimaryConcernSelection = "Skip"
            ConcernScreen = "Secondary"
        Else
            ' Candidates are appended in the order 192, 194, 193, and that order becomes the order
            ' of rows in lstConcern.
            If ChkStr("skn014|132") = True Then
                PrimaryConcernSelection = PrimaryConcernSelection & "192|"
            End If
            If ChkStr("skn005|61") = True Then
                PrimaryConcernSelection = PrimaryConcernSelection & "194|"
            End If
            ' Any one of these four tokens is enough to add 193 once.
            If ChkStr("skn019|181") = True Or ChkStr("skn006|61") = True Or ChkStr("skn017|161") = True Or ChkStr("skn007|61") = True Then
                PrimaryConcernSelection = PrimaryConcernSelection & "193|"
            End If

            ' With no candidate at all, 199 becomes the primary and the primary screen is skipped;
            ' otherwise 199 is appended as the last choice. For example, "skn014|132" plus
            ' "skn005|61" gives "192|194|199|".
            If PrimaryConcernSelection = "" Then
                PrimaryConcernSelection = "Skip"
                PrimaryConcern = "199"
                ConcernScreen = "Secondary"
            Else
                PrimaryConcernSelection = PrimaryConcernSelection & "199|"
            End If
        End If

        ' Secondary candidates are collected whatever happened with the primary, in the order 206,
        ' 208, 205, 151, 207.
        If ChkStr("skn019|181") = True Then
            SecondaryConcernSelection = SecondaryConcernSelection & "206|"
        End If
        If ChkStr("skn006|61") = True Then
            SecondaryConcernSelection = SecondaryConcernSelection & "208|"
        End If
        If ChkStr("skn017|161") = True Then
            SecondaryConcernSelection = SecondaryConcernSelection & "205|"
        End If
        If ChkStr("skn007|61") = True Then
            SecondaryConcernSelection = SecondaryConcernSelection & "151|"
        End If
        If ChkStr("skn018|171") = True Then
            SecondaryConcernSelection = SecondaryConcernSelection & "207|"
        End If

        ' "Skip" marks that no secondary list exists, which DisplayConcern tests for.
        If SecondaryConcernSelection = "" Then
            SecondaryConcernSelection = "Skip"
        End If
    End Sub

    ''' <summary>
    ''' Chooses what to show from ConcernScreen and the two selections. On the secondary screen it
    ''' may save and hand off to frmRecommend without showing a list.
    ''' </summary>
    Private Sub DisplayConcern()
        Dim cn As SqlServerCe.SqlCeConnection
        Dim concernID As String
        Dim concernDescription As String
        Dim i As Integer
        Dim ex As Exception
        Dim Str As String

        ' Next is hidden only while the current screen has no stored or derived answer, so the
        ' user must pick an item.
        If ConcernScreen = "Primary" And PrimaryConcern = "" And userProfile.Primary = "" Then
            picNext.Hide()
        ElseIf ConcernScreen = "Secondary" And SecondaryConcern = "" And userProfile.Secondary = "" Then
            picNext.Hide()
        Else
            picNext.Show()
        End If

        'Create a connection to the SQLServerCE database
        cn = New SqlServerCe.SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        ' The connection is opened before the branches; every path either closes it itself before
        ' returning or reaches the close at the end.
        cn.Open()

        ' The answer token skn003|41 or skn003|42 picks the wording of the question (key skn023 or
        ' skn020). If neither is present on the primary screen, no branch runs and the list is
        ' left as it was.
        If PrimaryConcernSelection <> "Skip" And ChkStr("skn003|41") = True And ConcernScreen = "Primary" Then
            lblQuestion.Text = GetOneValue(cn, "question", "question", "question_key = 'skn023" & userLanguage & "'")

            'Add the concern list
            lstConcern.Items.Clear()
            Try
                ' Each entry takes four characters, so "192|194|199|" (length 12) gives i = 0 to
                ' 2, and i = 1 reads Substring(4, 3) = "194".
                For i = 0 To (PrimaryConcernSelection.Length / 4) - 1
                    ' The row index in lstConcern matches i, which GoNext relies on to map a
                    ' selection back to an ID.
                    concernID = PrimaryConcernSelection.Substring(i * 4, 3)
                    concernDescription = GetOneValue(cn, "concern", "description", "primary_id='" & concernID & "' And Language = '" & userLanguage & "'")
                    lstConcern.Items.Add(New ListViewItem(concernDescription))
                Next
            Catch ex
                MessageBox.Show(ex.Message)
            End Try

        ElseIf PrimaryConcernSelection <> "Skip" And ChkStr("skn003|42") = True And ConcernScreen = "Primary" Then
            lblQuestion.Text = GetOneValue(cn, "question", "question", "question_key = 'skn020" & userLanguage & "'")

            'Add the concern list
            lstConcern.Items.Clear()
            Try
                For i = 0 To (PrimaryConcernSelection.Length / 4) - 1
                    concernID = PrimaryConcernSelection.Substring(i * 4, 3)
                    concernDescription = GetOneValue(cn, "concern", "description", "primary_id='" & concernID & "' And Language = '" & userLanguage & "'")
                    lstConcern.Items.Add(New ListViewItem(concernDescription))
                Next
            Catch ex
                MessageBox.Show(ex.Message)
            End Try

        ElseIf SecondaryConcernSelection <> "Skip" And ConcernScreen = "Secondary" Then
            ' A derived primary is written into the profile here, so the filter below and GoNext
            ' see it through userProfile.Primary.
            If PrimaryConcern <> "" Then
                userProfile.Primary = PrimaryConcern
            End If

            lblQuestion.Text = GetOneValue(cn, "question", "question", "question_key = 'skn021" & userLanguage & "'")

            'Add the concern list
            lstConcern.Items.Clear()

            ' Removes candidates that do not pair with the chosen primary. For example, with
            ' primary 193, "206|208|" becomes "208|". GoNext repeats this exact filter so the row
            ' indices line up.
            Str = SecondaryConcernSelection
            If PrimaryConcern = "193" Or userProfile.Primary = "193" Then
                Str = Str.Replace("206|", "")
            ElseIf PrimaryConcern = "194" Or userProfile.Primary = "194" Then
                Str = Str.Replace("204|", "")
            ElseIf PrimaryConcern = "192" Or userProfile.Primary = "192" Then
                Str = Str.Replace("204|", "")
                Str = Str.Replace("202|", "")
            End If

            ' If the filter removed every candidate, the secondary is cleared, saved, and the
            ' recommendation form opens at once.
            If Str = "" Then
                If PrimaryConcern <> "" Then
                    userProfile.Primary = PrimaryConcern
                End If
                userProfile.Secondary = ""
                SaveConcern(cn)
                cn.Close()
                cn.Dispose()

                Dim Form8 As frmRecommend = New frmRecommend()
                Form8.Show()
                Return

            Else
                Try
                    ' The rows are built from the filtered Str, not from
                    ' SecondaryConcernSelection.
                    For i = 0 To (Str.Length / 4) - 1
                        concernID = Str.Substring(i * 4, 3)
                        ' Secondary descriptions are looked up by secondary_id rather than
                        ' primary_id.
                        concernDescription = GetOneValue(cn, "concern", "description", "secondary_id='" & concernID & "' And Language = '" & userLanguage & "'")
                        lstConcern.Items.Add(New ListViewItem(concernDescription))
                    Next
                Catch ex
                    MessageBox.Show(ex.Message)
                End Try
            End If

        ElseIf SecondaryConcernSelection = "Skip" And ConcernScreen = "Secondary" Then
            ' The secondary screen is skipped, so store the derived primary if any, clear the
            ' secondary, save and move on.
            If PrimaryConcern <> "" Then
                ' Stores the derived primary and an empty secondary, so the recommendation form
                ' gets a complete profile.
                userProfile.Primary = PrimaryConcern
            End If
            userProfile.Secondary = ""
            SaveConcern(cn)
            cn.Close()
            cn.Dispose()

            ' A Hide inside Load has no effect on the desktop, so the screen is hidden once shown.
            AddHandler Me.Shown, Sub() Me.Hide()

            Dim Form8 As frmRecommend = New frmRecommend()
            Form8.Show()
            Return

        End If

        ' Reached when a list was shown or no branch ran; the early-return paths close the
        ' connection themselves.
        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub DisplayConcernAnswer()
    End Sub

    ''' <summary>
    ''' Turns the selected row into an ID for the current screen. A primary choice moves on to the
    ''' secondary screen, and a secondary choice saves and opens frmRecommend.
    ''' </summary>
    Private Sub GoNext()
        Dim selectedPrimaryIndex As Integer
        Dim concernID As String
        Dim i As Integer
        Dim selectedSecondaryIndex As Integer
        Dim ex As Exception
        Dim Str As String

        Try
            ' With nothing selected, SelectedIndices(0) throws, so the Catch block below does the
            ' no-selection handling.
            If lstConcern.SelectedIndices(0) <> -1 Then
                If ConcernScreen = "Primary" Then

                    selectedPrimaryIndex = 0
                    concernID = ""
                    ' selectedPrimaryIndex climbs in step with i, so the entry at the selected row
                    ' is taken. Row 1 of "192|194|199|" gives "194".
                    For i = 0 To (PrimaryConcernSelection.Length / 4) - 1
                        ' A later row overwrites nothing, because only one index can match.
                        If selectedPrimaryIndex = lstConcern.SelectedIndices(0) Then
                            concernID = PrimaryConcernSelection.Substring(i * 4, 3)
                            userProfile.Primary = concernID
                        End If
                        selectedPrimaryIndex = selectedPrimaryIndex + 1
                    Next

                    ConcernScreen = "Secondary"
                    DisplayConcern()

                Else
                    selectedSecondaryIndex = 0
                    concernID = ""

                    ' Must repeat the filter from DisplayConcern exactly; otherwise the selected
                    ' row would point at a different ID.
                    Str = SecondaryConcernSelection
                    If PrimaryConcern = "193" Or userProfile.Primary = "193" Then
                        Str = Str.Replace("206|", "")
                    ElseIf PrimaryConcern = "194" Or userProfile.Primary = "194" Then
                        Str = Str.Replace("204|", "")
                    ElseIf PrimaryConcern = "192" Or userProfile.Primary = "192" Then
                        Str = Str.Replace("204|", "")
                        Str = Str.Replace("202|", "")
                    End If

                    For i = 0 To (Str.Length / 4) - 1
                        If selectedSecondaryIndex = lstConcern.SelectedIndices(0) Then
                            concernID = Str.Substring(i * 4, 3)
                            userProfile.Secondary = concernID

                        End If
                        selectedSecondaryIndex = selectedSecondaryIndex + 1
                    Next

                    ' Writes the answers and both concerns before the recommendation form reads
                    ' the profile.
                    SaveConcern()

                    Dim Form8 As frmRecommend = New frmRecommend()
                    Form8.Show()

                End If

            Else
                ' Without a new selection, moving on is allowed only when this screen already has
                ' a stored or derived value.
                If ConcernScreen = "Primary" And (PrimaryConcern <> "" Or userProfile.Primary <> "") Then
                    ConcernScreen = "Secondary"
                    DisplayConcern()
                ElseIf ConcernScreen = "Secondary" And (SecondaryConcern <> "" Or userProfile.Secondary <> "") Then

                    SaveConcern()

                    Dim Form8 As frmRecommend = New frmRecommend()
                    Form8.Show()
                End If
            End If

        Catch ex
            ' Same rule as the Else branch above, applied when the selection lookup throws.
            If ConcernScreen = "Primary" And (PrimaryConcern <> "" Or userProfile.Primary <> "") Then
                ConcernScreen = "Secondary"
                DisplayConcern()
            ElseIf ConcernScreen = "Secondary" And (SecondaryConcern <> "" Or userProfile.Secondary <> "") Then

                SaveConcern()

                Dim Form8 As frmRecommend = New frmRecommend()
                Form8.Show()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Goes back to the primary list only when one was shown; otherwise it hides the form.
    ''' </summary>
    Private Sub GoPrev()

        If ConcernScreen = "Primary" Then
            Me.Hide()
        Else
            If PrimaryConcernSelection <> "Skip" Then
                ConcernScreen = "Primary"

                DisplayConcern()
            Else
                Me.Hide()

            End If

        End If
    End Sub

    Private Sub lstConcern_ItemActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstConcern.ItemActivate
        GoNext()
    End Sub

    ''' <summary>
    ''' Both overloads have the same body; this one is called from DisplayConcern with the open
    ''' concern connection.
    ''' </summary>
    Private Sub SaveConcern(ByVal cn As SqlServerCe.SqlCeConnection)
        Dim selectedIndex As Integer
        Dim CommaIndex As Integer
        Dim questionPos As Integer

        'search for the given answer string
        questionPos = InStr(userProfile.Answers, userQuestion)

        'If string is found then replace the selected value
        If questionPos > 0 Then
            'Well you have found the old value so we will need to replace that.
            CommaIndex = InStr(questionPos, userProfile.Answers, "|")
            ' InStr is 1-based. With Answers "q1|a,q2|b," and userQuestion "q2", questionPos = 6,
            ' CommaIndex = 8 and selectedIndex = 10. The result is "q1|a,q2|" & userAnswerID &
            ' ",".
            selectedIndex = InStr(questionPos, userProfile.Answers, ",")
            ' Everything up to and including the "|" is kept, the old answer is swapped out, and
            ' the text from the "," onward is kept.
            userProfile.Answers = Mid(userProfile.Answers, 1, CommaIndex) & userAnswerID & Mid(userProfile.Answers, selectedIndex)
        Else
            'Well if it isn't there then go ahead and add it in the beginning of the string.
            userProfile.Answers = String.Concat(userQuestion, "|", userAnswerID, ",", userProfile.Answers)
        End If

        Dim profileCN As New SqlServerCe.SqlCeConnection(profileDBConnStr)

        profileCN.Open()

        ' Answers, prim_concern and sec_concern are all written in one update of the current
        ' profile's row.
        UpdateTable(profileCN, "profile", "answers = '" & userProfile.Answers & "', prim_concern = '" & userProfile.Primary & "', sec_concern = '" & userProfile.Secondary & "'", "profile_key = '" & userProfile.ProfileID & "'")

        profileCN.Close()
        profileCN.Dispose()


    End Sub

    ''' <summary>
    ''' Called from GoNext; does the same update as the overload that takes a connection.
    ''' </summary>
    Private Sub SaveConcern()
        Dim selectedIndex As Integer
        Dim CommaIndex As Integer
        Dim questionPos As Integer

        'search for the given answer string
        questionPos = InStr(userProfile.Answers, userQuestion)

        'If string is found then replace the selected value
        If questionPos > 0 Then
            'Well you have found the old value so we will need to replace that.
            CommaIndex = InStr(questionPos, userProfile.Answers, "|")
            selectedIndex = InStr(questionPos, userProfile.Answers, ",")
            userProfile.Answers = Mid(userProfile.Answers, 1, CommaIndex) & userAnswerID & Mid(userProfile.Answers, selectedIndex)
        Else
            'Well if it isn't there then go ahead and add it in the beginning of the string.
            userProfile.Answers = String.Concat(userQuestion, "|", userAnswerID, ",", userProfile.Answers)
        End If

        Dim profileCN As New SqlServerCe.SqlCeConnection(profileDBConnStr)

        profileCN.Open()

        UpdateTable(profileCN, "profile", "answers = '" & userProfile.Answers & "', prim_concern = '" & userProfile.Primary & "', sec_concern = '" & userProfile.Secondary & "'", "profile_key = '" & userProfile.ProfileID & "'")

        profileCN.Close()
        profileCN.Dispose()


    End Sub

    ''' <summary>
    ''' Opens the recommendation form directly, without saving the concerns.
    ''' </summary>
    Private Sub picRecommend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRecommend.Click
        Dim recommendForm As New frmRecommend()

        recommendForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the profile editing form.
    ''' </summary>
    Private Sub picSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSave.Click
        Dim saveForm As New frmEditProfile()

        saveForm.Show()
    End Sub

    ''' <summary>
    ''' Asks for confirmation with a localized message, then deletes the current profile row and
    ''' hides the form.
    ''' </summary>
    Private Sub picDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDelete.Click
        Dim cn As SqlServerCe.SqlCeConnection
        Dim profileCN As SqlServerCe.SqlCeConnection
        Dim userAnswer As MsgBoxResult
        Dim Msg As String

        'Create a connection to the SQLServerCE database
        cn = New SqlServerCe.SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        ' Starts as Nothing so Finally can tell whether the profile connection was ever created.
        profileCN = Nothing
        Try
        cn.Open()


        'delete profile entry
        profileCN = New SqlServerCe.SqlCeConnection(profileDBConnStr)
        profileCN.Open()

        Msg = GetOneValue(cn, "message", "message", "message_key='1020" & userLanguage & "'")
        ' Raised around the message box so its Deactivate does not set CloseForm and close this
        ' form on return.
        ShowingMessage = True
        userAnswer = MsgBox(Msg, MsgBoxStyle.YesNo, "LanveFen Optimizer")
        ShowingMessage = False

        If userAnswer = MsgBoxResult.Yes Then
            ' Only the profile row is deleted; userProfile in memory is left as it was.
            DeleteTable(profileCN, "profile", "profile_key = '" & userProfile.ProfileID & "'")

            Me.Hide()

        End If
        Finally
            ' Resets the flag even if the lookup or the message box throws.
            ShowingMessage = False
            cn.Close()
            cn.Dispose()
            If profileCN IsNot Nothing Then
                profileCN.Close()
                profileCN.Dispose()
            End If
        End Try

    End Sub

    Private Sub picNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNext.Click
        GoNext()
    End Sub

    Private Sub picPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPrev.Click
        GoPrev()
    End Sub

    ''' <summary>
    ''' True whenever the token appears anywhere in userProfile.Answers, as a plain substring.
    ''' </summary>
    Private Function ChkStr(ByVal sknQA As String) As Boolean
        If InStr(userProfile.Answers, sknQA) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens frmTest.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim Form8 As frmTest = New frmTest()
        Form8.Show()

    End Sub

End Class
