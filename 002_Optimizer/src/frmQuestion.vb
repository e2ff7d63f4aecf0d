' Runs a questionnaire screen. It loads one question and up to six answers for the current
' userQuestion and userLanguage from optimizer.sdf, then ticks any answer already stored in
' userProfile.Answers. The checkboxes act as a single choice, and ticking one drives GoNext.
' GoNext builds an answer key from the question plus an x/o pattern, shows any note for that
' answer, writes the answer to the profile database and follows the answer's next-question link.
' Each step forward pushes the question onto userStack and GoPrev pops it back. State is shared
' through userQuestion, userAnswerXO, userAnswerID and userProfile, so the order of calls inside
' GoNext matters.
Imports System.Data.SqlServerCe

Public Class frmQuestion

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Raw answer texts for the current question, filled by DisplayQuestion. An empty string means
    ''' that slot has no answer, and its controls are hidden.
    ''' </summary>
    Dim Answer1, Answer2, Answer3, Answer4, Answer5, Answer6 As String
    ''' <summary>
    ''' Note ids for each answer slot, also filled by DisplayQuestion. The matching picNote handler
    ''' adds userLanguage to one of these to form a note_key.
    ''' </summary>
    Dim Note1, Note2, Note3, Note4, Note5, Note6 As String

    ''' <summary>
    ''' Runs on every activation, so setting CloseForm makes the form close the next time it comes
    ''' to the front.
    ''' </summary>
    Private Sub frmquestion_OnActive(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Activated

        If CloseForm Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Sets the colours, then shows the question text and answer slots before DisplayAnswer ticks
    ''' whichever answer the profile already holds.
    ''' </summary>
    Private Sub frmQuestion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Answerclr As Color = Color.White

        chkAnswer1.ForeColor = Answerclr
        chkAnswer2.ForeColor = Answerclr
        chkAnswer3.ForeColor = Answerclr
        chkAnswer4.ForeColor = Answerclr
        chkAnswer5.ForeColor = Answerclr
        chkAnswer6.ForeColor = Answerclr

        ' The panel and all six labels get the same ARGB colour so the labels blend into the panel
        ' behind them.
        panelQuestion.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer3.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer4.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer5.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        lblAnswer6.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))

        DisplayQuestion()
        DisplayAnswer()

    End Sub

    Private Sub picRecommend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRecommend.Click
        Dim frm As New frmRecommend
        frm.Show()
    End Sub

    Private Sub picSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSave.Click
        Dim frm As New frmEditProfile
        frm.Show()
    End Sub

    Private Sub picDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDelete.Click

        ' Two databases are used here: the message table lives in optimizer.sdf, while the profile
        ' row lives in the database named by profileDBConnStr.
        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim pconn_profile As New SqlCeConnection(profileDBConnStr)
        pconn_profile.Open()

        ' The message key is the fixed text "1020" followed by the language code. Single quotes
        ' are doubled so the value stays inside the SQL string literal.
        Dim message1 As String = GetOneValue(pconn, "message", "message", _
                                "message_key='" + "1020" + Replace(userLanguage, "'", "''") + "'")
        Dim a As MsgBoxResult = MsgBox(message1, MsgBoxStyle.YesNo, "LanveFen Optimizer")
        ' Only a Yes answer deletes the profile row and hides the form. On No, nothing changes,
        ' and both connections are closed either way.
        If a = MsgBoxResult.Yes Then
            Call DeleteTable(pconn_profile, "profile", "profile_key = '" + Replace(userProfile.ProfileID, "'", "''") + "'")
            Me.Hide()
        End If

        pconn.Close()
        pconn.Dispose()
        pconn_profile.Close()
        pconn_profile.Dispose()

    End Sub

    Private Sub DisplayQuestion()

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        ' The question row is keyed by question id plus language code, for example userQuestion
        ' "skn003" with the language suffix appended.
        Dim command As String = "SELECT * FROM question WHERE question_key = '" + Replace(userQuestion + userLanguage, "'", "''") + "'"
        Dim question_cmd As New SqlCeCommand(command, pconn)

        Try

            Dim question_reader As SqlCeDataReader = question_cmd.ExecuteReader

            ' Each row read overwrites the same controls, so if several rows match, the last one
            ' wins. If none match, the controls keep whatever the previous question left.
            While question_reader.Read
                ' Column 4 holds the question text, columns 6 to 11 the six answer texts and
                ' columns 12 to 17 the six note ids, read by position.
                lblQuestion.Text = question_reader.GetString(4)
                Answer1 = question_reader.GetString(6)
                Answer2 = question_reader.GetString(7)
                Answer3 = question_reader.GetString(8)
                Answer4 = question_reader.GetString(9)
                Answer5 = question_reader.GetString(10)
                Answer6 = question_reader.GetString(11)

                Note1 = question_reader.GetString(12)
                Note2 = question_reader.GetString(13)
                Note3 = question_reader.GetString(14)
                Note4 = question_reader.GetString(15)
                Note5 = question_reader.GetString(16)
                Note6 = question_reader.GetString(17)

                Dim AnswerText As String
                ' Answers longer than 25 characters show their lblAnswer overlay, which
                ' panelQuestion_MouseUp uses to pop up the full checkbox text. Both branches set
                ' the same AnswerText.
                Dim Answerlength As Integer = 25

                If Answer1 <> "" Then

                    If Len(Answer1) > Answerlength Then
                        AnswerText = Answer1
                        lblAnswer1.Visible = True
                    Else
                        AnswerText = Answer1
                        lblAnswer1.Visible = False
                    End If

                    chkAnswer1.Text = AnswerText
                    chkAnswer1.Visible = True
                    ' The note icon appears only when the slot has a non-empty note id, so its
                    ' click handler always has a key to look up.
                    If Note1 = "" Then
                        picNote1.Visible = False
                    Else
                        picNote1.Visible = True
                    End If
                Else
                    chkAnswer1.Visible = False
                    lblAnswer1.Visible = False
                    picNote1.Visible = False
                End If

                If Answer2 <> "" Then

                    If Len(Answer2) > Answerlength Then
                        AnswerText = Answer2
                        lblAnswer2.Visible = True
                    Else
                        AnswerText = Answer2
                        lblAnswer2.Visible = False
                    End If

                    chkAnswer2.Text = AnswerText
                    chkAnswer2.Visible = True
                    If Note2 = "" Then
                        picNote2.Visible = False
                    Else
                        picNote2.Visible = True
                    End If
                Else
                    chkAnswer2.Visible = False
                    lblAnswer2.Visible = False
                    picNote2.Visible = False
                End If

                If Answer3 <> "" Then

                    If Len(Answer3) > Answerlength Then
                        AnswerText = Answer3
                        lblAnswer3.Visible = True
                    Else
                        AnswerText = Answer3
                        lblAnswer3.Visible = False
                    End If

                    chkAnswer3.Text = AnswerText
                    chkAnswer3.Visible = True
                    If Note3 = "" Then
                        picNote3.Visible = False
                    Else
                        picNote3.Visible = True
                    End If
                Else
                    chkAnswer3.Visible = False
                    lblAnswer3.Visible = False
                    picNote3.Visible = False
                End If

                If Answer4 <> "" Then

                    If Len(Answer4) > Answerlength Then
                        AnswerText = Answer4
                        lblAnswer4.Visible = True
                    Else
                        AnswerText = Answer4
                        lblAnswer4.Visible = False
                    End If

                    chkAnswer4.Text = AnswerText
                    chkAnswer4.Visible = True
                    If Note4 = "" Then
                        picNote4.Visible = False
                    Else
                        picNote4.Visible = True
                    End If
                Else
                    chkAnswer4.Visible = False
                    lblAnswer4.Visible = False
                    picNote4.Visible = False
                End If


                If Answer5 <> "" Then

                    If Len(Answer5) > Answerlength Then
                        AnswerText = Answer5
                        lblAnswer5.Visible = True
                    Else
                        AnswerText = Answer5
                        lblAnswer5.Visible = False
                    End If

                    chkAnswer5.Text = AnswerText
                    chkAnswer5.Visible = True
                    If Note5 = "" Then
                        picNote5.Visible = False
                    Else
                        picNote5.Visible = True
                    End If
                Else
                    chkAnswer5.Visible = False
                    lblAnswer5.Visible = False
                    picNote5.Visible = False
                End If

                If Answer6 <> "" Then

                    If Len(Answer6) > Answerlength Then
                        AnswerText = Answer6
                        lblAnswer6.Visible = True
                    Else
                        AnswerText = Answer6
                        lblAnswer6.Visible = False
                    End If

                    chkAnswer6.Text = AnswerText
                    chkAnswer6.Visible = True
                    If Note6 = "" Then
                        picNote6.Visible = False
                    Else
                        picNote6.Visible = True
                    End If
                Else
                    chkAnswer6.Visible = False
                    lblAnswer6.Visible = False
                    picNote6.Visible = False
                End If

            End While

        Catch myerror As SqlCeException
            ' Only SqlCeException is caught here. The connection is closed after the Try block
            ' whether or not a database error occurred.
            DisplaySQLCEErrors(myerror)
        End Try

        pconn.Close()
        pconn.Dispose()

    End Sub

    ''' <summary>
    ''' Clears all boxes, then ticks the one matching the answer stored for userQuestion in
    ''' userProfile.Answers, shown as entries like "question|answerId,".
    ''' </summary>
    Private Sub DisplayAnswer()

        Dim x, y As Integer
        Dim answerstr As String

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        chkAnswer1.Checked = False
        chkAnswer2.Checked = False
        chkAnswer3.Checked = False
        chkAnswer4.Checked = False
        chkAnswer5.Checked = False
        chkAnswer6.Checked = False
        ' picNext starts hidden and is shown again only when a stored single-choice answer is
        ' found below.
        picNext.Visible = False

        ' "skn001" is treated as the first question, so the back arrow is hidden there.
        If userQuestion = "skn001" Then
            picPrev.Visible = False
        Else
            picPrev.Visible = True
        End If

        ' Worked example: if Answers is "skn002|5,skn001|11," and userQuestion is "skn001", then
        ' x=10, y=16 and z=19, so Mid takes 2 characters from position 17 and gives "11".
        x = InStr(userProfile.Answers, userQuestion)

        If x > 0 Then

            y = InStr(x, userProfile.Answers, "|")
            Dim z As Integer
            z = InStr(x, userProfile.Answers, ",")
            userAnswerID = Mid(userProfile.Answers, (y + 1), (z - y - 1))

            ' The answer row is found by a key that starts with the question id and has the stored
            ' answer_id. The last six characters of that key give the x/o pattern.
            answerstr = GetOneValue(pconn, "answer", "answer_key", "answer_key like '" & Replace(userQuestion, "'", "''") & "%' and answer_id = '" & Replace(userAnswerID, "'", "''") & "'")
            userAnswerXO = Strings.Right(answerstr, 6)

            ' Only patterns with exactly one "x" tick a box and show picNext. Any other pattern
            ' leaves all boxes clear and the arrow hidden.
            Select Case userAnswerXO
                Case "xooooo"
                    chkAnswer1.Checked = True
                    picNext.Visible = True
                Case "oxoooo"
                    chkAnswer2.Checked = True
                    picNext.Visible = True
                Case "ooxooo"
                    chkAnswer3.Checked = True
                    picNext.Visible = True
                Case "oooxoo"
                    chkAnswer4.Checked = True
                    picNext.Visible = True
                Case "ooooxo"
                    chkAnswer5.Checked = True
                    picNext.Visible = True
                Case "ooooox"
                    chkAnswer6.Checked = True
                    picNext.Visible = True
            End Select
        End If

        pconn.Close()
        pconn.Dispose()

    End Sub

    ''' <summary>
    ''' The order matters. GetNewAnswer builds the key that the next three calls use. SaveAnswer
    ''' must run while userQuestion is still the current question. GetNextQuestion then replaces
    ''' userQuestion.
    ''' </summary>
    Private Sub GoNext()

        GetNewAnswer()
        DisplayPopupNote()
        SaveAnswer()
        GetNextQuestion()

        ' Both the "end" marker and any question IsConcern accepts open frmConcern instead of
        ' showing another question on this form.
        If userQuestion = "end" Then
            picNext.Visible = True
            Dim frm As New frmConcern
            frm.Show()
        Else
            If Not IsConcern(userQuestion) Then
                DisplayQuestion()
                DisplayAnswer()
            Else
                picNext.Visible = True
                Dim frm As New frmConcern
                frm.Show()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing on the prefix's "001" question. Otherwise it relies on userStack holding the
    ''' earlier questions pushed by GetNextQuestion.
    ''' </summary>
    Private Sub GoPrev()

        If userQuestion <> userProfilePrefix + "001" Then
            userQuestion = userStack.Pop

            ' Returning to the prefix's "003" question pops once more, so backward navigation
            ' steps over that question to the one before it.
            If userQuestion = userProfilePrefix + "003" Then
                userQuestion = userStack.Pop
            End If

            If Not IsConcern(userQuestion) Then
                DisplayQuestion()
                DisplayAnswer()
            Else
                Dim frm As New frmConcern
                frm.Show()
            End If

        End If

    End Sub

    Private Sub SaveAnswer()

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim pconn_profile As New SqlCeConnection(profileDBConnStr)
        pconn_profile.Open()

        ' userAnswerXO must already hold the full key (question id plus six x/o characters) built
        ' by GetNewAnswer for this lookup to find the answer row.
        userAnswerID = GetOneValue(pconn, "answer", "answer_id", "answer_key = '" & Replace(userAnswerXO, "'", "''") & "'")

        Dim x, y As Integer
        x = InStr(userProfile.Answers, userQuestion)

        If x > 0 Then

            y = InStr(x, userProfile.Answers, "|")
            Dim z As Integer
            z = InStr(x, userProfile.Answers, ",")
            ' Replaces only the id between "|" and ",". For example, "skn002|5,skn001|11," with
            ' new id 7 for skn001 keeps the text up to position 16, adds "7" and appends from the
            ' comma, giving "skn002|5,skn001|7,".
            userProfile.Answers = Mid(userProfile.Answers, 1, (y)) & userAnswerID & Mid(userProfile.Answers, z)

        Else

            ' A question not yet answered gets its entry added at the front of the string, keeping
            ' the "question|id," format that DisplayAnswer and the branch above parse.
            userProfile.Answers = userQuestion & "|" & userAnswerID & "," & userProfile.Answers

        End If

        ' Answers and both concern fields are written back together to the profile row keyed by
        ' ProfileID.
        Call UpdateTable(pconn_profile, "profile", "answers = '" + Replace(userProfile.Answers, "'", "''") + "', " & _
                                                      "prim_concern = '" + Replace(userProfile.Primary, "'", "''") + "', " & _
                                                      "sec_concern = '" + Replace(userProfile.Secondary, "'", "''") + "'", _
                            "profile_key = '" & Replace(userProfile.ProfileID, "'", "''") & "'")

        pconn.Close()
        pconn.Dispose()
        pconn_profile.Close()
        pconn_profile.Dispose()

    End Sub

    ''' <summary>
    ''' After "end", the last real question is popped back so the key is built from a question id
    ''' that has answer rows.
    ''' </summary>
    Private Sub GetNewAnswer()

        If userQuestion = "end" Then
            userQuestion = userStack.Pop
        End If
        ' Builds the answer key as the question id plus one character per box. For example,
        ' "skn003" with the third box ticked gives "skn003ooxooo".
        userAnswerXO = userQuestion

        If chkAnswer1.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"
        If chkAnswer2.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"
        If chkAnswer3.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"
        If chkAnswer4.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"
        If chkAnswer5.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"
        If chkAnswer6.Checked = True Then userAnswerXO = userAnswerXO + "x" Else userAnswerXO = userAnswerXO + "o"


    End Sub

    Private Sub GetNextQuestion()

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        ' The current question is pushed before it is replaced, which is what GoPrev pops to go
        ' back.
        userStack.Push(userQuestion)

        ' A fixed branch: when the profile holds answer 11 for "skn001" and the current question
        ' is "skn008", the next question is "skn011" regardless of the answer table.
        If InStr(userProfile.Answers, "skn001|11") > 0 And userQuestion = "skn008" Then
            userQuestion = "skn011"
        Else
            userQuestion = GetOneValue(pconn, "answer", "next_ques", "answer_key = '" & Replace(userAnswerXO, "'", "''") & "'")
        End If

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub DisplayPopupNote()

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        ' A non-empty note_id on the chosen answer row triggers a message box. It shows before
        ' SaveAnswer runs, so the user sees it before the form moves on.
        Dim popupnote As String = GetOneValue(pconn, "answer", "note_id", "answer_key = '" & Replace(userAnswerXO, "'", "''") & "'")

        If popupnote <> "" Then
            ' Note descriptions are keyed by note id plus language code, the same scheme the
            ' picNote handlers use.
            Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key='" + Replace(popupnote + userLanguage, "'", "''") + "'")
            Dim message As String = "LanveFen Optimizer"
            MsgBox(DisplayText, MsgBoxStyle.Information, message)
        End If

        pconn.Close()
        pconn.Dispose()
    End Sub


    Private Sub picNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNext.Click
        GoNext()
    End Sub

    Private Sub picPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPrev.Click
        GoPrev()
    End Sub

    ''' <summary>
    ''' The Click event sees the new Checked value. Clearing the other five makes the boxes behave
    ''' as one choice, and moving forward happens only when this box ends up ticked, not when it is
    ''' unticked.
    ''' </summary>
    Private Sub chkAnswer1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer1.Click
        chkAnswer2.Checked = False
        chkAnswer3.Checked = False
        chkAnswer4.Checked = False
        chkAnswer5.Checked = False
        chkAnswer6.Checked = False

        If chkAnswer1.Checked = True Then GoNext()
    End Sub

    Private Sub chkAnswer2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer2.Click
        chkAnswer1.Checked = False
        chkAnswer3.Checked = False
        chkAnswer4.Checked = False
        chkAnswer5.Checked = False
        chkAnswer6.Checked = False

        If chkAnswer2.Checked = True Then GoNext()
    End Sub

    Private Sub chkAnswer3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer3.Click
        chkAnswer1.Checked = False
        chkAnswer2.Checked = False
        chkAnswer4.Checked = False
        chkAnswer5.Checked = False
        chkAnswer6.Checked = False

        If chkAnswer3.Checked = True Then GoNext()
    End Sub

    Private Sub chkAnswer4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer4.Click
        chkAnswer1.Checked = False
        chkAnswer2.Checked = False
        chkAnswer3.Checked = False
        chkAnswer5.Checked = False
        chkAnswer6.Checked = False

        If chkAnswer4.Checked = True Then GoNext()
    End Sub

    Private Sub chkAnswer5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer5.Click
        chkAnswer1.Checked = False
        chkAnswer2.Checked = False
        chkAnswer3.Checked = False
        chkAnswer4.Checked = False
        chkAnswer6.Checked = False

        If chkAnswer5.Checked = True Then GoNext()
    End Sub

    Private Sub chkAnswer6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswer6.Click
        chkAnswer1.Checked = False
        chkAnswer2.Checked = False
        chkAnswer3.Checked = False
        chkAnswer4.Checked = False
        chkAnswer5.Checked = False

        If chkAnswer6.Checked = True Then GoNext()
    End Sub

    ''' <summary>
    ''' Each picNote handler looks up and shows the description for its own slot's note id in the
    ''' current language. The icon is visible only when that id is non-empty.
    ''' </summary>
    Private Sub picNote1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote1.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note1 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub picNote2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote2.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note2 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub picNote3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote3.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note3 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub picNote4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote4.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note4 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub picNote5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote5.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note5 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    Private Sub picNote6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNote6.Click

        Dim pconn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        pconn.Open()

        Dim DisplayText As String = GetOneValue(pconn, "note", "description", "note_key = '" + Replace(Note6 + userLanguage, "'", "''") + "'")
        Dim message As String = "LanveFen Optimizer"
        MsgBox(DisplayText, MsgBoxStyle.Information, message)

        pconn.Close()
        pconn.Dispose()

    End Sub

    ''' <summary>
    ''' The labels sit inside the panel. A tap on one reaches the panel on the device but the label
    ''' itself on the desktop, so the point is taken in panel coordinates, like the label bounds.
    ''' </summary>
    Private Sub panelQuestion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelQuestion.MouseUp, lblAnswer1.MouseUp, lblAnswer2.MouseUp, lblAnswer3.MouseUp, lblAnswer4.MouseUp, lblAnswer5.MouseUp, lblAnswer6.MouseUp
        For Each ctl As Control In panelQuestion.Controls
            ' The mouse point is relative to the sender. It is converted to screen coordinates,
            ' then to panel coordinates. For example, a tap at (5,5) on a label placed at (10,60)
            ' becomes (15,65), which lies inside that label's Bounds.
            If ctl.Bounds.Contains(panelQuestion.PointToClient(CType(sender, Control).PointToScreen(e.Location))) Then
                Dim message As String = "LanveFen Optimizer"
                ' Only the six overlay labels pop up their checkbox's full text. A point that
                ' falls on any other panel control shows nothing.
                If ctl Is lblAnswer1 Then
                    MsgBox(chkAnswer1.Text, MsgBoxStyle.Information, message)
                ElseIf ctl Is lblAnswer2 Then
                    MsgBox(chkAnswer2.Text, MsgBoxStyle.Information, message)
                ElseIf ctl Is lblAnswer3 Then
                    MsgBox(chkAnswer3.Text, MsgBoxStyle.Information, message)
                ElseIf ctl Is lblAnswer4 Then
                    MsgBox(chkAnswer4.Text, MsgBoxStyle.Information, message)
                ElseIf ctl Is lblAnswer5 Then
                    MsgBox(chkAnswer5.Text, MsgBoxStyle.Information, message)
                ElseIf ctl Is lblAnswer6 Then
                    MsgBox(chkAnswer6.Text, MsgBoxStyle.Information, message)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens frmTest as a separate window and leaves this form open.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim frm As New frmTest
        frm.Show()
    End Sub

    ''' <summary>
    ''' Each of the six CheckStateChanged handlers calls CheckNextArrow, so the forward arrow
    ''' follows the boxes, including the unticking done by DisplayAnswer and the click handlers.
    ''' </summary>
    Private Sub chkAnswer1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer1.CheckStateChanged
        CheckNextArrow()
    End Sub

    Private Sub chkAnswer2_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer2.CheckStateChanged
        CheckNextArrow()
    End Sub

    Private Sub chkAnswer3_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer3.CheckStateChanged
        CheckNextArrow()
    End Sub

    Private Sub chkAnswer4_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer4.CheckStateChanged
        CheckNextArrow()
    End Sub

    Private Sub chkAnswer5_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer5.CheckStateChanged
        CheckNextArrow()
    End Sub

    Private Sub chkAnswer6_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnswer6.CheckStateChanged
        CheckNextArrow()
    End Sub

    ''' <summary>
    ''' Hides picNext when no box is ticked and shows it when at least one is. A click on picNext
    ''' then repeats GoNext with the ticked answer.
    ''' </summary>
    Private Sub CheckNextArrow()
        If chkAnswer1.Checked = False And chkAnswer2.Checked = False And chkAnswer3.Checked = False And chkAnswer4.Checked = False And chkAnswer5.Checked = False And chkAnswer6.Checked = False Then
            picNext.Hide()
        Else
            picNext.Show()
        End If

    End Sub
End Class
