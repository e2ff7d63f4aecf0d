' Lets a tester view and edit the shared profile's answer string, its primary and secondary values
' and the global market code in text boxes. Values are copied into the boxes when the form loads
' and copied back only when Button1 is clicked, so edits made before that click leave the shared
' state unchanged. Each of the four boxes turns the keyboard control on while it has focus and off
' when it loses focus.
Partial Public Class frmTest

    ''' <summary>
    ''' Reads userProfile and userMarket from the general module, so those must be set before the
    ''' form is shown.
    ''' </summary>
    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load Test Data
        txtAnswer.Text = userProfile.Answers
        txtPrimary.Text = userProfile.Primary
        txtSecondary.Text = userProfile.Secondary
        txtMarket.Text = userMarket
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Convert Data back to values required by calculator
        userProfile.Answers = txtAnswer.Text
        userProfile.Primary = txtPrimary.Text
        userProfile.Secondary = txtSecondary.Text
        userMarket = txtMarket.Text
    End Sub

    Private Sub txtAnswer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnswer.GotFocus
        keyboard.Enabled = True
    End Sub

    Private Sub txtPrimary_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimary.GotFocus
        keyboard.Enabled = True
    End Sub

    Private Sub txtSecondary_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecondary.GotFocus
        keyboard.Enabled = True
    End Sub

    Private Sub txtMarket_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMarket.GotFocus
        keyboard.Enabled = True
    End Sub
    Private Sub txtMarket_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMarket.LostFocus
        keyboard.Enabled = False
    End Sub

    Private Sub txtAnswer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnswer.LostFocus
        keyboard.Enabled = False
    End Sub

    Private Sub txtPrimary_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimary.LostFocus
        keyboard.Enabled = False
    End Sub

    Private Sub txtSecondary_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecondary.LostFocus
        keyboard.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TestToTask()
    End Sub

    Private Sub TestToTask()

    End Sub
End Class
