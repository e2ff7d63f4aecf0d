''' <summary>
''' Merging customers: reached only through picMerge, which the program never shows.
''' While open it is fMerge and fMain stays disabled; closing it gives fMain back.
''' </summary>
Public Class frmMerge
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdClose As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.cmdClose.Location = New System.Drawing.Point(150, 90)
        Me.cmdClose.Size = New System.Drawing.Size(100, 28)
        Me.cmdClose.Text = "Close"
        Me.BackColor = System.Drawing.Color.FromArgb(115, 140, 170)
        Me.ClientSize = New System.Drawing.Size(400, 130)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanveFen CaldeRo"
        Me.CancelButton = Me.cmdClose
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmMerge_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        fMerge = Nothing
        fMain.Enabled = True
    End Sub

End Class
