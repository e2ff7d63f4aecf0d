''' <summary>
''' The program's main window. Its title is the one Sync.exe looks for. Each tab sets one job
''' going: the distributor settings and the customers; the imaging jobs add their own tab. Every
''' text comes from GetLanguage by the key held in the control's Tag.
''' </summary>
Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Friend, so that the imaging part can add its own tab to this control when the form loads.
    ''' </summary>
    Friend tabMain As New TabControl
    Friend tabDistributor As New TabPage
    Friend tabCustomer As New TabPage

    Friend txtDistributorID, txtDistName, txtMarketID, txtLanguageID, txtGWP, txtDistEmail, txtDistPhone As TextBox
    Friend chkDisplayID, chkDisplayGWP, chkDisplayEmail, chkDisplayPhone As CheckBox
    Friend lblUUID, lblDistStatus As Label
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach the click handlers.
    ''' </summary>
    Friend WithEvents cmdDistSave As Button

    Friend txtCustomerID, txtCustName, txtCustPhone, txtCustEmail, txtPostalCode As TextBox
    Friend cboGender, cboFaceSide As ComboBox
    Friend lblPhoto, lblCustStatus As Label
    Friend WithEvents cmdCustLoad, cmdCustNew, cmdCustSave As Button

    Public Sub New()
        Me.Text = "LanveFen CaldeRo"
        ' Every control below is placed in fixed pixels to fit this 240 × 320 client area.
        Me.ClientSize = New Size(240, 320)
        tabMain.Dock = DockStyle.Fill
        tabDistributor.Tag = "0201"
        tabCustomer.Tag = "0202"
        tabMain.TabPages.Add(tabDistributor)
        tabMain.TabPages.Add(tabCustomer)
        Me.Controls.Add(tabMain)

        ' AddField moves y on by 24 per field, so the seven fields take y from 4 to 172. The
        ' checkboxes then sit at 192 and 214, the UUID at 240, and Save at 264.
        Dim y As Integer = 4
        txtDistributorID = AddField(tabDistributor, "0203", y)
        txtDistName = AddField(tabDistributor, "0204", y)
        txtMarketID = AddField(tabDistributor, "0205", y)
        txtLanguageID = AddField(tabDistributor, "0206", y)
        txtGWP = AddField(tabDistributor, "0207", y)
        txtDistEmail = AddField(tabDistributor, "0208", y)
        txtDistPhone = AddField(tabDistributor, "0209", y)
        AddLabel(tabDistributor, "0210", 4, y, 220)
        y += 20
        ' The checkboxes reuse their fields' keys, so each one shows the same text as its field's
        ' label.
        chkDisplayID = AddCheck(tabDistributor, "0203", 4, y)
        chkDisplayGWP = AddCheck(tabDistributor, "0207", 120, y)
        y += 22
        chkDisplayEmail = AddCheck(tabDistributor, "0208", 4, y)
        chkDisplayPhone = AddCheck(tabDistributor, "0209", 120, y)
        y += 26
        AddLabel(tabDistributor, "0212", 4, y, 80)
        ' A Nothing Tag is not a String, so ShowTexts never overwrites the UUID shown here.
        lblUUID = AddLabel(tabDistributor, Nothing, 84, y, 148)
        y += 24
        cmdDistSave = AddButton(tabDistributor, "0211", 4, y)
        lblDistStatus = AddLabel(tabDistributor, Nothing, 84, y + 4, 148)

        y = 4
        txtCustomerID = AddField(tabCustomer, "0213", y)
        ' Placed on the row below the ID box (y 28). y then moves on 28 more, to 56, for the next
        ' field.
        cmdCustLoad = AddButton(tabCustomer, "0218", 84, y)
        y += 28
        txtCustName = AddField(tabCustomer, "0204", y)
        cboGender = AddChoice(tabCustomer, "0214", y, "M", "F")
        txtCustPhone = AddField(tabCustomer, "0209", y)
        txtCustEmail = AddField(tabCustomer, "0208", y)
        cboFaceSide = AddChoice(tabCustomer, "0215", y, "L", "R")
        txtPostalCode = AddField(tabCustomer, "0216", y)
        ' Six rows of 24 from y 56 put the photo label at 200. New and Save then follow at 224,
        ' and the status label at 254.
        lblPhoto = AddLabel(tabCustomer, Nothing, 4, y, 228)
        y += 24
        cmdCustNew = AddButton(tabCustomer, "0217", 4, y)
        cmdCustSave = AddButton(tabCustomer, "0211", 84, y)
        y += 30
        lblCustStatus = AddLabel(tabCustomer, Nothing, 4, y, 228)
        lblCustStatus.Height = 40

        ' Runs after every control exists. The imaging tab is added later, in Load, and is given
        ' its texts there.
        ShowTexts(Me)
        ShowDistributor()
    End Sub

    ' Shows each control's text (tab pages' too) in the distributor's language.
    Private Sub ShowTexts(ByVal parent As Control)
        For Each c As Control In parent.Controls
            ' Only controls with a String Tag are changed. Text and combo boxes get no Tag, so
            ' their contents are never touched. The call recurses through tab pages into every
            ' nested control.
            If TypeOf c.Tag Is String Then c.Text = GetLanguage(CStr(c.Tag))
            ShowTexts(c)
        Next
    End Sub

    Private Sub ShowDistributor()
        txtDistributorID.Text = classDistributor.DistributorID
        txtDistName.Text = classDistributor.Name
        txtMarketID.Text = classDistributor.MarketID
        txtLanguageID.Text = classDistributor.LanguageID
        txtGWP.Text = classDistributor.GWP
        txtDistEmail.Text = classDistributor.Email
        txtDistPhone.Text = classDistributor.Phone
        ' Any value other than exactly "N", including an empty one, shows as checked.
        chkDisplayID.Checked = classDistributor.DisplayID <> "N"
        chkDisplayGWP.Checked = classDistributor.DisplayGWP <> "N"
        chkDisplayEmail.Checked = classDistributor.DisplayEmail <> "N"
        chkDisplayPhone.Checked = classDistributor.DisplayPhone <> "N"
        lblUUID.Text = classDistributor.UUID
    End Sub

    Private Sub cmdDistSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDistSave.Click
        classDistributor.DistributorID = txtDistributorID.Text
        classDistributor.Name = txtDistName.Text
        classDistributor.MarketID = txtMarketID.Text
        classDistributor.LanguageID = txtLanguageID.Text
        classDistributor.GWP = txtGWP.Text
        classDistributor.Email = txtDistEmail.Text
        classDistributor.Phone = txtDistPhone.Text
        classDistributor.DisplayID = If(chkDisplayID.Checked, "Y", "N")
        classDistributor.DisplayGWP = If(chkDisplayGWP.Checked, "Y", "N")
        classDistributor.DisplayEmail = If(chkDisplayEmail.Checked, "Y", "N")
        classDistributor.DisplayPhone = If(chkDisplayPhone.Checked, "Y", "N")
        ' The status is advanced before the write, so the record is stored with its new status.
        AdvanceStatus(classDistributor.RecordStatus, classDistributor.SyncStatus)
        classDistributor.UpdateDistributorInfo()
        classDistributor.SetUUID()
        ' A new instance replaces Distributor before the fields are refilled from
        ' classDistributor.
        Distributor = New classDistributor
        ShowDistributor()
        ' The texts are looked up again after the save, since the language ID may have changed.
        ShowTexts(Me)
        lblDistStatus.Text = GetLanguage("0222")
    End Sub

    ' A record saved while still New/NotReady is complete and New to the next sync; one synchronised
    ' before (Normal) is Updated. A profile is complete only once its analysis is saved.
    Private Shared Sub AdvanceStatus(ByRef record As String, ByRef sync As String, Optional ByVal complete As Boolean = True)
        ' For example, NewRecord/NotReady with complete True becomes Completed/NewRecord. The same
        ' pair with complete False stays as it is. Normal becomes Updated whatever the record
        ' status is.
        If complete And record = AllStatusClass.RecordStatus.NewRecord And sync = AllStatusClass.SyncStatus.NotReady Then
            record = AllStatusClass.RecordStatus.Completed
            sync = AllStatusClass.SyncStatus.NewRecord
        ElseIf sync = AllStatusClass.SyncStatus.Normal Then
            sync = AllStatusClass.SyncStatus.Updated
        End If
    End Sub

    Private Sub ShowCustomer()
        txtCustomerID.Text = classCustomer.ID.ToString
        txtCustName.Text = classCustomer.Name
        cboGender.Text = classCustomer.Gender
        txtCustPhone.Text = classCustomer.Phone
        txtCustEmail.Text = classCustomer.Email
        cboFaceSide.Text = classCustomer.FaceSide
        txtPostalCode.Text = classCustomer.PostalCode
        ' The label's key depends on whether the customer's photo file exists.
        lblPhoto.Text = GetLanguage(If(classCustomer.CheckPhotoFileExist(), "0219", "0220"))
    End Sub

    ' Takes the customer's fields from the screen once the phone number is one the code accepts.
    Private Function TakeCustomer() As Boolean
        ' The check comes before any field is copied, so rejected input leaves classCustomer's
        ' values as they were.
        If Not CheckPhoneNumber(txtCustPhone.Text) Then
            lblCustStatus.Text = GetLanguage("0221")
            Return False
        End If
        classCustomer.Name = txtCustName.Text
        classCustomer.Gender = cboGender.Text
        classCustomer.Phone = txtCustPhone.Text
        classCustomer.Email = txtCustEmail.Text
        classCustomer.FaceSide = cboFaceSide.Text
        classCustomer.PostalCode = txtPostalCode.Text
        Return True
    End Function

    Private Sub cmdCustNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCustNew.Click
        ' A new instance is made first, and TakeCustomer fills it from the screen.
        Customer = New classCustomer
        If Not TakeCustomer() Then Return
        ' A new customer is tied to the distributor ID currently held, not to the one typed on the
        ' distributor tab.
        classCustomer.DistributorID = classDistributor.DistributorID
        classCustomer.Add()
        ShowCustomer()
        lblCustStatus.Text = GetLanguage("0222")
    End Sub

    Private Sub cmdCustSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCustSave.Click
        If Not TakeCustomer() Then Return
        ' LastUpdate is stamped only here, on Save, not when a customer is added.
        classCustomer.LastUpdate = Now
        AdvanceStatus(classCustomer.RecordStatus, classCustomer.SyncStatus)
        classCustomer.UpdateCustomerRecord()
        ShowCustomer()
        lblCustStatus.Text = GetLanguage("0222")
    End Sub

    Private Sub cmdCustLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCustLoad.Click
        Customer = New classCustomer
        ' Val reads leading digits: "42abc" gives 42, while "" or "abc" gives 0. An ID still 0
        ' after loading is reported as not found.
        classCustomer.LoadCustomer(CInt(Val(txtCustomerID.Text)))
        If classCustomer.ID = 0 Then
            lblCustStatus.Text = GetLanguage("0223")
        Else
            ShowCustomer()
            lblCustStatus.Text = ""
        End If
    End Sub

    Private Function AddLabel(ByVal page As Control, ByVal key As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer) As Label
        ' Every label is 18 high. Callers that need more lines set Height afterwards.
        Dim l As New Label With {.Tag = key, .Location = New Point(x, y), .Size = New Size(width, 18)}
        page.Controls.Add(l)
        Return l
    End Function

    Private Function AddField(ByVal page As Control, ByVal key As String, ByRef y As Integer) As TextBox
        ' The label sits 3 pixels lower than the box so its text lines up with the box's text.
        AddLabel(page, key, 4, y + 3, 80)
        Dim t As New TextBox With {.Location = New Point(84, y), .Width = 148}
        page.Controls.Add(t)
        y += 24
        Return t
    End Function

    Private Function AddChoice(ByVal page As Control, ByVal key As String, ByRef y As Integer, ByVal ParamArray items() As String) As ComboBox
        AddLabel(page, key, 4, y + 3, 80)
        ' The default DropDown style lets a value be typed as well as picked, unlike the
        ' DropDownList combos on the imaging tab.
        Dim c As New ComboBox With {.Location = New Point(84, y), .Width = 60}
        c.Items.AddRange(items)
        page.Controls.Add(c)
        y += 24
        Return c
    End Function

    Private Function AddCheck(ByVal page As Control, ByVal key As String, ByVal x As Integer, ByVal y As Integer) As CheckBox
        ' 112 wide, so two checkboxes fit side by side, at x 4 and x 120.
        Dim c As New CheckBox With {.Tag = key, .Location = New Point(x, y), .Width = 112}
        page.Controls.Add(c)
        Return c
    End Function

    Private Function AddButton(ByVal page As Control, ByVal key As String, ByVal x As Integer, ByVal y As Integer) As Button
        Dim b As New Button With {.Tag = key, .Location = New Point(x, y), .Size = New Size(76, 22)}
        page.Controls.Add(b)
        Return b
    End Function
End Class
