' Opens a customer's report panel from a row double-clicked in either grid, and lets the user
' switch among that customer's active profiles. The double-click handlers count the customer's
' profiles in the in-memory Profile_ds, leaving out deleted and inactive ones. They put the newest
' into currProfileID and show one selector button per profile, up to six. LoadCustomerProfile
' reads currUUID, currCustomerID and currProfileID, which callers must set first, fills labels and
' images, and switches the form to the "Report" view. The selector click handlers query
' caldero.mdb for the same newest-first list, take the row matching their position, reload the
' report and mark their own button as active.
Imports OpenNETCF.Desktop.Communication
Imports System.Data.OleDb
Imports System.Web.Mail
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the newest active profile of the customer in the double-clicked GridEX1 row. Cells(1)
    ''' must hold the customer's numeric ID, because CType throws if it is empty or not numeric.
    ''' </summary>
    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Dim CustomerID As Integer
        Dim nCount As Integer
        Dim vProfile As DataView
        Dim rowFilter As String

        CustomerID = CType(GridEX1.GetRow.Cells(1).Value, System.Int32)
        ' LoadCustomerProfile and the ProfileSelector click handlers both read currCustomerID, so
        ' it must be set before either of them runs.
        currCustomerID = CustomerID : 'Keep it for store


        vProfile = New DataView(Profile_ds.Profile)
        ' Only rows for the current UUID and this customer are counted, and rows marked Delete or
        ' Inactive are skipped. This matches the WHERE clause that the selector handlers send to
        ' the database, so both see the same set of profiles.
        vProfile.RowFilter = "UUID = '" & currUUID & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Delete' And RecordStatus <> 'Inactive'"
        nCount = vProfile.Count
        If nCount > 0 Then
            ' Sorting newest first makes row 0 the latest profile. The selector handlers get the
            ' same order from ORDER BY CreateDateTime DESC, so ProfileSelector1 stands for row 0,
            ' ProfileSelector2 for row 1, and so on.
            vProfile.Sort = "CreateDateTime DESC"
            currProfileID = Integer.Parse(vProfile.Item(0).Item("ProfileID"))
            ' LoadCustomerProfile reads currProfileID, so the assignment above has to come first.
            LoadCustomerProfile()
            ' Selector N is shown when there are at least N profiles, and ProfileSelector0 is
            ' shown in every branch. For example, nCount = 3 shows selectors 0 to 3 and hides 4 to
            ' 6, so ProfileSelector3 (row 2) is clickable only when a third row exists. Profiles
            ' beyond the sixth get no button.
            If nCount = 1 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = False
                ProfileSelector3.Visible = False
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 2 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = False
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 3 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 4 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 5 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = True
                ProfileSelector6.Visible = False
            ElseIf nCount >= 6 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = True
                ProfileSelector6.Visible = True
            End If

            ' The newest profile was just loaded, so ProfileSelector1 gets white text and the
            ' active image while the others are marked inactive. This is the same marking that
            ' ProfileSelector1_Click applies.
            ProfileSelector1.ForeColor = Color.White
            ProfileSelector2.ForeColor = Color.Black
            ProfileSelector3.ForeColor = Color.Black
            ProfileSelector4.ForeColor = Color.Black
            ProfileSelector5.ForeColor = Color.Black
            ProfileSelector6.ForeColor = Color.Black

            ProfileSelector1.Image = LoadReplacementImage(ProfileSelector1.Image, currAppPath & "\ActiveProfile.jpg")
            ProfileSelector2.Image = LoadReplacementImage(ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector3.Image = LoadReplacementImage(ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector4.Image = LoadReplacementImage(ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector5.Image = LoadReplacementImage(ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector6.Image = LoadReplacementImage(ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
        Else
            ' When the customer has no active profile, nothing is loaded and the current view
            ' stays as it was; the user only sees the text GetLanguage returns for "0066".
            MessageBox.Show(GetLanguage("0066"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Performs the same steps as the GridEX1 handler, but for rows double-clicked in GridEX2. A
    ''' change to either handler needs the same change in the other.
    ''' </summary>
    Private Sub GridEX2_DoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        Dim CustomerID As Integer
        Dim nCount As Integer
        Dim vProfile As DataView
        Dim rowFilter As String

        CustomerID = CType(GridEX2.GetRow.Cells(1).Value, System.Int32)
        currCustomerID = CustomerID : 'Keep it for store

        vProfile = New DataView(Profile_ds.Profile)
        vProfile.RowFilter = "UUID = '" & currUUID & "' And CustomerID = '" & CustomerID & "' And RecordStatus <> 'Delete' And RecordStatus <> 'Inactive'"
        nCount = vProfile.Count
        If nCount > 0 Then
            vProfile.Sort = "CreateDateTime DESC"
            currProfileID = Integer.Parse(vProfile.Item(0).Item("ProfileID"))
            LoadCustomerProfile()
            If nCount = 1 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = False
                ProfileSelector3.Visible = False
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 2 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = False
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 3 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 4 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False
            ElseIf nCount = 5 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = True
                ProfileSelector6.Visible = False
            ElseIf nCount >= 6 Then
                ProfileSelector0.Visible = True
                ProfileSelector1.Visible = True
                ProfileSelector2.Visible = True
                ProfileSelector3.Visible = True
                ProfileSelector4.Visible = True
                ProfileSelector5.Visible = True
                ProfileSelector6.Visible = True
            End If

            ProfileSelector1.ForeColor = Color.White
            ProfileSelector2.ForeColor = Color.Black
            ProfileSelector3.ForeColor = Color.Black
            ProfileSelector4.ForeColor = Color.Black
            ProfileSelector5.ForeColor = Color.Black
            ProfileSelector6.ForeColor = Color.Black

            ProfileSelector1.Image = LoadReplacementImage(ProfileSelector1.Image, currAppPath & "\ActiveProfile.jpg")
            ProfileSelector2.Image = LoadReplacementImage(ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector3.Image = LoadReplacementImage(ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector4.Image = LoadReplacementImage(ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector5.Image = LoadReplacementImage(ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
            ProfileSelector6.Image = LoadReplacementImage(ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
        Else
            MessageBox.Show(GetLanguage("0066"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Fills the report panel for currUUID, currCustomerID and currProfileID, then switches the
    ''' form to the "Report" view. Rows are found by key in the in-memory Customer_ds and
    ''' Profile_ds. A key that is not there makes the Find call return Nothing, and the first field
    ''' read from that row then throws.
    ''' </summary>
    Public Sub LoadCustomerProfile()
        Dim distributorRow As DataRow
        Dim customerRow As DataRow
        Dim profileRow As DataRow
        Dim _Connection As OleDbConnection
        Dim _Command As OleDbDataAdapter
        Dim sqlQuery As String
        Dim tempDate As Date
        Dim tempScore As Integer
        Dim tempGraph As String
        Dim tempPath As String

        distributorRow = Distributor_ds.Distributor.FindByUUID(currUUID)
        customerRow = Customer_ds.Customer.FindByUUIDID(currUUID, currCustomerID)
        profileRow = Profile_ds.Profile.FindByUUIDProfileID(currUUID, currProfileID)

        lblCustomerName.Text = customerRow("Name")
        lblPhone.Text = customerRow("Phone")
        lblDistributorID.Text = customerRow("DistributorID")
        lblCustomerEmail.Text = customerRow("Email")
        ' An Email value of just "@" is shown as an empty label.
        If lblCustomerEmail.Text = "@" Then lblCustomerEmail.Text = ""

        tempDate = CType(profileRow.Item("CreateDateTime"), Date)
        ' Only the date part is kept before formatting, so the time of day never reaches lblDate.
        tempDate = CType(tempDate.Date, Date)
        lblDate.Text = FormattingDate(tempDate)
        ' Only "Y" in ADPOrder shows the reorder text. Any failure reading or comparing the
        ' column, such as a null value, falls into the Catch and leaves the label empty.
        Try
            If profileRow.Item("ADPOrder") = "Y" Then
                lblADP.Text = "Automatic Reorder"
            Else
                lblADP.Text = ""
            End If
        Catch ex As Exception
            lblADP.Text = ""
        End Try

        lblScore.Text = ""

        lblMostConcern.Text = ""
        Label12.Text = ""

        'load ranking
        If Val(customerRow.Item("Ranking")) = 1 Then
            PictureBox1.Image = LoadImageFile(currAppPath & "\star1.bmp")
        ElseIf Val(customerRow.Item("Ranking")) = 2 Then
            PictureBox1.Image = LoadImageFile(currAppPath & "\star2.bmp")
        ElseIf Val(customerRow.Item("Ranking")) = 3 Then
            PictureBox1.Image = LoadImageFile(currAppPath & "\star3.bmp")
        ElseIf Val(customerRow.Item("Ranking")) = 4 Then
            PictureBox1.Image = LoadImageFile(currAppPath & "\star4.bmp")
        ElseIf Val(customerRow.Item("Ranking")) = 5 Then
            PictureBox1.Image = LoadImageFile(currAppPath & "\star5.bmp")
        End If

        ' The customer photo sits at currAppPath\CustomerFile\<UUID>\<CustomerID>\Photo.bmp, one
        ' level above the per-profile folder used below.
        picCustomerPhoto.Image = LoadImageFile(currAppPath & "\CustomerFile\" & currUUID & "\" & currCustomerID.ToString & "\Photo.bmp")

        ' The discoloration graph shown is the one with the lowest of the three scores, and the
        ' strict < keeps the earlier graph on ties. For scores 40, 25, 25: 25 < 40 picks
        ' discGraph2, then 25 < 25 is false, so discGraph2 stays.
        tempScore = CType(profileRow.Item("scoreDiscoloration1"), Integer)
        tempGraph = "discGraph1.bmp"

        If profileRow.Item("scoreDiscoloration2") < tempScore Then
            tempScore = CType(profileRow.Item("scoreDiscoloration2"), Integer)
            tempGraph = "discGraph2.bmp"
        End If

        If profileRow.Item("scoreDiscoloration3") < tempScore Then
            tempScore = CType(profileRow.Item("scoreDiscoloration3"), Integer)
            tempGraph = "discGraph3.bmp"
        End If

        'load photo
        Try
            ' Per-profile graph images live in a folder named by currProfileID, inside the
            ' customer's folder.
            tempPath = currAppPath & "\CustomerFile\" & currUUID & "\" & currCustomerID.ToString & "\" & currProfileID.ToString
            'load discoloration photo
            PictureBox2.Image = Nothing
            ' All four boxes are cleared first so that, if a load throws partway, the boxes not
            ' yet reached show nothing instead of the previous profile's graphs. The empty Catch
            ' then lets the rest of the report still load.
            PictureBox3.Image = Nothing
            PictureBox5.Image = Nothing
            PictureBox6.Image = Nothing
            PictureBox2.Image = LoadImageFile(tempPath & "\" & tempGraph)
            PictureBox3.Image = LoadImageFile(tempPath & "\wrinkleGraph.bmp")
            PictureBox5.Image = LoadImageFile(tempPath & "\textureGraph.bmp")
            PictureBox6.Image = LoadImageFile(tempPath & "\PoresGraph.bmp")

        Catch ex As Exception

        End Try

        ' These four bars are collapsed to zero width on every load, whatever the profile holds.
        PictureBox9.Width = 0
        PictureBox67.Width = 0
        PictureBox64.Width = 0
        PictureBox65.Width = 0

        ' CType to String throws if PrintNotes holds a database null.
        Label30.Text = CType(profileRow.Item("PrintNotes"), String)

        picEdit.Visible = True
        picMerge.Visible = False
        CheckBox1.Visible = False
        ' LastViewStatus keeps the view to return to. It is updated only when arriving from a view
        ' other than the report, so reloading while the report is already open, as the selector
        ' clicks do, does not overwrite it with "Report".
        If MyProfilesView <> "Report" Then
            LastViewStatus = MyProfilesView
        End If
        MyProfilesView = "Report"
        ' The report panel is brought in front of both grids and plReports. The list and detail
        ' buttons get their inactive images and are hidden, leaving picExitProfile visible.
        plCustomerReport.BringToFront()
        GridEX1.SendToBack()
        GridEX2.SendToBack()
        plReports.SendToBack()
        picListViewButton.Image = LoadReplacementImage(picListViewButton.Image, currAppPath & "\ListViewInactive.jpg")
        picDetailViewButton.Image = LoadReplacementImage(picDetailViewButton.Image, currAppPath & "\DetailViewInactive.jpg")
        picExitProfile.Visible = True
        picListViewButton.Visible = False
        picDetailViewButton.Visible = False
        plCustomerReport.Show()
    End Sub

    ''' <summary>
    ''' Re-reads the customer's active profiles from caldero.mdb, newest first, and opens row 0.
    ''' This throws if the database holds no active profile for the customer.
    ''' </summary>
    Private Sub ProfileSelector1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector1.Click
        Dim _DS As New DataSet
        Dim _Command As System.Data.OleDb.OleDbDataAdapter
        Dim _Connection As OleDbConnection
        Dim _queryString As String
        Dim customerTable As DataTable
        Dim profileTable As DataTable

        _Connection = New OleDbConnection
        ' Jet 4.0 opens caldero.mdb in the application folder. The connection is opened on
        ' each click and closed after both fills.
        _Connection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        _Connection.Open()
        _Command = New OleDbDataAdapter

        ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls must stay
        ' in the same order as the placeholders: UUID first, then ID.
        _queryString = "SELECT * FROM Customer where UUID = ? And ID = ?"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("ID", currCustomerID)
        _Command.Fill(_DS, "Customer")

        ' This uses the same filter and newest-first order as the double-click DataView. Row
        ' indexes here therefore match the selector numbers shown there, as long as the database
        ' and Profile_ds hold the same profiles.
        _queryString = "Select * from Profile where UUID = ? And CustomerID = ? And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'" & " order by CreateDateTime DESC"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("CustomerID", currCustomerID)
        _Command.Fill(_DS, "Profile")
        ' The filled DataSet stays usable after the connection is closed, so the rows below need
        ' no open connection.
        _Connection.Close()

        customerTable = _DS.Tables("Customer")
        profileTable = _DS.Tables("Profile")

        ' Row 0 is the newest active profile, the same one the grid double-click opens.
        currProfileID = profileTable.Rows.Item(0).Item("ProfileID")
        LoadCustomerProfile()
        ' The clicked selector gets white text and the active image, and every other selector is
        ' set back to black text and the inactive image.
        ProfileSelector1.ForeColor = Color.White
        ProfileSelector2.ForeColor = Color.Black
        ProfileSelector3.ForeColor = Color.Black
        ProfileSelector4.ForeColor = Color.Black
        ProfileSelector5.ForeColor = Color.Black
        ProfileSelector6.ForeColor = Color.Black
        ProfileSelector1.Image = LoadReplacementImage(ProfileSelector1.Image, currAppPath & "\ActiveProfile.jpg")
        ProfileSelector2.Image = LoadReplacementImage(ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector3.Image = LoadReplacementImage(ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector4.Image = LoadReplacementImage(ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector5.Image = LoadReplacementImage(ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector6.Image = LoadReplacementImage(ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
    End Sub

    ''' <summary>
    ''' Opens the second-newest active profile (row 1). The double-click handlers show this button
    ''' only when they counted at least two profiles; with fewer rows in the database, Rows.Item(1)
    ''' throws.
    ''' </summary>
    Private Sub ProfileSelector2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector2.Click
        Dim _DS As New DataSet
        Dim _Command As System.Data.OleDb.OleDbDataAdapter
        Dim _Connection As OleDbConnection
        Dim _queryString As String
        Dim customerTable As DataTable
        Dim profileTable As DataTable

        _Connection = New OleDbConnection
        _Connection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        _Connection.Open()
        _Command = New OleDbDataAdapter

        ' Runs the same connection and queries as ProfileSelector1_Click; only the row index and
        ' the highlighted button differ.
        _queryString = "SELECT * FROM Customer where UUID = ? And ID = ?"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("ID", currCustomerID)
        _Command.Fill(_DS, "Customer")

        _queryString = "Select * from Profile where UUID = ? And CustomerID = ? And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'" & " order by CreateDateTime DESC"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("CustomerID", currCustomerID)
        _Command.Fill(_DS, "Profile")
        _Connection.Close()

        customerTable = _DS.Tables("Customer")
        profileTable = _DS.Tables("Profile")
        ' Row 1 is the second entry in the newest-first order.
        currProfileID = profileTable.Rows.Item(1).Item("ProfileID")
        LoadCustomerProfile()
        ' Only ProfileSelector2 is marked active here; the other five return to black text and the
        ' inactive image.
        ProfileSelector1.ForeColor = Color.Black
        ProfileSelector2.ForeColor = Color.White
        ProfileSelector3.ForeColor = Color.Black
        ProfileSelector4.ForeColor = Color.Black
        ProfileSelector5.ForeColor = Color.Black
        ProfileSelector6.ForeColor = Color.Black
        ProfileSelector1.Image = LoadReplacementImage(ProfileSelector1.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector2.Image = LoadReplacementImage(ProfileSelector2.Image, currAppPath & "\ActiveProfile.jpg")
        ProfileSelector3.Image = LoadReplacementImage(ProfileSelector3.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector4.Image = LoadReplacementImage(ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector5.Image = LoadReplacementImage(ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector6.Image = LoadReplacementImage(ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
    End Sub

    ''' <summary>
    ''' Opens the third-newest active profile (row 2). The button is shown only when the
    ''' double-click count was at least three; with fewer database rows, Rows.Item(2) throws.
    ''' </summary>
    Private Sub ProfileSelector3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileSelector3.Click
        Dim _DS As New DataSet
        Dim _Command As System.Data.OleDb.OleDbDataAdapter
        Dim _Connection As OleDbConnection
        Dim _queryString As String
        Dim customerTable As DataTable
        Dim profileTable As DataTable

        _Connection = New OleDbConnection
        _Connection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
        _Connection.Open()
        _Command = New OleDbDataAdapter

        _queryString = "SELECT * FROM Customer where UUID = ? And ID = ?"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("ID", currCustomerID)
        _Command.Fill(_DS, "Customer")

        _queryString = "Select * from Profile where UUID = ? And CustomerID = ? And RecordStatus <> 'Inactive' And RecordStatus <> 'Delete'" & " order by CreateDateTime DESC"
        _Command.SelectCommand = New OleDbCommand(_queryString, _Connection)
        _Command.SelectCommand.Parameters.AddWithValue("UUID", currUUID)
        _Command.SelectCommand.Parameters.AddWithValue("CustomerID", currCustomerID)
        _Command.Fill(_DS, "Profile")
        _Connection.Close()

        customerTable = _DS.Tables("Customer")
        profileTable = _DS.Tables("Profile")

        ' Row 2 is the third entry in the newest-first order, counting from 0.
        currProfileID = profileTable.Rows.Item(2).Item("ProfileID")
        LoadCustomerProfile()
        ' Only ProfileSelector3 gets white text and the active image, so exactly one button looks
        ' selected after the reload.
        ProfileSelector1.ForeColor = Color.Black
        ProfileSelector2.ForeColor = Color.Black
        ProfileSelector3.ForeColor = Color.White
        ProfileSelector4.ForeColor = Color.Black
        ProfileSelector5.ForeColor = Color.Black
        ProfileSelector6.ForeColor = Color.Black
        ProfileSelector1.Image = LoadReplacementImage(ProfileSelector1.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector2.Image = LoadReplacementImage(ProfileSelector2.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector3.Image = LoadReplacementImage(ProfileSelector3.Image, currAppPath & "\ActiveProfile.jpg")
        ProfileSelector4.Image = LoadReplacementImage(ProfileSelector4.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector5.Image = LoadReplacementImage(ProfileSelector5.Image, currAppPath & "\InActiveProfile.jpg")
        ProfileSelector6.Image = LoadReplacementImage(ProfileSelector6.Image, currAppPath & "\InActiveProfile.jpg")
    End Sub

End Class
