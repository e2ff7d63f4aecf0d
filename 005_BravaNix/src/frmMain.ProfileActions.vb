' Handlers for the profile toolbar icons (email, delete, merge, edit, PDF), plus code that keeps
' the Detail grid's row checks and CheckBox1 in step. Most handlers branch on the MyProfilesView
' string. "List" reads checked rows from GridEX1, "Detail" reads them from GridEX2, and "Report"
' uses the General.currUUID, currCustomerID and currProfileID values directly. For each checked
' customer, the email and PDF handlers pick that customer's newest active profile from
' Profile_ds.Profile. They call CreatePDF, then either send an email or open Explorer. The delete,
' merge and edit handlers open a child form only when the matching form field is Nothing, then
' disable this form.
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Janus.Windows.GridEX

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds each selected customer's PDF and emails the customer's image file to the address
    ''' stored on the customer row. It stops at the first exception and logs it, so customers after
    ''' a failing one get no email.
    ''' </summary>
    Private Sub picEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEmail.Click
        Try
            ' Any value of MyProfilesView other than "List", "Detail" or "Report" makes this click
            ' do nothing.
            If MyProfilesView = "List" Then
                Dim FirstProfile As Boolean = True
                Dim TargetProfileCount As Integer = 0

                For i As Integer = 0 To GridEX1.RowCount - 1
                    If GridEX1.GetRow(i).IsChecked = True Then
                        FirstProfile = False
                        'Select from the lastest to the oldest.
                        Dim UUIDValue As String = General.currUUID
                        ' Cell index 1 of the grid row is taken as the CustomerID. This depends on
                        ' the grid's column order, and a non-numeric value throws on conversion.
                        Dim CustomerID As Integer = GridEX1.GetRow(i).Cells(1).Value
                        Dim CustomerUUIDView As New DataView(Me.Profile_ds.Profile)
                        ' The filter is built by string concatenation. For UUID "u1" and customer
                        ' 7 it reads UUID = 'u1' And CustomerID = '7' And RecordStatus <>
                        ' 'Inactive' And RecordStatus <> 'Delete'. Profiles marked Inactive or
                        ' Delete are never chosen.
                        CustomerUUIDView.RowFilter = "UUID = '" & UUIDValue & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'"
                        If CustomerUUIDView.Count > 0 Then
                            ' With the view sorted newest first, Item(0) is the latest profile.
                            ' For example, if a customer has profiles created on two days, the
                            ' later one's ProfileID is used. The sort must come before the Item(0)
                            ' read.
                            CustomerUUIDView.Sort = "CreateDateTime DESC"
                            Dim ProfileID As Integer = CustomerUUIDView.Item(0)("ProfileID")
                            ' FindByUUIDID returns Nothing when no customer matches, and reading
                            ' .Name then throws. The exception goes to the Catch below and is
                            ' logged.
                            Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Name
                            ' CreatePDF runs before Email, so any files it writes exist when the
                            ' attachment path is used.
                            CreatePDF(UUIDValue, CustomerID, ProfileID, CustomerName)
                            ' The attachment is found by customer name alone. For example, "Client
                            ' A" gives Documents\CaldeRo\Client A.jpg, so two customers with the
                            ' same name share one path.
                            Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\CaldeRo\" + CustomerName + ".jpg"
                            Dim strProfileEmail As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Email
                            Dim SMTPServer As String = "EmailDemo@emaildemo.com"
                            Dim FromAddress As String = "EmailDemo@emaildemo.com"
                            Dim Subject As String = "LanveFen CaldeRo Skin Analyzer"
                            Dim strText As String = ""
                            Dim strCC As String = ""

                            ' Called with an empty body and an empty CC. TargetProfileCount counts
                            ' only customers that had an active profile, not every checked row.
                            Email(strProfileEmail, SMTPServer, FromAddress, Subject, strFileName, strText, strCC)
                            TargetProfileCount = TargetProfileCount + 1
                        End If
                    End If
                Next
                ' FirstProfile stays True only when no row was checked, which chooses message
                ' 0072. Message 0073 is for rows that were checked but where no customer had an
                ' active profile.
                If FirstProfile Then
                    MessageBox.Show(General.GetLanguage("0072"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    If TargetProfileCount = 0 Then
                        MessageBox.Show(General.GetLanguage("0073"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                End If
            ElseIf MyProfilesView = "Detail" Then
                ' Same steps as the List branch, but it reads GridEX2.
                Dim FirstProfile As Boolean = True
                Dim TargetProfileCount As Integer = 0
                FirstProfile = False
                For i As Integer = 0 To GridEX2.RowCount - 1
                    If GridEX2.GetRow(i).IsChecked = True Then
                        Dim UUIDValue As String = General.currUUID
                        Dim CustomerID As Integer = GridEX2.GetRow(i).Cells(1).Value
                        Dim CustomerUUIDView As New DataView(Me.Profile_ds.Profile)
                        CustomerUUIDView.RowFilter = "UUID = '" & UUIDValue & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'"
                        If CustomerUUIDView.Count > 0 Then
                            CustomerUUIDView.Sort = "CreateDateTime DESC"
                            Dim ProfileID As Integer = CustomerUUIDView.Item(0)("ProfileID")
                            Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Name
                            CreatePDF(UUIDValue, CustomerID, ProfileID, CustomerName)

                            Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\CaldeRo\" + CustomerName + ".jpg"
                            Dim strProfileEmail As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Email
                            Dim SMTPServer As String = "EmailDemo@emaildemo.com"
                            Dim FromAddress As String = "EmailDemo@emaildemo.com"
                            Dim Subject As String = "LanveFen CaldeRo Skin Analyzer"
                            Dim strText As String = ""
                            Dim strCC As String = ""

                            Email(strProfileEmail, SMTPServer, FromAddress, Subject, strFileName, strText, strCC)

                            TargetProfileCount = TargetProfileCount + 1
                        End If
                    End If
                Next
                If FirstProfile = True Then
                    MessageBox.Show(General.GetLanguage("0072"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    If TargetProfileCount = 0 Then
                        MessageBox.Show(General.GetLanguage("0073"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                End If
            ElseIf MyProfilesView = "Report" Then
                ' Report view acts on the single current customer and profile without filtering
                ' Profile_ds. The ProfileID comes straight from General.currProfileID.
                Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(General.currUUID, General.currCustomerID).Name
                CreatePDF(General.currUUID, General.currCustomerID, General.currProfileID, CustomerName)
                Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\CaldeRo\" + CustomerName + ".jpg"
                Dim strProfileEmail As String = Me.Customer_ds.Customer.FindByUUIDID(General.currUUID, General.currCustomerID).Email
                Dim SMTPServer As String = "EmailDemo@emaildemo.com"
                Dim FromAddress As String = "EmailDemo@emaildemo.com"
                Dim Subject As String = "LanveFen CaldeRo Skin Analyzer"
                Dim strText As String = ""
                Dim strCC As String = ""

                Email(strProfileEmail, SMTPServer, FromAddress, Subject, strFileName, strText, strCC)
            End If
        Catch ex As Exception
            ' Only the message is logged. No message box reports the failure to the user.
            Log("picEmail_click() error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the checked rows and hands that count to a delete form. The form opens only while
    ''' fDelete is Nothing, and the main form is disabled once it is shown. This handler has no Try
    ''' block.
    ''' </summary>
    Private Sub picDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDelete.Click
        If MyProfilesView = "List" Then
            Dim rowCount As Integer = 0
            For i As Integer = 0 To GridEX1.RowCount - 1
                If GridEX1.GetRow(i).IsChecked = True Then
                    rowCount = rowCount + 1
                End If
            Next
            If rowCount > 0 Then
                If fDelete Is Nothing Then
                    Dim fmDelete As New frmDelete
                    ' The count is the number of checked grid rows. Rows whose customer has no
                    ' active profile are still counted.
                    fmDelete.NumOfDeleteProfile = rowCount
                    fmDelete.Show()
                    Me.Enabled = False
                End If
            Else
                ' Nothing was checked, so message 0074 is shown and no form opens.
                MessageBox.Show(General.GetLanguage("0074"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        ElseIf MyProfilesView = "Detail" Then
            Dim rowCount As Integer = 0
            For i As Integer = 0 To GridEX2.RowCount - 1
                If GridEX2.GetRow(i).IsChecked = True Then
                    rowCount = rowCount + 1
                End If
            Next
            If rowCount > 0 Then
                If fDelete Is Nothing Then
                    Dim fmDelete As New frmDelete
                    fmDelete.NumOfDeleteProfile = rowCount
                    fmDelete.Show()
                    Me.Enabled = False
                End If
            Else
                MessageBox.Show(General.GetLanguage("0074"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        ElseIf MyProfilesView = "Report" Then
            If fDelete Is Nothing Then
                Dim frmDelete As New frmDelete
                ' Report view always passes 1, because it acts on the one displayed profile.
                frmDelete.NumOfDeleteProfile = 1
                frmDelete.Show()
                Me.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the merge form only when at least two rows are checked. For example, one checked row
    ''' shows message 0075. The new form is stored in fMerge, so a second click does nothing while
    ''' that field is set. Report view has no branch here.
    ''' </summary>
    Private Sub picMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMerge.Click
        If MyProfilesView = "List" Then
            Dim rowCount As Integer = 0
            For i As Integer = 0 To GridEX1.RowCount - 1
                If GridEX1.GetRow(i).IsChecked = True Then
                    rowCount = rowCount + 1
                End If
            Next
            ' Merging needs two or more profiles, so the threshold is two.
            If rowCount >= 2 Then
                If fMerge Is Nothing Then
                    fMerge = New frmMerge
                    fMerge.Show()
                    Me.Enabled = False
                End If
            Else
                MessageBox.Show(General.GetLanguage("0075"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        ElseIf MyProfilesView = "Detail" Then
            Dim rowCount As Integer = 0
            For i As Integer = 0 To GridEX2.RowCount - 1
                If GridEX2.GetRow(i).IsChecked = True Then
                    rowCount = rowCount + 1
                End If
            Next
            If rowCount >= 2 Then
                If fMerge Is Nothing Then
                    fMerge = New frmMerge
                    fMerge.Show()
                    Me.Enabled = False
                End If
            Else
                MessageBox.Show(General.GetLanguage("0075"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit form whatever the current view or selection. The fEditProfile field prevents
    ''' a second instance while it holds a form.
    ''' </summary>
    Private Sub picEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEdit.Click
        If fEditProfile Is Nothing Then

            fEditProfile = New frmEditProfile
            fEditProfile.Show()
            Me.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Creates PDFs for the selected customers and opens Explorer on the output folder. Explorer
    ''' opens at most once per click, after the loop, not once per customer.
    ''' </summary>
    Private Sub picPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPDF.Click
        Try
            If MyProfilesView = "List" Then
                Dim FirstProfile As Boolean = True
                Dim TargetProfileCount As Integer = 0

                For i As Integer = 0 To GridEX1.RowCount - 1
                    If GridEX1.GetRow(i).IsChecked = True Then
                        FirstProfile = False
                        'Select from the lastest to the oldest.
                        Dim UUIDValue As String = General.currUUID
                        Dim CustomerID As Integer = GridEX1.GetRow(i).Cells(1).Value
                        Dim CustomerUUIDView As New DataView(Me.Profile_ds.Profile)
                        CustomerUUIDView.RowFilter = "UUID = '" & UUIDValue & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'"
                        ' Checked rows whose customer has no active profile are skipped and not
                        ' counted.
                        If CustomerUUIDView.Count > 0 Then
                            CustomerUUIDView.Sort = "CreateDateTime DESC"
                            Dim ProfileID As Integer = CustomerUUIDView.Item(0)("ProfileID")
                            Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Name
                            CreatePDF(UUIDValue, CustomerID, ProfileID, CustomerName)
                            Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\"
                            TargetProfileCount = TargetProfileCount + 1
                        End If
                    End If
                Next
                ' Explorer is started only when at least one PDF was created, so an empty
                ' selection opens no window.
                If TargetProfileCount <> 0 Then
                    Dim strFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\"
                    ' The backslashes are replaced with forward slashes before the path is passed
                    ' to Explorer as its argument.
                    Process.Start("Explorer", strFolder.Replace("\", "/"))
                End If
                ' As with email, message 0204 is for no checked rows and 0205 is for checked rows
                ' with no active profile.
                If FirstProfile Then
                    MessageBox.Show(General.GetLanguage("0204"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    If TargetProfileCount = 0 Then
                        MessageBox.Show(General.GetLanguage("0205"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                End If
            ElseIf MyProfilesView = "Detail" Then
                Dim FirstProfile As Boolean = True
                Dim TargetProfileCount As Integer = 0
                FirstProfile = False
                For i As Integer = 0 To GridEX2.RowCount - 1
                    If GridEX2.GetRow(i).IsChecked = True Then
                        Dim UUIDValue As String = General.currUUID
                        Dim CustomerID As Integer = GridEX2.GetRow(i).Cells(1).Value
                        Dim CustomerUUIDView As New DataView(Me.Profile_ds.Profile)
                        CustomerUUIDView.RowFilter = "UUID = '" & UUIDValue & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'"
                        If CustomerUUIDView.Count > 0 Then
                            CustomerUUIDView.Sort = "CreateDateTime DESC"
                            Dim ProfileID As Integer = CustomerUUIDView.Item(0)("ProfileID")
                            Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(UUIDValue, CustomerID).Name
                            CreatePDF(UUIDValue, CustomerID, ProfileID, CustomerName)
                            Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\"
                            TargetProfileCount = TargetProfileCount + 1
                        End If

                    End If
                Next
                ' Same step as the List branch, using the count from GridEX2.
                If TargetProfileCount <> 0 Then
                    Dim strFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\"
                    Process.Start("Explorer", strFolder.Replace("\", "/"))
                End If
                If FirstProfile = True Then
                    MessageBox.Show(General.GetLanguage("0204"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    If TargetProfileCount = 0 Then
                        MessageBox.Show(General.GetLanguage("0205"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                End If
            ElseIf MyProfilesView = "Report" Then
                ' Report view makes the PDF for the current profile, then passes Explorer the
                ' customer's .jpg path rather than the folder.
                Dim CustomerName As String = Me.Customer_ds.Customer.FindByUUIDID(General.currUUID, General.currCustomerID).Name
                CreatePDF(General.currUUID, General.currCustomerID, General.currProfileID, CustomerName)

                Dim strFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\" & CustomerName & ".jpg"

                Process.Start("Explorer", strFileName.Replace("\", "/"))
            End If
        Catch ex As Exception
            Log("picEmail_click() error", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes CheckBox1 from the checks in GridEX2 after a click. All rows checked sets it, and
    ''' none or only some clears it.
    ''' </summary>
    Private Sub GridEX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX2.Click
        Dim rowCount As Integer = 0
        For i As Integer = 0 To GridEX2.RowCount - 1
            If GridEX2.GetRow(i).IsChecked = True Then
                rowCount = rowCount + 1
            End If
        Next
        ' An empty grid also lands here, because a row count of 0 gives a checked count of 0.
        If rowCount = 0 Then
            CheckBox1.Checked = False
        Else
            ' A non-zero count equal to RowCount means every row is checked. Setting CheckBox1
            ' raises CheckedChanged, which re-checks every row; they are already checked.
            If rowCount = GridEX2.RowCount Then
                CheckBox1.Checked = True
            Else
                ' With only some rows checked, StopChangeCheckStatus is set while CheckBox1 is
                ' cleared. This keeps CheckedChanged from unchecking every row. For example, with
                ' 2 of 3 checked, both checks stay. The flag is reset right after.
                StopChangeCheckStatus = True
                CheckBox1.Checked = False
                StopChangeCheckStatus = False
            End If
        End If

        If rowCount > 1 Then
            picMerge.Visible = False
        Else
            picMerge.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' When CheckBox1 changes in Detail view, every GridEX2 row is set to match it. It then
    ''' recounts the checked rows.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim rowCount As Integer
        ' The flag lets GridEX2_Click change the checkbox without wiping the user's partial
        ' selection. In List view the grid checks are never changed here.
        If MyProfilesView = "Detail" And StopChangeCheckStatus = False Then
            If CheckBox1.Checked Then
                For i As Integer = 0 To GridEX2.RowCount - 1
                    GridEX2.GetRow(i).IsChecked = True
                Next
            Else
                For i As Integer = 0 To GridEX2.RowCount - 1
                    GridEX2.GetRow(i).IsChecked = False
                Next
            End If
        End If

        ' The count is made after any bulk change, so it reflects the new check state.
        rowCount = 0
        For i As Integer = 0 To GridEX2.RowCount - 1
            If GridEX2.GetRow(i).IsChecked = True Then
                rowCount = rowCount + 1
            End If
        Next
        If rowCount > 1 Then
            picMerge.Visible = False
        Else
            picMerge.Visible = False
        End If
    End Sub

End Class
