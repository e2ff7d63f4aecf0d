Imports System.Data.OleDb

''' <summary>
''' Editing the open profile (currUUID, currCustomerID, currProfileID): the customer's fields the
''' profile view shows and the profile's order fields. Save writes them to caldero.mdb with
''' LastUpdate = Now and SyncStatus "Updated" where it was "Normal" (the next sync sends such rows to
''' the device) and shows them in the profile view.
''' While open it is fEditProfile and fMain stays disabled; closing it gives fMain back.
''' </summary>
Public Class frmEditProfile
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdSave As New System.Windows.Forms.Button
    Friend WithEvents cmdClose As New System.Windows.Forms.Button
    ' The fields by table, and a box for each field: the ranking is a choice of the star counts
    ' the profile view draws (1 to 5), the others text boxes.
    Private ReadOnly Fields As New Dictionary(Of String, String()) From {{"Customer", {"Name", "Phone", "Email", "Ranking"}}, {"Profile", {"ADPOrder", "PlaceOrderItem"}}}
    Friend ReadOnly Boxes As New Dictionary(Of String, System.Windows.Forms.Control)
    Private ReadOnly Rows As New Dictionary(Of String, DataRow)

    Public Sub New()
        MyBase.New()
        Rows("Customer") = fMain.Customer_ds.Customer.FindByUUIDID(currUUID, currCustomerID)
        Rows("Profile") = fMain.Profile_ds.Profile.FindByUUIDProfileID(currUUID, currProfileID)
        Dim y As Integer = 10
        For Each table As String In Fields.Keys
            For Each field As String In Fields(table)
                Me.Controls.Add(New System.Windows.Forms.Label With {.Text = field, .ForeColor = System.Drawing.Color.White, .Location = New System.Drawing.Point(10, y + 3), .Size = New System.Drawing.Size(120, 20)})
                If field = "Ranking" Then
                    Dim choice As New System.Windows.Forms.ComboBox With {.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
                    choice.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
                    Boxes(field) = choice
                Else
                    Boxes(field) = New System.Windows.Forms.TextBox
                End If
                Boxes(field).Text = Rows(table)(field).ToString
                Boxes(field).Location = New System.Drawing.Point(140, y)
                Boxes(field).Size = New System.Drawing.Size(250, 20)
                Me.Controls.Add(Boxes(field))
                y += 28
            Next
        Next
        Me.cmdSave.Location = New System.Drawing.Point(90, y + 10)
        Me.cmdSave.Size = New System.Drawing.Size(100, 28)
        Me.cmdSave.Text = "Save"
        Me.cmdClose.Location = New System.Drawing.Point(210, y + 10)
        Me.cmdClose.Size = New System.Drawing.Size(100, 28)
        Me.cmdClose.Text = "Close"
        Me.BackColor = System.Drawing.Color.FromArgb(115, 140, 170)
        Me.ClientSize = New System.Drawing.Size(400, y + 50)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanveFen CaldeRo"
        Me.CancelButton = Me.cmdClose
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim cn As New OleDbConnection(dbConnStr)
        cn.Open()
        Try
            For Each table As String In Fields.Keys
                Dim row As DataRow = Rows(table)
                Dim cmd As New OleDbCommand("UPDATE " & table & " SET " & String.Join(" = ?, ", Fields(table)) & " = ?, LastUpdate = ?, SyncStatus = ? WHERE UUID = ? And " & If(table = "Customer", "ID", "ProfileID") & " = ?", cn)
                For Each field As String In Fields(table)
                    row(field) = Boxes(field).Text
                    cmd.Parameters.AddWithValue(field, Boxes(field).Text)
                Next
                row("LastUpdate") = Now
                If row("SyncStatus").ToString = "Normal" Then row("SyncStatus") = "Updated"
                cmd.Parameters.AddWithValue("LastUpdate", row("LastUpdate"))
                cmd.Parameters.AddWithValue("SyncStatus", row("SyncStatus"))
                cmd.Parameters.AddWithValue("UUID", currUUID)
                cmd.Parameters.AddWithValue("ID", If(table = "Customer", currCustomerID, currProfileID))
                cmd.ExecuteNonQuery()
            Next
        Finally
            cn.Close()
        End Try
        fMain.LoadCustomerProfile()
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmEditProfile_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        fEditProfile = Nothing
        fMain.Enabled = True
    End Sub

End Class
