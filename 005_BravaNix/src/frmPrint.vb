' Prints skin-analysis reports for the profiles of the current UUID. The user picks either the
' profiles marked 'NewRecord' or every profile marked 'N' or 'NewRecord'. The Load handler counts
' both groups from fMain's in-memory Profile table to offer the choices. The Print button then
' runs one of two batch loops that call PrintSkinReport once per profile. PrintSkinReport reads
' the Distributor, Customer and Profile rows from the Jet database, paints a 640 by 970 bitmap,
' saves it as a JPEG and prints it through pd_PrintPage, which reads the path from
' CurrTempJPGReportPath. After each successful report the loop sets PrintStatus to 'Y' in both the
' database and the in-memory table.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing

Public Class frmPrint
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by PrintSkinReport just before it calls PrintDocument.Print. pd_PrintPage loads the
    ''' image from this path, so it has to hold the newly saved JPEG before printing starts. It
    ''' stays empty until the first report is saved.
    ''' </summary>
    Public CurrTempJPGReportPath As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Localises the captions through GetLanguage, then counts the printable rows of
    ''' fMain.Profile_ds.Profile for currUUID. Only groups that have rows are offered as radio
    ''' buttons.
    ''' </summary>
    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds this form to the fMain's OwnedForms collection
        fMain.AddOwnedForm(Me)

        Label1.Text = GetLanguage("0037")
        Label2.Text = GetLanguage("0038")
        Label3.Text = GetLanguage("0039")
        Button3.Text = GetLanguage("0040")
        Button4.Text = GetLanguage("0041")


        ' This is the in-memory table shared with fMain. The print loops later write 'Y' into the
        ' same rows, so the counts shown here match what those loops will find.
        Dim myDataTable As DataTable = fMain.Profile_ds.Profile
        Dim iLoop As Integer
        Dim countPrinted As Integer
        Dim countUnPrinted As Integer

        'Records from the most recent sync
        countPrinted = 0
        ' Only rows of currUUID with PrintStatus 'NewRecord' that are not 'Inactive' are counted
        ' for the first option.
        For iLoop = 0 To myDataTable.Rows.Count - 1
            If (myDataTable.Rows(iLoop).Item("PrintStatus") = "NewRecord" And myDataTable.Rows(iLoop).Item("RecordStatus") <> "Inactive") And myDataTable.Rows(iLoop).Item("UUID") = currUUID Then
                countPrinted = countPrinted + 1
            End If
        Next

        'New - Not Print
        countUnPrinted = 0
        ' 'NewRecord' rows fall into both counts, so countUnPrinted is never smaller than
        ' countPrinted. For example, 2 'NewRecord' rows and 3 'N' rows give 2 and 5.
        For iLoop = 0 To myDataTable.Rows.Count - 1
            If (myDataTable.Rows(iLoop).Item("PrintStatus") = "N" Or myDataTable.Rows(iLoop).Item("PrintStatus") = "NewRecord") And myDataTable.Rows(iLoop).Item("RecordStatus") <> "Inactive" And myDataTable.Rows(iLoop).Item("UUID") = currUUID Then
                countUnPrinted = countUnPrinted + 1
            End If
        Next


        'If the customer list is empty, display a message and disable the print option.
        If countPrinted = 0 And countUnPrinted = 0 Then
            ' Both counts are zero only when no row qualifies at all, so Button3 is disabled and
            ' the caption is replaced.
            Label1.Text = GetLanguage("0099")
            Button3.Enabled = False
        Else
            ' A radio button and its label are made visible only when its count is above zero. The
            ' button text shows that count.
            If countPrinted > 0 Then
                RadioButton1.Text = CStr(countPrinted)
                RadioButton1.Visible = True
                Label2.Visible = True
            End If
            If countUnPrinted > 0 Then
                RadioButton2.Text = CStr(countUnPrinted)
                RadioButton2.Visible = True
                Label3.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by the PrintDocument created in PrintSkinReport. It draws the JPEG saved at
    ''' CurrTempJPGReportPath as the whole printout.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim g As Graphics = ev.Graphics
        ' The Using block disposes the Bitmap at the end of the page. This releases the file, so
        ' the next report for the same customer name can delete and rewrite it.
        Using reportImage As New Bitmap(CurrTempJPGReportPath)
            ' With the default printer page unit of hundredths of an inch, the 640 by 970 image is
            ' placed 0.8 inch from the top-left corner and is 6.4 by 9.7 inches. That is one unit
            ' per pixel of the bitmap PrintSkinReport paints.
            g.DrawImage(reportImage, 80, 80, 640, 970) 'Left,TOP,WIDTH,HEIGHT
        End Using

        ' Each report is exactly one page, so printing ends after this single call.
        ev.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Runs the batch loop that matches the checked radio button. If neither is checked, complete
    ''' stays False and nothing is printed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim complete As Boolean = False
        'determine selection and process based on that option.
        If RadioButton1.Checked = True And RadioButton2.Checked = False Then
            ' Selected only when RadioButton1 is checked and RadioButton2 is not.
            complete = PrintAllSyncUnPrinted()            'This one is for the most recent sync that haven't been printed
        ElseIf RadioButton2.Checked = True Then
            ' RadioButton2 wins whenever it is checked, whatever the state of RadioButton1.
            complete = PrintAllUnPrinted()                'This one is for all the new records
        End If

        ' The loops return False when any report failed or an exception occurred. In that case the
        ' form stays open, and the rows already marked 'Y' drop out of a later retry.
        If complete = True Then
            MessageBox.Show(GetLanguage("0100"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information) ' the report has been sent
            fMain.ReloadHome()
            fPrint = Nothing
            fMain.Enabled = True
            'Exit this form
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Cancel path. It does the same cleanup as a successful print but prints nothing and changes
    ''' no PrintStatus.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Reloads the home view, clears the fPrint reference and re-enables fMain before closing,
        ' so the main form is usable again.
        fMain.ReloadHome()
        fPrint = Nothing
        fMain.Enabled = True
        'Exit this form
        Me.Close()
    End Sub


    ''' <summary>
    ''' Prints every profile of currUUID whose PrintStatus is 'N' or 'NewRecord' and is neither
    ''' 'Delete' nor 'Inactive'. Returns True only when every report succeeded.
    ''' </summary>
    Private Function PrintAllUnPrinted() As Boolean
        ' Based on the condition, get the customer list (New Records and have never been printed) 
        Try
            ' The form stays disabled for the whole batch, so the buttons cannot start a second
            ' run while reports are printing.
            Me.Enabled = False
            Dim thisCustomerID As Integer
            Dim thisProfileID As Integer
            Dim dvCustomerList As DataView
            dvCustomerList = New DataView(fMain.Profile_ds.Profile)
            ' currUUID is placed inside the filter text between quotes. The other conditions match
            ' those PrintSkinReport's callers rely on for marking rows printed.
            dvCustomerList.RowFilter = "UUID = '" & currUUID & "' And (PrintStatus = 'N' Or PrintStatus = 'NewRecord') And RecordStatus <> 'Delete' And RecordStatus <> 'Inactive'"

            ' Fixed before the loop because successful rows leave the view while it runs, which
            ' shrinks dvCustomerList.Count.
            Dim Count As Integer = dvCustomerList.Count
            Dim iLoop As Integer
            Dim currCustomer As DataRowView
            Dim thisRow As DataRow
            Dim failed As Integer = 0
            For iLoop = 0 To Count - 1
                ' failed doubles as the read index. Example with rows A, B, C: A fails, so failed
                ' is 1 and the next pass reads index 1, which is B. B succeeds and leaves the view
                ' (A, C remain), so the third pass reads index 1 again, which is C. Three passes
                ' touch each row once.
                currCustomer = dvCustomerList.Item(failed)
                thisCustomerID = CInt(currCustomer.Item("CustomerID"))
                thisProfileID = CInt(currCustomer.Item("ProfileID"))

                '=================================================================================
                'Generate Final Report.
                '=================================================================================
                If Not CBool(PrintSkinReport(currUUID, thisCustomerID, thisProfileID)) Then
                    ' A failed report leaves PrintStatus unchanged, so the row stays in the view
                    ' at an index below failed and is not read again in this run.
                    failed = failed + 1
                    Continue For
                End If

                ' A new Jet connection to caldero.mdb is opened for each printed row. The UUID is
                ' passed as a positional parameter, and the integer IDs are written into the SQL
                ' text.
                Dim aConn As New OleDbConnection
                aConn.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; " _
                    & "Data Source = " & currAppPath & "\caldero.mdb"
                aConn.Open()
                Dim aSQL As String = "Update Profile Set PrintStatus = 'Y' Where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
                Dim myCmd As OleDbCommand = New OleDbCommand(aSQL, aConn)
                myCmd.Parameters.AddWithValue("@UUID", currUUID)
                myCmd.ExecuteNonQuery()
                aConn.Close()
                aConn.Dispose()
                ' Updating the in-memory row is what removes it from the DataView filter. Without
                ' this step the same row would stay at index failed and print again on the next
                ' pass.
                thisRow = fMain.Profile_ds.Profile.FindByUUIDProfileID(currUUID, thisProfileID)
                thisRow.Item("PrintStatus") = "Y"
            Next
            Me.Enabled = True
            ' True only when no report failed. Reports that did print have already been marked 'Y'
            ' either way.
            Return failed = 0
        Catch ex As Exception
            ' Any exception stops the rest of the batch. Rows printed before it keep their 'Y'
            ' status.
            System.Windows.Forms.MessageBox.Show(ex.Message, "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Enabled = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same loop as PrintAllUnPrinted but limited to rows whose PrintStatus is 'NewRecord'. Once a
    ''' row is marked 'Y' it drops out of this filter too.
    ''' </summary>
    Private Function PrintAllSyncUnPrinted() As Boolean
        ' Based on the condition, get the customer list (New Records from the most recent sync) 
        Try
            ' Disables the form for the batch so the buttons cannot be used until the loop ends.
            Me.Enabled = False
            Dim thisCustomerID As Integer
            Dim thisProfileID As Integer
            Dim dvCustomerList As DataView
            dvCustomerList = New DataView(fMain.Profile_ds.Profile)
            dvCustomerList.RowFilter = "UUID = '" & currUUID & "' And PrintStatus = 'NewRecord' And RecordStatus <> 'Delete' And RecordStatus <> 'Inactive'"

            Dim Count As Integer = dvCustomerList.Count
            Dim iLoop As Integer
            Dim currCustomer As DataRowView
            Dim thisRow As DataRow
            Dim failed As Integer = 0
            For iLoop = 0 To Count - 1
                ' Take the first row not yet skipped, as in PrintAllUnPrinted. Setting PrintStatus
                ' to 'Y' drops the row out of the 'NewRecord' filter, so the same index moves to the
                ' next profile; a row whose report failed is skipped. Count is fixed before the loop.
                currCustomer = dvCustomerList.Item(failed)
                thisCustomerID = CInt(currCustomer.Item("CustomerID"))
                thisProfileID = CInt(currCustomer.Item("ProfileID"))

                '=================================================================================
                'Generate Final Report.
                '=================================================================================
                If Not CBool(PrintSkinReport(currUUID, thisCustomerID, thisProfileID)) Then
                    ' As in the other loop, a failed report leaves the row unmarked and advances
                    ' the read index past it.
                    failed = failed + 1
                    Continue For
                End If

                Dim aConn As New OleDbConnection
                aConn.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; " _
                    & "Data Source = " & currAppPath & "\caldero.mdb"
                aConn.Open()
                Dim aSQL As String = "Update Profile Set PrintStatus = 'Y' Where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
                Dim myCmd As OleDbCommand = New OleDbCommand(aSQL, aConn)
                myCmd.Parameters.AddWithValue("@UUID", currUUID)
                myCmd.ExecuteNonQuery()
                aConn.Close()
                aConn.Dispose()
                ' Keeps the in-memory table in step with the database, which the DataView and the
                ' next Load both depend on.
                thisRow = fMain.Profile_ds.Profile.FindByUUIDProfileID(currUUID, thisProfileID)
                thisRow.Item("PrintStatus") = "Y"
            Next
            Me.Enabled = True
            Return failed = 0
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Enabled = True
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Has no declared return type, so it returns an Object holding True or False, and the callers
    ''' convert it with CBool. Every failure, including a missing font, an empty query result or a
    ''' file error, ends in a False return.
    ''' </summary>
    Private Function PrintSkinReport(ByVal thisUUID As String, ByVal thisCustomerID As Integer, ByVal thisProfileID As Integer)
        Dim step1 As String
        Try
            ' create reporting dataset
            Dim rpt As New dsImageReport
            ' A row of the dsImageReport dataset that collects the localised labels, field values
            ' and image bytes for one report.
            Dim rowReport As dsImageReport.ImageRow

            ' fill report with data
            Dim ds As DataSet
            Dim thisRow As DataRow
            Dim thisRowCustomer As DataRow
            Dim thisRowProfile As DataRow
            Dim fullPath As String
            Dim imageText As String

            'Initial Language
            Dim languageFont As String = "Arial"
            ' Arial at sizes 22/12/12/12 is the default. fontdlg1 is the customer name, fontdlg2
            ' the labels, fontdlg3 the section headings and fontdlg4 the values.
            Dim fontSizeBig As Integer = 22
            Dim fontSizeMid As Integer = 12
            Dim fontSizeSortBold As Integer = 12
            Dim fontSizeSort As Integer = 12

            ' Each listed LanguageID code selects another font. Only the 'th' code also changes
            ' the sizes; any other code keeps the Arial defaults.
            If LanguageID = "th" Then
                languageFont = "Angsana New"
                fontSizeBig = 24
                fontSizeMid = 14
                fontSizeSortBold = 16
                fontSizeSort = 14
            ElseIf LanguageID = "hk" Then
                languageFont = "SimSun"
                fontSizeBig = 22
                fontSizeMid = 12
                fontSizeSortBold = 14
                fontSizeSort = 12
            ElseIf LanguageID = "ct" Then
                languageFont = "SimSun"
                fontSizeBig = 22
                fontSizeMid = 12
                fontSizeSortBold = 14
                fontSizeSort = 12
            ElseIf LanguageID = "cn" Then
                languageFont = "SimSun"
                fontSizeBig = 22
                fontSizeMid = 12
                fontSizeSortBold = 14
                fontSizeSort = 12
            ElseIf LanguageID = "jp" Then
                languageFont = "MS PGothic"
                fontSizeBig = 22
                fontSizeMid = 12
                fontSizeSortBold = 14
                fontSizeSort = 12
            ElseIf LanguageID = "kr" Then
                languageFont = "Gulim"
                fontSizeBig = 22
                fontSizeMid = 12
                fontSizeSortBold = 14
                fontSizeSort = 12
            End If


            'Check if the font exists
            Dim collectionObj As New System.Drawing.Text.InstalledFontCollection
            ' FontExist becomes True if any installed family name equals languageFont exactly.
            Dim FontExist As Boolean = False
            Dim ffm As System.Drawing.FontFamily
            For Each ffm In collectionObj.Families
                If ffm.Name = languageFont Then
                    FontExist = True
                End If
            Next

            'If the font doesn't exist, popup a message and exit this function.
            If FontExist = False Then
                ' Returns before anything is queried or drawn, so the caller counts this profile
                ' as failed and leaves its PrintStatus unchanged.
                MsgBox(GetLanguage("0193"), MsgBoxStyle.OkOnly, "LanveFen CaldeRo")
                Return False
            End If

            Dim fontdlg1 As System.Drawing.Font = New System.Drawing.Font(languageFont, fontSizeBig, System.Drawing.FontStyle.Bold)
            Dim fontdlg2 As System.Drawing.Font = New System.Drawing.Font(languageFont, fontSizeMid, System.Drawing.FontStyle.Bold)
            Dim fontdlg3 As System.Drawing.Font = New System.Drawing.Font(languageFont, fontSizeSortBold, System.Drawing.FontStyle.Bold)
            Dim fontdlg4 As System.Drawing.Font = New System.Drawing.Font(languageFont, fontSizeSort, System.Drawing.FontStyle.Regular)


            '=====================================================================================
            'Prepare Data
            '=====================================================================================

            rowReport = rpt.Image.NewImageRow()

            ' Gets three tables from one connection: Distributor for the UUID, Customer for the
            ' UUID and ID, and Profile for the UUID, ProfileID and CustomerID.
            ds = New DataSet

            ' fill Distributor, Customer and Profile rows
            Dim oConn As New OleDbConnection
            oConn.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; " _
                & "Data Source = " & currAppPath & "\caldero.mdb"
            oConn.Open()

            Dim oAdapter As New OleDbDataAdapter
            Dim oSQL As String

            ' The same adapter is reused, with a new SelectCommand replacing the previous one
            ' before each Fill.
            oSQL = "SELECT * FROM Distributor where UUID = ?"
            oAdapter.SelectCommand = New OleDbCommand(oSQL, oConn)
            oAdapter.SelectCommand.Parameters.AddWithValue("@UUID", thisUUID)
            oAdapter.Fill(ds, "Distributor")

            oSQL = "SELECT * FROM Customer where UUID = ? And ID = " & thisCustomerID
            oAdapter.SelectCommand = New OleDbCommand(oSQL, oConn)
            oAdapter.SelectCommand.Parameters.AddWithValue("@UUID", thisUUID)
            oAdapter.Fill(ds, "Customer")

            'profile (where last profile is used to generate report)
            oSQL = "SELECT * FROM Profile where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
            oAdapter.SelectCommand = New OleDbCommand(oSQL, oConn)
            oAdapter.SelectCommand.Parameters.AddWithValue("@UUID", thisUUID)
            oAdapter.Fill(ds, "Profile")

            oConn.Close()

            ' Rows(0) throws when a query returned no rows. The Catch below turns that into a
            ' False result.
            thisRow = ds.Tables("Distributor").Rows(0)
            thisRowCustomer = ds.Tables("Customer").Rows(0)
            thisRowProfile = ds.Tables("Profile").Rows(0)


            rowReport.LabelText1 = GetLanguage("0150")
            rowReport.LabelText2 = GetLanguage("0151")
            rowReport.LabelText3 = GetLanguage("0152")
            rowReport.LabelText4 = GetLanguage("0153")
            rowReport.LabelText5 = GetLanguage("0154")
            rowReport.LabelText6 = GetLanguage("0155")
            rowReport.LabelText7 = GetLanguage("0156")
            rowReport.LabelText8 = GetLanguage("0157")
            rowReport.LabelText9 = GetLanguage("0158")
            rowReport.LabelText10 = GetLanguage("0159")
            rowReport.LabelText11 = GetLanguage("0160")
            rowReport.LabelText12 = GetLanguage("0161")
            rowReport.LabelText13 = GetLanguage("0162")
            rowReport.LabelText14 = GetLanguage("0163")


            rowReport.Dis_Name = CStr(thisRow.Item("Name"))
            ' Each distributor detail is shown only when its Display flag is 'Y'; otherwise an
            ' empty string is drawn in its place.
            If thisRow.Item("DisplayID") = "Y" Then
                rowReport.Dis_ID = CStr(thisRow.Item("DistributorID"))
            Else
                rowReport.Dis_ID = ""
            End If
            If thisRow.Item("DisplayGWP") = "Y" Then
                rowReport.Dis_GWP = CStr(thisRow.Item("GWP"))
            Else
                rowReport.Dis_GWP = ""
            End If
            If thisRow.Item("DisplayEmail") = "Y" Then
                rowReport.Dis_Email = CStr(thisRow.Item("Email"))
            Else
                rowReport.Dis_Email = ""
            End If
            ' An email stored as just "@" is treated as empty.
            If rowReport.Dis_Email = "@" Then
                rowReport.Dis_Email = ""
            End If
            If thisRow.Item("DisplayPhone") = "Y" Then
                rowReport.Dis_Phone = CStr(thisRow.Item("Phone"))
            Else
                rowReport.Dis_Phone = ""
            End If

            rowReport.CustomerName = CStr(thisRowCustomer.Item("Name"))
            rowReport.Email = CStr(thisRowCustomer.Item("Email"))
            rowReport.Phone = CStr(thisRowCustomer.Item("Phone"))
            ' scoreTotal and CreateDateTime are converted so they fit the typed report row.
            ' AnalysisDate is later printed through CStr.
            rowReport.TotalScore = CLng(thisRowProfile.Item("scoreTotal"))
            rowReport.AnalysisDate = CDate(thisRowProfile.Item("CreateDateTime"))

            'Market
            rowReport.Dis_Market = GetMarketDesc(CStr(thisRow.Item("MarketID")))

            'Order
            If (thisRowProfile.Item("ADPOrder")) = "Y" Then
                ' The stored 'Y' flags are mapped to "Yes"/"No", and any value other than 'Y'
                ' gives "No".
                rowReport.Order = "Yes"
            Else
                rowReport.Order = "No"
            End If

            ' Applying Make-Up   
            If (thisRowProfile.Item("WearMakeUp")) = "Y" Then
                rowReport.MakeUp = "Yes"
            Else
                rowReport.MakeUp = "No"
            End If

            'Face Side
            If (thisRowCustomer.Item("FaceSide")) = "L" Then
                ' Any FaceSide value other than "L" is shown as "Right".
                rowReport.FaceSide = "Left"
            Else
                rowReport.FaceSide = "Right"
            End If

            rowReport.Dis_Market = GetMarketDesc(CStr(thisRow.Item("MarketID")))
            rowReport.RecommendedSystem = ""

            ' A note stored as "---" is printed as an empty notes box.
            If thisRowProfile.Item("PrintNotes") = "---" Then
                rowReport.Notes = ""
            Else
                rowReport.Notes = thisRowProfile.Item("PrintNotes")
            End If


            'Primary Skin Concern
            Dim thisScore As Integer
            Dim thisName As String
            ' Finds the lowest of the four final scores. A later score replaces the current one
            ' only when it is strictly lower, so on a tie the earlier category in the order
            ' Discoloration, Wrinkles, Texture, Pores is kept.
            thisScore = CInt(thisRowProfile.Item("scoreFinalDiscoloration"))
            thisName = "Discoloration"
            If (thisRowProfile.Item("scoreFinalWrinkles")) < thisScore Then
                thisScore = CInt(thisRowProfile.Item("scoreFinalWrinkles"))
                thisName = "Lines & Wrinkles"
            End If
            If (thisRowProfile.Item("scoreFinalTexture")) < thisScore Then
                thisScore = CInt(thisRowProfile.Item("scoreFinalTexture"))
                thisName = "Texture"
            End If
            If (thisRowProfile.Item("scoreFinalPores")) < thisScore Then
                thisScore = CInt(thisRowProfile.Item("scoreFinalPores"))
                thisName = "Pore Size"
            End If
            rowReport.PrimarySkinConcern = ""


            '===============================================================================================
            ' get customer photo
            '===============================================================================================
            Dim fullPath1 As String = currAppPath & "\CustomerFile\" & thisRowProfile.Item("UUID") & "\" & thisRowProfile.Item("CustomerID")
            ' The photo is at CustomerFile\<UUID>\<CustomerID>\Photo.bmp under the app folder. If
            ' it is missing, test.jpg is used, and this path is also what the header draws.
            fullPath = fullPath1 & "\Photo.bmp"

            If Not File.Exists(fullPath) Then
                fullPath = currAppPath & "\test.jpg"
            End If
            rowReport.CustomerPhoto = GetImageData(fullPath)

            '===============================================================================================
            ' get discoloration
            '===============================================================================================

            Dim lowest As Integer

            ' Picks the discoloration graph with the lowest score, with ties kept by the lower
            ' number. For example, scores 40, 35, 35 select discGraph2.bmp. imageText is reused
            ' when drawing Picture 2.
            lowest = CInt(thisRowProfile.Item("scoreDiscoloration1"))
            imageText = "discGraph1.bmp"
            If thisRowProfile.Item("scoreDiscoloration2") < lowest Then
                lowest = CInt(thisRowProfile.Item("scoreDiscoloration2"))
                imageText = "discGraph2.bmp"
            End If
            If thisRowProfile.Item("scoreDiscoloration3") < lowest Then
                lowest = CInt(thisRowProfile.Item("scoreDiscoloration3"))
                imageText = "discGraph3.bmp"
            End If

            ' The per-profile graphs are in a subfolder named after the ProfileID, under the
            ' customer folder.
            rowReport.DiscolorationImage = GetImageData(fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\" & imageText)

            '===============================================================================================
            ' get wrinkle
            '===============================================================================================
            rowReport.LinesWrinklesImage = GetImageData(fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\wrinkleGraph.bmp")


            '===============================================================================================
            ' get texture
            '===============================================================================================
            rowReport.TextureImage = GetImageData(fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\textureGraph.bmp")


            '===============================================================================================
            ' get pores
            '===============================================================================================
            rowReport.PoreImage = GetImageData(fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\PoresGraph.bmp")


            '===============================================================================================
            ' get texture source
            '===============================================================================================
            rowReport.TextureSrcImage = GetImageData(fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\Texture.bmp")

            ' add rows to tables
            rpt.Image.Rows.Add(rowReport)

            '=====================================================================================
            'Paint the output to the image file
            '=====================================================================================

            step1 = "0"

            'Make sure the CaldeRo folder exists
            Dim OutDir As DirectoryInfo
            ' Personal is the user's Documents folder. The CaldeRo folder under it holds the
            ' report images.
            OutDir = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\CaldeRo")
            ' The Documents\CaldeRo folder is created on first use so the JPEG can be saved there.
            step1 = "1"
            If Not OutDir.Exists Then

                OutDir.Create() 'If OutputPath dosn't exists the create it
            End If

            step1 = "2"


            Dim ImageTempOutputPath As String

            ' The file is named after the customer, so a later report for a customer with the same
            ' name overwrites it.
            ImageTempOutputPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\CaldeRo\" & rowReport.CustomerName & ".jpg"

            step1 = "3"
            ' Any older file of that name is deleted before the new JPEG is saved.
            If File.Exists(ImageTempOutputPath) Then File.Delete(ImageTempOutputPath)

            step1 = "4"
            'Create a new bitmap with the proper image size and get the associated Graphics object for the bitmap
            Using trueImage As New Bitmap(640, 970)
            Using gfxImage As Graphics = Graphics.FromImage(trueImage)

            'DRAW BACKGROUND
            Dim LabelColor1 As System.Drawing.Color = System.Drawing.Color.LightBlue
            Dim LabelColor2 As System.Drawing.Color = System.Drawing.Color.White
            ' Paints the whole canvas white. The light-blue fills below then mark the header and
            ' the title bars.
            gfxImage.FillRectangle(New SolidBrush(LabelColor2), New Rectangle(0, 0, 640, 970))

            'DRAW BORDER
            gfxImage.DrawRectangle(Pens.Blue, 5, 5, 630, 130)    ' 1
            ' Each fill starts one pixel inside its blue border and is one pixel smaller, so the
            ' border line stays visible.
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(6, 6, 629, 129))
            gfxImage.DrawRectangle(Pens.Blue, 10, 10, 170, 120)   ' 6

            'DRAW PHOTO
            DrawImageFile(gfxImage, fullPath, 11, 11, 169, 119)
            ' The header holds the photo box on the left (10–180) and a white panel (185–630) with
            ' the logo and the customer name in gray under it.
            gfxImage.DrawRectangle(Pens.Blue, 185, 10, 445, 120)   ' 8
            gfxImage.FillRectangle(New SolidBrush(LabelColor2), New Rectangle(186, 11, 444, 119))
            DrawImageFile(gfxImage, currAppPath & "\report_logo.bmp", 195, 20, 420, 50)
            gfxImage.DrawString(rowReport.CustomerName, fontdlg1, New SolidBrush(System.Drawing.Color.Gray), 200, 80)

            'DRAW PICTURE 1
            Dim stringFormat As New StringFormat
            ' Centered text is placed at the midpoint of its bar. The left bars span 5–315 and the
            ' right bars 325–635, which gives x positions of 158 and 481.
            stringFormat.Alignment = StringAlignment.Center
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 140, 310, 20))  ' 2
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(6, 141, 309, 19))
            gfxImage.DrawString(rowReport.LabelText1, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), 158, 142, stringFormat)
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 160, 310, 250))   ' 3
            ' Picture 1 is the texture graph, Picture 2 the discoloration graph chosen above,
            ' Picture 3 wrinkles and Picture 4 pores. A missing file falls back to test.jpg before
            ' drawing.
            Dim texImagePath As String = fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\textureGraph.bmp"
            If Not File.Exists(texImagePath) Then texImagePath = currAppPath & "\test.jpg"
            DrawImageFile(gfxImage, texImagePath, 6, 161, 309, 249)

            'DRAW PICTURE 2
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(325, 140, 310, 20)) ' 4
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(326, 141, 309, 19))
            gfxImage.DrawString(rowReport.LabelText2, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), 481, 142, stringFormat)
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(325, 160, 310, 250)) ' 5
            Dim discImagePath As String = fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\" & imageText
            If Not File.Exists(discImagePath) Then discImagePath = currAppPath & "\test.jpg"
            DrawImageFile(gfxImage, discImagePath, 326, 161, 309, 249)

            'DRAW PICTURE 3
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 415, 310, 20))   ' 7
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(6, 416, 309, 19))
            gfxImage.DrawString(rowReport.LabelText3, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), 158, 417, stringFormat)
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 435, 310, 250))   ' 8
            Dim wrinImagePath As String = fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\wrinkleGraph.bmp"
            If Not File.Exists(wrinImagePath) Then wrinImagePath = currAppPath & "\test.jpg"
            DrawImageFile(gfxImage, wrinImagePath, 6, 436, 309, 249)

            'DRAW PICTURE 4
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(325, 415, 310, 20))  ' 9
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(326, 416, 309, 19))
            gfxImage.DrawString(rowReport.LabelText4, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), 481, 417, stringFormat)
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(325, 435, 310, 250)) ' 10
            Dim poreImagePath As String = fullPath1 & "\" & thisRowProfile.Item("ProfileID") & "\PoresGraph.bmp"
            If Not File.Exists(poreImagePath) Then poreImagePath = currAppPath & "\test.jpg"
            DrawImageFile(gfxImage, poreImagePath, 326, 436, 309, 249)

            '===============================================================================================
            ' add skin findings text
            '===============================================================================================
            Dim stringFormatLFT As New StringFormat
            stringFormatLFT.Alignment = StringAlignment.Near

            Dim stringFormatRHT As New StringFormat
            stringFormatRHT.Alignment = StringAlignment.Far

            ' The findings heading bar sits below the four pictures. The information box under it
            ' is 110 pixels high.
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 690, 630, 20))
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(6, 691, 629, 19))
            gfxImage.DrawString(rowReport.LabelText5, fontdlg3, New SolidBrush(System.Drawing.Color.DarkBlue), 5, 692, stringFormatLFT)

            '===============================================================================================
            '   add information
            '===============================================================================================
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 710, 630, 110))

            ' 1st col
            gfxImage.DrawString(rowReport.LabelText6, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(6, 720, 150, 20), stringFormatRHT)
            ' The labels are right-aligned in a fixed-width box and their values left-aligned just
            ' to the right of it, so the columns line up. The first column's labels are 150 wide
            ' and the second column's are 100 wide.
            gfxImage.DrawString(rowReport.Dis_Name, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(157, 720, 200, 20), stringFormatLFT)
            gfxImage.DrawString(rowReport.LabelText7, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(6, 745, 150, 20), stringFormatRHT)
            gfxImage.DrawString(rowReport.Dis_ID, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(157, 745, 200, 20), stringFormatLFT)
            gfxImage.DrawString(rowReport.LabelText8, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(6, 770, 150, 20), stringFormatRHT)
            gfxImage.DrawString(rowReport.Dis_GWP, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(157, 770, 450, 20), stringFormatLFT)
            gfxImage.DrawString(rowReport.LabelText9, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(6, 795, 150, 20), stringFormatRHT)
            gfxImage.DrawString(rowReport.Dis_Email, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(157, 795, 450, 20), stringFormatLFT)

            ' 2nd col
            gfxImage.DrawString(rowReport.LabelText10, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(358, 720, 100, 20), stringFormatRHT)
            ' The second column starts at x 358 and holds the distributor phone and the analysis
            ' date.
            gfxImage.DrawString(rowReport.Dis_Phone, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(459, 720, 200, 20), stringFormatLFT)
            gfxImage.DrawString(rowReport.LabelText11, fontdlg2, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(358, 745, 100, 20), stringFormatRHT)
            gfxImage.DrawString(CStr(rowReport.AnalysisDate), fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(459, 745, 200, 20), stringFormatLFT)

            ' notes
            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 825, 630, 20))
            gfxImage.FillRectangle(New SolidBrush(LabelColor1), New Rectangle(6, 826, 629, 19))
            gfxImage.DrawString(rowReport.LabelText14, fontdlg3, New SolidBrush(System.Drawing.Color.DarkBlue), 5, 827, stringFormatLFT)

            gfxImage.DrawRectangle(Pens.Blue, New Rectangle(5, 845, 630, 110))
            ' The notes are wrapped inside a box 629 wide. Anything below the canvas's 970-pixel
            ' height is cut off.
            gfxImage.DrawString(rowReport.Notes, fontdlg4, New SolidBrush(System.Drawing.Color.DarkBlue), New RectangleF(6, 846, 629, 1190), stringFormatLFT)

            gfxImage.Dispose()

            ' Saves as JPEG. This is the file pd_PrintPage reads back when it prints.
            trueImage.Save(ImageTempOutputPath, System.Drawing.Imaging.ImageFormat.Jpeg)

            trueImage.Dispose()
            End Using
            End Using

            ' The path is stored here because pd_PrintPage receives only the print event
            ' arguments.
            CurrTempJPGReportPath = ImageTempOutputPath


            ' A new PrintDocument with its own handler is created for each report. Print sends it
            ' to the default printer and raises PrintPage before it returns.
            Dim pd As Printing.PrintDocument = New Printing.PrintDocument
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.Print()
            Return True

        Catch ex As Exception
            ' Logs the message and returns False, so the calling loop counts the profile as failed
            ' and leaves it unmarked.
            Log("frmPrint.vb - PrintSkinReport() Description: PrintSkinReport Fail", ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads a whole image file into a byte array for the report row. A missing file is replaced by
    ''' test.jpg, and any read error is logged and gives Nothing.
    ''' </summary>
    Private Function GetImageData(ByVal fileName As String) As Byte()
        Try
            'If the file does not exist, change to a default picture.
            If Not File.Exists(fileName) Then
                ' The fallback is the same test.jpg that PrintSkinReport uses for missing
                ' pictures.
                fileName = currAppPath & "\test.jpg"
            End If

            ' ==================================================================
            ' open image file and read the data ( binary format )
            ' ==================================================================
            Dim b As BinaryReader
            ' Opened read-only, and the Using block closes the stream even when ReadBytes throws.
            Using f As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            b = New BinaryReader(f)

            ' The full stream length is read in one call. A length beyond Int32 makes Convert
            ' throw, which ends in the Catch and a Nothing result.
            Return b.ReadBytes(Convert.ToInt32(b.BaseStream.Length))
            End Using
        Catch ex As Exception
            ' The exception is logged only, and execution continues to the Nothing return.
            Log("frmPrint.vb - GetImageData() Description: GetImageData Fail", ex.Message)
        End Try

        Return Nothing
    End Function

    Private Function GetMarketDesc(ByVal ID As String) As String
        ' get the country name for the market key
        Dim ds As New DataSet
        ' Looks up the country name in the Country table of caldero_s.mdb, which is a different
        ' database from the one holding profiles.
        Dim oConn As New OleDbConnection
        oConn.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; " _
            & "Data Source = " & currAppPath & "\caldero_s.mdb"
        oConn.Open()
        Dim oAdapter As New OleDbDataAdapter
        Dim oSQL As String

        ' The key is passed as a parameter. Exceptions are not caught here but propagate to
        ' PrintSkinReport's Catch.
        oSQL = "SELECT * FROM Country where CountryKey = ?"
        oAdapter.SelectCommand = New OleDbCommand(oSQL, oConn)
        oAdapter.SelectCommand.Parameters.AddWithValue("@CountryKey", ID)
        oAdapter.Fill(ds, "Country")

        oConn.Close()


        ' Rows(0) throws when no country matches the key, and that makes the whole report fail.
        Return ds.Tables("Country").Rows(0).Item("CountryName")

    End Function

    ''' <summary>
    ''' Maps product codes 101 to 105 to fixed names. Any other code falls through without a Return,
    ''' so the function gives Nothing.
    ''' </summary>
    Private Function GetProductDesc(ByVal ID As String) As String

        If ID = "101" Then
            Return "180 Anti-Aging System"
        ElseIf ID = "102" Then
            Return "Tri-Phasic White System"
        ElseIf ID = "103" Then
            Return "Clear Action System"
        ElseIf ID = "104" Then
            Return "Nutricentials - Combination and Oily Skin"
        ElseIf ID = "105" Then
            Return "Nutricentials - Normal and Dry Skin"
        End If

    End Function

End Class
