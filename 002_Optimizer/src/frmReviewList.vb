' Lists saved profiles in a list view and, when one is picked, copies its fields into the shared
' userProfile and opens the question form at the first question. On load, the label text is read
' from the message table, the list is filled, and if no rows arrive a localized message is shown
' and the form closes. SELECT column order sets the sub-item indexes 1 to 4 that the selection
' handler reads back.
Imports System.Data.SqlServerCe

Public Class frmReviewList

    Private Sub frmReviewList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitScreen()
        ReviewList()
        Application.DoEvents()
        If lstReview.Items.Count = 0 Then
            ' The message key joins a fixed number with userLanguage, so each language has its own
            ' row.
            Dim responseval = GetOneValueDB("message", "message", "message_key='1036" & userLanguage & "'")
            MsgBox(responseval, 64, "LanveFen Optimizer")
            Me.Close()
        End If
    End Sub

    Private Sub InitScreen()
        Dim myCeConn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myCeConn.Open()

        Label2.Text = GetOneValue(myCeConn, "message", "alert_type", "message_key='1636" & userLanguage & "'")

        myCeConn.Close()
        myCeConn.Dispose()
    End Sub

    Private Sub ReviewList()
        Dim myCeConn As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        myCeConn.Open()

        ' Profiles come from the database named by profileDBConnStr, not from optimizer.sdf.
        Dim profilesConn As New SqlCeConnection(profileDBConnStr)
        profilesConn.Open()

        Dim sql As String = "SELECT profile_key, answers, note, prim_concern, sec_concern FROM profile " & _
                "ORDER BY profile_key"

        Dim cmdText As New SqlCeCommand(sql, profilesConn)

        lstReview.Items.Clear()

        Try
            Dim drAll As SqlCeDataReader = cmdText.ExecuteReader
            While drAll.Read()
                ' Column 0 becomes the item text and columns 1 to 4 become sub-items; reordering
                ' the SELECT would shift the fields the selection handler assigns.
                Dim lstItem As New ListViewItem(drAll.GetString(0))
                lstItem.SubItems.Add(drAll.GetString(1))
                lstItem.SubItems.Add(drAll.GetString(2))
                lstItem.SubItems.Add(drAll.GetString(3))
                lstItem.SubItems.Add(drAll.GetString(4))

                lstReview.Items.Add(lstItem)
            End While

        Catch e As SqlCeException
            ' Rows read before a failure stay in the list, so the load check only closes the form
            ' when none were read.
            Call general.DisplaySQLCEErrors(e)
        End Try

        myCeConn.Close()
        profilesConn.Close()

    End Sub

    Private Sub lstReview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReview.SelectedIndexChanged
        If lstReview.SelectedIndices.Count > 0 Then
            Application.DoEvents()
            ' Only the first selected row is used.
            Dim i As Integer = lstReview.SelectedIndices(0)
            userProfile.ProfileID = lstReview.Items(i).Text
            userProfile.CustomerID = ""
            userProfile.Answers = lstReview.Items(i).SubItems(1).Text
            userProfile.Note = lstReview.Items(i).SubItems(2).Text
            userProfile.Primary = lstReview.Items(i).SubItems(3).Text
            userProfile.Secondary = lstReview.Items(i).SubItems(4).Text
            userProfile.Market = userMarket
            userProfile.Language = userLanguage

            ' Prefix plus "001" points the question form at the first question.
            userQuestion = userProfilePrefix & "001"

            Me.Close()

            Dim s As New frmQuestion

            s.Show()
        End If

    End Sub


End Class
