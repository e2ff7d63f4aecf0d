' Handles the main form's profile-selector, view-switch, exit and print buttons. Selectors 4 to 6
' query the Jet database caldero.mdb for the current customer's active profiles, newest first, and
' pick the fourth, fifth or sixth. They hand that ID to LoadCustomerProfile through currProfileID
' and repaint the selector strip. The list grid GridEX1 and the detail grid GridEX2 switch places
' by z-order. Each switch copies the sort key, the first selection and the check marks across,
' sets MyProfilesView and records the choice in Setting.txt. Printing walks the checked rows of
' the grid that MyProfilesView names, resolves one active profile per customer from Profile_ds,
' and reads and overwrites the shared currUUID, currCustomerID and currProfileID fields along the
' way.
Imports BravaNix.General
Imports System.IO
Imports System

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the fourth-newest active profile of the current customer. Both queries take currUUID
    ''' as the bound parameter and currCustomerID as the key, so those shared fields must already be
    ''' set when the button is clicked.
    ''' </summary>
    Private Sub ProfileSelector4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector4.Click
        Dim MyDataSet As New DataSet
        Dim MyOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim MyConnection As New System.Data.OleDb.OleDbConnection
        Dim SQLCommand As String
        Dim myCustomerTable As DataTable
        Dim myProfileTable As DataTable

        ' The database file is looked up in the application folder, so caldero.mdb must sit in
        ' currAppPath and the Jet 4.0 OLE DB provider must be available for Open to succeed.
        MyConnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        MyConnection.Open()
        MyOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter()

        ' OleDb binds ? placeholders by position, so the parameter added below fills this one
        ' whatever name it is given.
        SQLCommand = "SELECT * FROM Customer where UUID = ? And ID = " & currCustomerID
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Customer")

        ' Rows marked Inactive or Delete are left out and the rest are sorted by CreateDateTime
        ' descending, so row index 0 is the newest active profile and index 3 the fourth newest.
        SQLCommand = "Select * from Profile where UUID = ? And CustomerID = " & currCustomerID & " And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete' order by CreateDateTime DESC"
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Profile")
        ' The connection can be closed before any row is read because Fill has already copied the
        ' results into MyDataSet.
        MyConnection.Close()

        myCustomerTable = MyDataSet.Tables("Customer")
        myProfileTable = MyDataSet.Tables("Profile")

        ' Selector 4 maps to row index 3. The handler relies on at least four active profiles:
        ' with only three (indexes 0 to 2), Rows(3) throws.
        currProfileID = CInt(myProfileTable.Rows(3)("ProfileID"))

        ' currProfileID is assigned first because LoadCustomerProfile runs with whatever value
        ' that shared field holds.
        Call LoadCustomerProfile()

        ' The chosen selector gets white text on the active image, and every other selector from 1
        ' to 6 gets black text on the inactive image. ProfileSelector0 is left untouched.
        Me.ProfileSelector1.ForeColor = Color.Black
        Me.ProfileSelector2.ForeColor = Color.Black
        Me.ProfileSelector3.ForeColor = Color.Black
        Me.ProfileSelector4.ForeColor = Color.White
        Me.ProfileSelector5.ForeColor = Color.Black
        Me.ProfileSelector6.ForeColor = Color.Black

        ' Each image goes through LoadReplacementImage so the previous bitmap is disposed as it is
        ' swapped out. ActiveProfile.jpg and InActiveProfile.jpg must exist in currAppPath.
        Me.ProfileSelector1.Image = LoadReplacementImage(Me.ProfileSelector1.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector2.Image = LoadReplacementImage(Me.ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector3.Image = LoadReplacementImage(Me.ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector4.Image = LoadReplacementImage(Me.ProfileSelector4.Image, currAppPath & "\ActiveProfile.jpg")
        Me.ProfileSelector5.Image = LoadReplacementImage(Me.ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector6.Image = LoadReplacementImage(Me.ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
    End Sub

    ''' <summary>
    ''' Same flow as selector 4, but it picks row index 4, the fifth-newest active profile, and
    ''' highlights ProfileSelector5.
    ''' </summary>
    Private Sub ProfileSelector5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector5.Click
        Dim MyDataSet As New DataSet
        Dim MyOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim MyConnection As New System.Data.OleDb.OleDbConnection
        Dim SQLCommand As String
        Dim myCustomerTable As DataTable
        Dim myProfileTable As DataTable

        MyConnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        MyConnection.Open()
        MyOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter()

        SQLCommand = "SELECT * FROM Customer where UUID = ? And ID = " & currCustomerID
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Customer")

        SQLCommand = "Select * from Profile where UUID = ? And CustomerID = " & currCustomerID & " And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete' order by CreateDateTime DESC"
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Profile")
        MyConnection.Close()

        myCustomerTable = MyDataSet.Tables("Customer")
        myProfileTable = MyDataSet.Tables("Profile")

        ' Relies on at least five active profiles; with newest-first ordering, index 4 is the
        ' fifth entry.
        currProfileID = CInt(myProfileTable.Rows(4)("ProfileID"))

        Call LoadCustomerProfile()

        Me.ProfileSelector1.ForeColor = Color.Black
        Me.ProfileSelector2.ForeColor = Color.Black
        Me.ProfileSelector3.ForeColor = Color.Black
        Me.ProfileSelector4.ForeColor = Color.Black
        Me.ProfileSelector5.ForeColor = Color.White
        Me.ProfileSelector6.ForeColor = Color.Black

        Me.ProfileSelector1.Image = LoadReplacementImage(Me.ProfileSelector1.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector2.Image = LoadReplacementImage(Me.ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector3.Image = LoadReplacementImage(Me.ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector4.Image = LoadReplacementImage(Me.ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector5.Image = LoadReplacementImage(Me.ProfileSelector5.Image, currAppPath & "\ActiveProfile.jpg")
        Me.ProfileSelector6.Image = LoadReplacementImage(Me.ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
    End Sub

    ''' <summary>
    ''' Same flow as selector 4, but it picks row index 5, the sixth-newest active profile, and
    ''' highlights ProfileSelector6.
    ''' </summary>
    Private Sub ProfileSelector6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector6.Click
        Dim MyDataSet As New DataSet
        Dim MyOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim MyConnection As New System.Data.OleDb.OleDbConnection
        Dim SQLCommand As String
        Dim myCustomerTable As DataTable
        Dim myProfileTable As DataTable

        MyConnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        MyConnection.Open()
        MyOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter()

        SQLCommand = "SELECT * FROM Customer where UUID = ? And ID = " & currCustomerID
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Customer")

        SQLCommand = "Select * from Profile where UUID = ? And CustomerID = " & currCustomerID & " And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete' order by CreateDateTime DESC"
        MyOleDbDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(SQLCommand, MyConnection)
        MyOleDbDataAdapter.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("UUID", currUUID))
        MyOleDbDataAdapter.Fill(MyDataSet, "Profile")
        MyConnection.Close()

        myCustomerTable = MyDataSet.Tables("Customer")
        myProfileTable = MyDataSet.Tables("Profile")

        ' Relies on at least six active profiles, otherwise Rows(5) throws.
        currProfileID = CInt(myProfileTable.Rows(5)("ProfileID"))

        Call LoadCustomerProfile()

        Me.ProfileSelector1.ForeColor = Color.Black
        Me.ProfileSelector2.ForeColor = Color.Black
        Me.ProfileSelector3.ForeColor = Color.Black
        Me.ProfileSelector4.ForeColor = Color.Black
        Me.ProfileSelector5.ForeColor = Color.Black
        Me.ProfileSelector6.ForeColor = Color.White

        Me.ProfileSelector1.Image = LoadReplacementImage(Me.ProfileSelector1.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector2.Image = LoadReplacementImage(Me.ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector3.Image = LoadReplacementImage(Me.ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector4.Image = LoadReplacementImage(Me.ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector5.Image = LoadReplacementImage(Me.ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
        Me.ProfileSelector6.Image = LoadReplacementImage(Me.ProfileSelector6.Image, currAppPath & "\ActiveProfile.jpg")
    End Sub

    ''' <summary>
    ''' Switches from the detail view to the list view. It carries the sort, the first selected row
    ''' and every check mark from GridEX2 over to GridEX1, then brings GridEX1 to the front. A click
    ''' while already in list view does nothing.
    ''' </summary>
    Private Sub picListViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picListViewButton.Click
        Dim TotalCheckCustomerNumber, i As Integer, SortInfo As Janus.Windows.GridEX.GridEXSortKey, SortDirection As Janus.Windows.GridEX.SortOrder, SortIndex As Integer, ss As StreamWriter

        If MyProfilesView = "List" Then
            Exit Sub
        End If

        ' Translates the detail grid's first sort column into the matching list column: 2 to 2, 3
        ' to 3, 6 to 4, 10 to 5 and 11 to 6, with any other column falling back to list column 0.
        ' For example, a detail grid sorted on column 10 gives a list sorted on column 5 in the
        ' same direction. SortKeys(0) must exist, so GridEX2 needs at least one sort key.
        SortIndex = 0
        If Me.GridEX2.RootTable.SortKeys(0).Column.Index = 2 Then SortIndex = 2
        If Me.GridEX2.RootTable.SortKeys(0).Column.Index = 3 Then SortIndex = 3
        If Me.GridEX2.RootTable.SortKeys(0).Column.Index = 6 Then SortIndex = 4
        If Me.GridEX2.RootTable.SortKeys(0).Column.Index = 10 Then SortIndex = 5
        If Me.GridEX2.RootTable.SortKeys(0).Column.Index = 11 Then SortIndex = 6

        SortDirection = Me.GridEX2.RootTable.SortKeys(0).SortOrder

        SortInfo = New Janus.Windows.GridEX.GridEXSortKey(Me.GridEX1.RootTable.Columns(SortIndex), SortDirection)
        ' Old keys are cleared first so the list grid ends with exactly one sort key.
        Me.GridEX1.RootTable.SortKeys.Clear()
        Me.GridEX1.RootTable.SortKeys.Add(SortInfo)

        ' Selection is carried by row position, so it lands on the same record only when both
        ' grids list the same rows in the same order.
        If Me.GridEX2.SelectedItems.Count > 0 Then
            Me.GridEX1.SelectedItems.Clear()
            Me.GridEX1.SelectedItems.Add(Me.GridEX2.SelectedItems(0).Position)
        End If

        'get current checkbox status 
        For i = 0 To Me.GridEX2.RowCount - 1
            ' Each list row is reset before copying, so rows unchecked in the detail view end up
            ' unchecked here too. The loop bound comes from GridEX2 while GridEX1 is indexed with
            ' it, so both grids are expected to hold the same number of rows.
            Me.GridEX1.GetRow(i).IsChecked = False
            If Me.GridEX2.GetRow(i).IsChecked Then Me.GridEX1.GetRow(i).IsChecked = True
        Next
        Me.GridEX1.Update()

        Me.picListViewButton.Image = LoadReplacementImage(Me.picListViewButton.Image, currAppPath & "\ListViewActive.jpg")
        Me.picDetailViewButton.Image = LoadReplacementImage(Me.picDetailViewButton.Image, currAppPath & "\DetailViewInactive.jpg")

        ' The grids are swapped by z-order only; neither grid's Visible property changes here.
        Me.GridEX1.BringToFront()
        Me.GridEX2.SendToBack()
        ' picPrint_Click reads MyProfilesView to choose which grid to print from, and the early
        ' exit above tests it.
        MyProfilesView = "List"
        Me.picEdit.Visible = False

        ' The select-all CheckBox1 is shown only in the detail view.
        Me.CheckBox1.Visible = False

        ' All profile selectors, including ProfileSelector0, are hidden in both grid views.
        Me.ProfileSelector0.Visible = False
        Me.ProfileSelector1.Visible = False
        Me.ProfileSelector2.Visible = False
        Me.ProfileSelector3.Visible = False
        Me.ProfileSelector4.Visible = False
        Me.ProfileSelector5.Visible = False
        Me.ProfileSelector6.Visible = False

        ' Counts checked rows after the copy above, so the count reflects the marks carried over
        ' from the detail view.
        TotalCheckCustomerNumber = 0
        For i = 0 To Me.GridEX1.RowCount - 1
            If Me.GridEX1.GetRow(i).IsChecked Then TotalCheckCustomerNumber = TotalCheckCustomerNumber + 1
        Next
        If TotalCheckCustomerNumber > 1 Then
            Me.picMerge.Visible = False
        Else
            Me.picMerge.Visible = False
        End If

        'save listview selection into file
        ss = File.CreateText(currAppPath & "\Setting.txt")
        ' File.CreateText recreates Setting.txt, so it holds just this one word. It is written
        ' last, so an exception earlier in the switch leaves the previous choice on disk.
        ss.WriteLine("List")
        ' Close flushes the line and releases the file.
        ss.Close()
    End Sub

    ''' <summary>
    ''' Mirror of picListViewButton_Click, copying from GridEX1 to GridEX2. It also sets the
    ''' select-all CheckBox1 to match the copied check marks.
    ''' </summary>
    Private Sub picDetailViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDetailViewButton.Click
        Dim TotalCheckCustomerNumber, i, SortIndex As Integer, SortInfo As Janus.Windows.GridEX.GridEXSortKey, SortDirection As Janus.Windows.GridEX.SortOrder, ss As StreamWriter

        If MyProfilesView = "Detail" Then
            Exit Sub
        End If

        ' Inverse of the list-view mapping: list column 2 to 2, 3 to 3, 4 to 6, 5 to 10 and 6 to
        ' 11, with any other column falling back to detail column 0. For example, a list sorted
        ' descending on column 4 gives a detail grid sorted descending on column 6.
        SortIndex = 0
        If Me.GridEX1.RootTable.SortKeys(0).Column.Index = 2 Then SortIndex = 2
        If Me.GridEX1.RootTable.SortKeys(0).Column.Index = 3 Then SortIndex = 3
        If Me.GridEX1.RootTable.SortKeys(0).Column.Index = 4 Then SortIndex = 6
        If Me.GridEX1.RootTable.SortKeys(0).Column.Index = 5 Then SortIndex = 10
        If Me.GridEX1.RootTable.SortKeys(0).Column.Index = 6 Then SortIndex = 11

        SortDirection = Me.GridEX1.RootTable.SortKeys(0).SortOrder

        SortInfo = New Janus.Windows.GridEX.GridEXSortKey(Me.GridEX2.RootTable.Columns(SortIndex), SortDirection)

        Me.GridEX2.RootTable.SortKeys.Clear()
        Me.GridEX2.RootTable.SortKeys.Add(SortInfo)

        ' As in the list switch, the selection moves by position, so the row orders of both grids
        ' must agree.
        If Me.GridEX1.SelectedItems.Count > 0 Then
            Me.GridEX2.SelectedItems.Clear()
            Me.GridEX2.SelectedItems.Add(Me.GridEX1.SelectedItems(0).Position)
        End If

        ' Here the bound comes from GridEX1 and GridEX2 is indexed with it, the reverse of the
        ' list handler.
        For i = 0 To Me.GridEX1.RowCount - 1
            Me.GridEX2.GetRow(i).IsChecked = False
            If Me.GridEX1.GetRow(i).IsChecked Then Me.GridEX2.GetRow(i).IsChecked = True
        Next
        Me.GridEX2.Update()

        Me.picListViewButton.Image = LoadReplacementImage(Me.picListViewButton.Image, currAppPath & "\ListViewInactive.jpg")
        Me.picDetailViewButton.Image = LoadReplacementImage(Me.picDetailViewButton.Image, currAppPath & "\DetailViewActive.jpg")
        Me.GridEX1.SendToBack()
        Me.GridEX2.BringToFront()
        MyProfilesView = "Detail"
        Me.picEdit.Visible = False
        ' CheckBox1 becomes visible in the detail view, and its Checked state is set below from
        ' the copied marks.
        Me.CheckBox1.Visible = True
        Me.ProfileSelector0.Visible = False
        Me.ProfileSelector1.Visible = False
        Me.ProfileSelector2.Visible = False
        Me.ProfileSelector3.Visible = False
        Me.ProfileSelector4.Visible = False
        Me.ProfileSelector5.Visible = False
        Me.ProfileSelector6.Visible = False

        ' Sets the select-all box from the count: none checked gives unchecked, every row checked
        ' gives checked. For example, 3 of 3 gives True, while 1 of 3 takes the mixed branch.
        TotalCheckCustomerNumber = 0
        For i = 0 To Me.GridEX2.RowCount - 1
            If Me.GridEX2.GetRow(i).IsChecked Then TotalCheckCustomerNumber = TotalCheckCustomerNumber + 1
        Next
        If TotalCheckCustomerNumber = 0 Then
            Me.CheckBox1.Checked = False
        ElseIf TotalCheckCustomerNumber = Me.GridEX2.RowCount Then
            Me.CheckBox1.Checked = True
        Else
            ' Only the mixed case raises StopChangeCheckStatus around the assignment and drops it
            ' straight after. When none or all rows are checked, the box's new state already
            ' agrees with the rows.
            StopChangeCheckStatus = True
            Me.CheckBox1.Checked = False
            StopChangeCheckStatus = False
        End If

        TotalCheckCustomerNumber = 0
        For i = 0 To Me.GridEX2.RowCount - 1
            If Me.GridEX2.GetRow(i).IsChecked Then TotalCheckCustomerNumber = TotalCheckCustomerNumber + 1
        Next
        If TotalCheckCustomerNumber > 1 Then
            Me.picMerge.Visible = False
        Else
            Me.picMerge.Visible = False
        End If

        'save listview selection into file
        ss = File.CreateText(currAppPath & "\Setting.txt")
        ' Records the detail view in Setting.txt, replacing the previous word.
        ss.WriteLine("Detail")
        ss.Close()
    End Sub

    ''' <summary>
    ''' Leaves the profile screen and restores the grid view named by LastViewStatus; any value
    ''' other than "List" restores the detail view. Unlike the view buttons, it leaves the sort,
    ''' selection and check marks as they are and does not write Setting.txt.
    ''' </summary>
    Private Sub picExitProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picExitProfile.Click
        Dim TotalCheckCustomerNumber As Integer, i As Integer

        If LastViewStatus = "List" Then
            'switch listview
            Me.picListViewButton.Image = LoadReplacementImage(Me.picListViewButton.Image, currAppPath & "\ListViewActive.jpg")
            Me.picDetailViewButton.Image = LoadReplacementImage(Me.picDetailViewButton.Image, currAppPath & "\DetailViewInactive.jpg")

            Me.GridEX1.BringToFront()
            Me.GridEX2.SendToBack()
            MyProfilesView = "List"

            Me.picMerge.Visible = False
            Me.picEdit.Visible = False

            Me.CheckBox1.Visible = False

            Me.ProfileSelector0.Visible = False
            Me.ProfileSelector1.Visible = False
            Me.ProfileSelector2.Visible = False
            Me.ProfileSelector3.Visible = False
            Me.ProfileSelector4.Visible = False
            Me.ProfileSelector5.Visible = False
            Me.ProfileSelector6.Visible = False

            ' picExitProfile hides itself and the two view buttons reappear, undoing the
            ' profile-screen layout.
            Me.picExitProfile.Visible = False
            Me.picListViewButton.Visible = True
            Me.picDetailViewButton.Visible = True

            TotalCheckCustomerNumber = 0
            For i = 0 To Me.GridEX1.RowCount - 1
                If Me.GridEX1.GetRow(i).IsChecked Then TotalCheckCustomerNumber = TotalCheckCustomerNumber + 1
            Next
            If TotalCheckCustomerNumber > 1 Then
                Me.picMerge.Visible = False
            Else
                Me.picMerge.Visible = False
            End If
        Else
            'switch Detailview
            Me.picListViewButton.Image = LoadReplacementImage(Me.picListViewButton.Image, currAppPath & "\ListViewInactive.jpg")
            Me.picDetailViewButton.Image = LoadReplacementImage(Me.picDetailViewButton.Image, currAppPath & "\DetailViewActive.jpg")
            Me.GridEX1.SendToBack()
            Me.GridEX2.BringToFront()
            MyProfilesView = "Detail"
            Me.picEdit.Visible = False
            ' The detail branch shows CheckBox1 but leaves its Checked state unchanged.
            Me.CheckBox1.Visible = True
            Me.ProfileSelector0.Visible = False
            Me.ProfileSelector1.Visible = False
            Me.ProfileSelector2.Visible = False
            Me.ProfileSelector3.Visible = False
            Me.ProfileSelector4.Visible = False
            Me.ProfileSelector5.Visible = False
            Me.ProfileSelector6.Visible = False
            Me.picExitProfile.Visible = False
            Me.picListViewButton.Visible = True
            Me.picDetailViewButton.Visible = True

            TotalCheckCustomerNumber = 0
            For i = 0 To Me.GridEX2.RowCount - 1
                If Me.GridEX2.GetRow(i).IsChecked Then TotalCheckCustomerNumber = TotalCheckCustomerNumber + 1
            Next
            If TotalCheckCustomerNumber > 1 Then
                Me.picMerge.Visible = False
            Else
                Me.picMerge.Visible = False
            End If
        End If

        ' plCustomerReport is hidden on both paths, after the grid layout has been restored.
        Me.plCustomerReport.Hide()
    End Sub

    ''' <summary>
    ''' Prints a skin report for each checked customer in the current grid, or for the already
    ''' loaded profile when MyProfilesView is "Report". ReloadHome is called at the end in every
    ''' case, and any other MyProfilesView value prints nothing but still reloads.
    ''' </summary>
    Private Sub picPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPrint.Click
        Dim MyProfileRecord As DataRow, IsCustomerDoNotHaveProfile As Boolean, ReportSucessNumber As Integer, i, j As Integer

        If Me.MyProfilesView = "List" Then 'Profile List
            'Verify each Customer ID
            IsCustomerDoNotHaveProfile = True
            ' IsCustomerDoNotHaveProfile really tracks whether any row is checked: it turns False
            ' on the first checked row, whether or not that customer has a profile.
            ' ReportSucessNumber counts the reports sent.
            ReportSucessNumber = 0
            For i = 0 To Me.GridEX1.RowCount - 1
                If Me.GridEX1.GetRow(i).IsChecked Then 'if select customer     
                    IsCustomerDoNotHaveProfile = False  'if customer have profile
                    ' Cell 0 holds the UUID and cell 1 the customer ID, and Integer.Parse throws
                    ' if cell 1 is not a whole number. These writes overwrite the shared fields,
                    ' so after the loop they hold the last checked customer's values.
                    currUUID = Me.GridEX1.GetRow(i).Cells(0).Text
                    currCustomerID = Integer.Parse(Me.GridEX1.GetRow(i).Cells(1).Text)

                    'find profile ID
                    currProfileID = 0
                    ' Scans the in-memory Profile_ds.Profile table rather than the database. Every
                    ' matching active row overwrites currProfileID, so the last match in table
                    ' order wins; for example, active rows with ProfileID 12 then 15 give 15.
                    For j = 0 To Me.Profile_ds.Profile.Rows.Count - 1
                        MyProfileRecord = Me.Profile_ds.Profile.Rows(j)
                        If (MyProfileRecord("UUID") = currUUID) And (MyProfileRecord("CustomerID") = currCustomerID) And _
                        (Not (MyProfileRecord("RecordStatus") = "Delete")) And (Not (MyProfileRecord("RecordStatus") = "Inactive")) Then
                            currProfileID = MyProfileRecord("ProfileID")
                        End If
                    Next

                    ' Zero serves as the not-found marker, so a profile whose ID is 0 is never
                    ' printed.
                    If currProfileID <> 0 Then  'Profile Found, so can print
                        Call PrintSkinReport(currUUID, currCustomerID, currProfileID)
                        ReportSucessNumber = ReportSucessNumber + 1
                    End If
                End If
            Next

            ' Picks the message: no checked row gives 0068, checked rows with none printed give
            ' 0069, and at least one print gives 0100. For example, two checked customers where
            ' only one has an active profile print once and show 0100.
            If IsCustomerDoNotHaveProfile Then 'no customer is selected
                'Action Error, Select Customer with Profile to print report
                MessageBox.Show(GetLanguage("0068"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ElseIf ReportSucessNumber = 0 Then 'no customer that is selected have profile
                MessageBox.Show(GetLanguage("0069"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show(GetLanguage("0100"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        ElseIf Me.MyProfilesView = "Detail" Then 'profile detail
            'Verify each Customer ID
            IsCustomerDoNotHaveProfile = True
            ReportSucessNumber = 0
            For i = 0 To Me.GridEX2.RowCount - 1
                If Me.GridEX2.GetRow(i).IsChecked Then 'if select customer     
                    IsCustomerDoNotHaveProfile = False  'if customer have profile
                    currUUID = Me.GridEX2.GetRow(i).Cells(0).Text
                    ' CInt converts through a numeric value, so unlike Integer.Parse in the list
                    ' branch it accepts text such as "12.0" and rounds fractional values.
                    currCustomerID = CInt(Me.GridEX2.GetRow(i).Cells(1).Text)

                    'find profile ID
                    currProfileID = 0
                    ' Same lookup as in the list branch, with the last matching active row
                    ' winning.
                    For j = 0 To Me.Profile_ds.Profile.Rows.Count - 1
                        MyProfileRecord = Me.Profile_ds.Profile.Rows(j)
                        If (MyProfileRecord("UUID") = currUUID) And (MyProfileRecord("CustomerID") = currCustomerID) And _
                        (Not (MyProfileRecord("RecordStatus") = "Delete")) And (Not (MyProfileRecord("RecordStatus") = "Inactive")) Then
                            currProfileID = MyProfileRecord("ProfileID")
                        End If
                    Next

                    If currProfileID <> 0 Then  'Profile Found, so can print
                        Call PrintSkinReport(currUUID, currCustomerID, currProfileID)
                        ReportSucessNumber = ReportSucessNumber + 1
                    End If
                End If
            Next

            If IsCustomerDoNotHaveProfile Then 'no customer is selected
                'Action Error, Select Customer with Profile to print report
                MessageBox.Show(GetLanguage("0068"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ElseIf ReportSucessNumber = 0 Then 'no customer that is selected have profile
                MessageBox.Show(GetLanguage("0069"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show(GetLanguage("0100"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        ElseIf Me.MyProfilesView = "Report" Then  'from profile form
            ' The report path prints with the shared IDs as the profile screen left them and shows
            ' the success message without checking them.
            Call PrintSkinReport(currUUID, currCustomerID, currProfileID)
            MessageBox.Show(GetLanguage("0100"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

        ' ReloadHome runs on every path, after any message box has been closed.
        Call ReloadHome()
    End Sub

    ''' <summary>
    ''' Loads an image from a file and disposes the image it replaces.
    ''' </summary>
    Private Function LoadReplacementImage(ByVal oldImage As Image, ByVal fileName As String) As Image
        ' The new image is loaded before the old one is disposed, so if FromFile throws on a
        ' missing or unreadable file, the control keeps its current image intact. Image.FromFile
        ' keeps the file open until the returned image is disposed.
        Dim newImage As Image = Image.FromFile(fileName)
        ' Callers must assign the result back to the control at once, because the old image cannot
        ' be drawn after it is disposed. A Nothing old image, as on a control's first assignment,
        ' is simply skipped.
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Return newImage
    End Function
End Class
