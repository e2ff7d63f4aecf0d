''' <summary>
''' Asks to confirm the deletion of NumOfDeleteProfile checked customers (or the open profile);
''' on Yes runs fMain.DeleteRecord. While open it is fDelete and fMain stays disabled.
''' </summary>
Public Class frmDelete
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller sets NumOfDeleteProfile before the form is shown, because only the Load handler
    ''' reads it; left at 0 it asks "Delete 0 record(s)?".
    ''' </summary>
    Public NumOfDeleteProfile As Integer = 0

    Friend WithEvents Label1 As New System.Windows.Forms.Label
    Friend WithEvents cmdYes As New System.Windows.Forms.Button
    Friend WithEvents cmdNo As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        ' The instance registers itself as fDelete as soon as it is built, and FormClosed clears
        ' it again.
        fDelete = Me
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Size = New System.Drawing.Size(380, 70)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdYes.Location = New System.Drawing.Point(90, 90)
        Me.cmdYes.Size = New System.Drawing.Size(100, 28)
        Me.cmdYes.Text = "Yes"
        Me.cmdNo.Location = New System.Drawing.Point(210, 90)
        Me.cmdNo.Size = New System.Drawing.Size(100, 28)
        Me.cmdNo.Text = "No"
        Me.BackColor = System.Drawing.Color.FromArgb(115, 140, 170)
        Me.ClientSize = New System.Drawing.Size(400, 130)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cmdYes, Me.cmdNo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanveFen CaldeRo"
        ' Both Enter and Escape press No, so only a click on Yes deletes anything.
        Me.AcceptButton = Me.cmdNo
        Me.CancelButton = Me.cmdNo
    End Sub

    Private Sub frmDelete_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Delete " & NumOfDeleteProfile & " record(s)?"
    End Sub

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        ' DeleteRecord runs while the dialog is still open and fMain is still disabled; the close
        ' comes after it returns.
        fMain.DeleteRecord()
        Me.Close()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing by Yes, No, Escape or the window's close box all ends here, which is what gives
    ''' control back to fMain.
    ''' </summary>
    Private Sub frmDelete_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        fDelete = Nothing
        fMain.Enabled = True
    End Sub

End Class
