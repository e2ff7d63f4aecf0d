' Builds a one-page skin analysis report for one distributor UUID, customer and profile, saves it
' as a JPEG and sends it to the printer. PrintSkinReport reads the distributor, customer and
' profile rows from the local Access database. It copies localized labels and field values into a
' dsImageReport row, then paints a 640x970 bitmap from those values and from graph images stored
' on disk. The bitmap is saved under My Documents\CaldeRo, and its path goes into
' TempJPGReportPath, which pd_PrintPage reads back while printing, so that field must be set
' before Print is called. After printing, PrintStatus becomes 'Y' in both the database and the
' in-memory Profile_ds table, and any exception along the way is logged and swallowed.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' No return value is assigned, so callers get nothing back; success or failure shows only as a
    ''' printed page or a log entry. Each of the three queries must return at least one row, or the
    ''' Rows(0) lookups below throw, and nothing is saved, printed or marked.
    ''' </summary>
    Private Function PrintSkinReport(ByVal thisUUID As String, ByVal thisCustomerID As Integer, ByVal thisProfileID As Integer)
        Try


            Dim tmpDS As New dsImageReport
            Dim tmpRow As dsImageReport.ImageRow
            Dim scoreInt As Integer
            Dim imageName As String
            Dim thisCustomerRow As System.Data.DataRow
            Dim thisDistributorRow As System.Data.DataRow
            Dim thisProfileRow As System.Data.DataRow
            Dim thisCustomerPhotoPath As String
            Dim customerPhotoDir As String

            ' Arial with sizes 22/12/12/12 is the default. MyFont is the customer-name title,
            ' MyFont2 the panel and field labels, MyFont3 the section header bars and MyFont4 the
            ' field values.
            Dim fontName As String = "Arial"
            Dim font1Size As Integer = 22
            Dim font2Size As Integer = 12
            Dim font3Size As Integer = 12
            Dim font4Size As Integer = 12

            ' Thai gets larger sizes (24/14/16/14) in Angsana New. The Chinese, Japanese and
            ' Korean IDs keep 22/12/12 but raise the header-bar font to 14. Any other LanguageID
            ' keeps the Arial defaults.
            If General.LanguageID = "th" Then
                fontName = "Angsana New"
                font1Size = 24
                font2Size = 14
                font3Size = 16
                font4Size = 14
            ElseIf General.LanguageID = "hk" Then
                fontName = "SimSun"
                font1Size = 22
                font2Size = 12
                font3Size = 14
                font4Size = 12
            ElseIf General.LanguageID = "ct" Then
                fontName = "SimSun"
                font1Size = 22
                font2Size = 12
                font3Size = 14
                font4Size = 12
            ElseIf General.LanguageID = "cn" Then
                fontName = "SimSun"
                font1Size = 22
                font2Size = 12
                font3Size = 14
                font4Size = 12
            ElseIf General.LanguageID = "jp" Then
                fontName = "MS PGothic"
                font1Size = 22
                font2Size = 12
                font3Size = 14
                font4Size = 12
            ElseIf General.LanguageID = "kr" Then
                fontName = "Gulim"
                font1Size = 22
                font2Size = 12
                font3Size = 14
                font4Size = 12
            End If

            Dim MyFont As Drawing.Font
            Dim MyFont2 As Drawing.Font
            Dim MyFont3 As Drawing.Font
            Dim MyFont4 As Drawing.Font
            Dim thisFontFamily As FontFamily
            Dim installed_fonts As New System.Drawing.Text.InstalledFontCollection

            Dim hasCorrectFont As Boolean = False

            ' An exact name match against every installed family. The loop does not stop early,
            ' but the result is only whether a match exists.
            For Each thisFontFamily In installed_fonts.Families
                If thisFontFamily.Name = fontName Then
                    hasCorrectFont = True
                End If
            Next
            ' A missing font ends the function before any database or file work, so no report is
            ' produced and PrintStatus stays unchanged.
            If Not hasCorrectFont Then
                MsgBox(General.GetLanguage("0193"), 0, "LanveFen CaldeRo")
                Exit Function
            End If


            MyFont = New Drawing.Font(fontName, font1Size, FontStyle.Bold)
            MyFont2 = New Drawing.Font(fontName, font2Size, FontStyle.Bold)
            MyFont3 = New Drawing.Font(fontName, font3Size, FontStyle.Bold)
            MyFont4 = New Drawing.Font(fontName, font4Size, FontStyle.Regular)

            'Report data
            tmpRow = tmpDS.Image.NewImageRow()

            Dim ds As DataSet = New DataSet
            ' The Using block closes the connection even if one of the Fill calls throws.
            Using myConnection As OleDbConnection = New OleDbConnection

            ' Jet 4.0 provider opening caldero.mdb in the application folder, the same database
            ' the status update at the end writes to.
            myConnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " + General.currAppPath + "\caldero.mdb"
            myConnection.Open()

            ' One adapter is reused for all three queries. Each Fill adds a separately named table
            ' to ds, and those names are used to fetch the rows below.
            Dim adapter As OleDbDataAdapter = New OleDbDataAdapter
            'Distributor
            Dim sqlString As String = "SELECT * FROM Distributor where UUID = ?"
            adapter.SelectCommand = New OleDbCommand(sqlString, myConnection)
            ' OleDb binds parameters by position, so this single Add fills the one "?" in the
            ' query. The integer IDs are appended directly into the SQL text.
            adapter.SelectCommand.Parameters.Add("UUID", thisUUID)
            adapter.Fill(ds, "Distributor")
            'Customer
            sqlString = "SELECT * FROM Customer where UUID = ? And ID = " & thisCustomerID
            adapter.SelectCommand = New OleDbCommand(sqlString, myConnection)
            adapter.SelectCommand.Parameters.Add("UUID", thisUUID)
            adapter.Fill(ds, "Customer")
            'Profile
            sqlString = "SELECT * FROM Profile where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
            adapter.SelectCommand = New OleDbCommand(sqlString, myConnection)
            adapter.SelectCommand.Parameters.Add("UUID", thisUUID)
            adapter.Fill(ds, "Profile")
            myConnection.Close()
            End Using

            ' Only the first row of each result is used. An empty result raises an exception here
            ' that goes to the Catch.
            thisDistributorRow = ds.Tables("Distributor").Rows(0)
            thisCustomerRow = ds.Tables("Customer").Rows(0)
            thisProfileRow = ds.Tables("Profile").Rows(0)

            'ADP
            tmpRow.LabelText1 = General.GetLanguage("0150") 'ADP Points
            tmpRow.LabelText2 = General.GetLanguage("0151") 'Discoloration Percentile
            tmpRow.LabelText3 = General.GetLanguage("0152") 'Lines and Wrinkles Percentile
            tmpRow.LabelText4 = General.GetLanguage("0153") 'Pores Percentile
            tmpRow.LabelText5 = General.GetLanguage("0154") 'Distributor Information
            tmpRow.LabelText6 = General.GetLanguage("0155") 'Distributor Name
            tmpRow.LabelText7 = General.GetLanguage("0156") 'Distributor ID
            tmpRow.LabelText8 = General.GetLanguage("0157") 'GWP Number
            tmpRow.LabelText9 = General.GetLanguage("0158") 'Email
            tmpRow.LabelText10 = General.GetLanguage("0159") 'Phone
            tmpRow.LabelText11 = General.GetLanguage("0160") 'Skin Analysis Date
            tmpRow.LabelText12 = General.GetLanguage("0161") 'Skin Analysis Results
            tmpRow.LabelText13 = General.GetLanguage("0162") 'Profile Information
            tmpRow.LabelText14 = General.GetLanguage("0163") 'Analyst Notes

            ' Each optional distributor field is shown only when its Display flag is exactly "Y".
            ' Otherwise an empty string is stored, so the bitmap draws a blank in that slot.
            tmpRow.Dis_Name = thisDistributorRow("Name")
            If thisDistributorRow("DisplayID") = "Y" Then
                tmpRow.Dis_ID = thisDistributorRow("DistributorID")
            Else
                tmpRow.Dis_ID = ""
            End If
            If thisDistributorRow("DisplayGWP") = "Y" Then
                tmpRow.Dis_GWP = thisDistributorRow("GWP")
            Else
                tmpRow.Dis_GWP = ""
            End If
            If thisDistributorRow("DisplayEmail") = "Y" Then
                tmpRow.Dis_Email = thisDistributorRow("Email")
            Else
                tmpRow.Dis_Email = ""
            End If
            ' A bare "@" is treated as no email. This check runs after the display flag, so it
            ' only matters when the email would be shown.
            If tmpRow.Dis_Email = "@" Then
                tmpRow.Dis_Email = ""
            End If
            If thisDistributorRow("DisplayPhone") = "Y" Then
                tmpRow.Dis_Phone = thisDistributorRow("Phone")
            Else
                tmpRow.Dis_Phone = ""
            End If

            tmpRow.CustomerName = thisCustomerRow("Name")
            tmpRow.Email = thisCustomerRow("Email")
            tmpRow.Phone = thisCustomerRow("Phone")
            tmpRow.TotalScore = thisProfileRow("scoreTotal")
            tmpRow.AnalysisDate = thisProfileRow("CreateDateTime")
            'MarketDesc
            tmpRow.Dis_Market = GetMarketDesc(thisDistributorRow("MarketID"))
            '#ADPOrder
            If thisProfileRow("ADPOrder") = "Y" Then
                ' The Yes/No text is fixed English, not localized through GetLanguage.
                tmpRow.Order = "Yes"
            Else
                tmpRow.Order = "No"
            End If
            '#WearMakeUp
            If thisProfileRow("WearMakeUp") = "Y" Then
                tmpRow.MakeUp = "Yes"
            Else
                tmpRow.MakeUp = "No"
            End If
            '#FaceSide
            If thisCustomerRow("FaceSide") = "L" Then
                ' Any value other than "L", including an empty one, becomes "Right".
                tmpRow.FaceSide = "Left"
            Else
                tmpRow.FaceSide = "Right"
            End If

            '#Market
            tmpRow.Dis_Market = GetMarketDesc(thisDistributorRow("MarketID"))


            'Recommended System
            tmpRow.RecommendedSystem = ""
            '#Notes
            If thisProfileRow("PrintNotes") = "---" Then
                ' "---" in PrintNotes is treated as no notes, so the notes box stays blank.
                tmpRow.Notes = ""
            Else
                tmpRow.Notes = thisProfileRow("PrintNotes")
            End If

            'Primary Skin Concern
            Dim lowestScore As Integer = thisProfileRow("scoreFinalDiscoloration")
            ' Keeps the lowest of the four final scores, using strict "<", so ties keep the
            ' earlier category. For example, Discoloration 40, Wrinkles 30, Texture 30 and Pores
            ' 50 give "Lines & Wrinkles", because Texture's 30 is not lower than 30.
            Dim primaryConcern As String = "Discoloration"
            If thisProfileRow("scoreFinalWrinkles") < lowestScore Then
                lowestScore = thisProfileRow("scoreFinalWrinkles")
                primaryConcern = "Lines & Wrinkles"
            End If
            If thisProfileRow("scoreFinalTexture") < lowestScore Then
                lowestScore = thisProfileRow("scoreFinalTexture")
                primaryConcern = "Texture"
            End If
            If thisProfileRow("scoreFinalPores") < lowestScore Then
                lowestScore = thisProfileRow("scoreFinalPores")
                primaryConcern = "Pore Size"
            End If
            tmpRow.PrimarySkinConcern = ""
            'Customer Sign in photo
            thisCustomerPhotoPath = General.currAppPath + "\CustomerFile\" & thisProfileRow("UUID") & "\" & thisProfileRow("CustomerID")
            customerPhotoDir = thisCustomerPhotoPath + "\" + "Photo.bmp"
            ' Falls back to test.jpg in the application folder when Photo.bmp is absent.
            ' customerPhotoDir is reused when drawing the header photo, so both the data row and
            ' the bitmap get the same image.
            If Not File.Exists(customerPhotoDir) Then
                customerPhotoDir = General.currAppPath + "\test.jpg"
            End If
            tmpRow.CustomerPhoto = GetImageData(customerPhotoDir)

            'Discoloration image



            scoreInt = thisProfileRow("scoreDiscoloration1")
            ' Chooses the discoloration graph with the lowest of the three scores, again with ties
            ' going to the lower index. For example, scores 55, 42 and 42 select discGraph2.bmp.
            ' imageName is reused later when drawing that panel.
            imageName = "discGraph1.bmp"
            If thisProfileRow("scoreDiscoloration2") < scoreInt Then
                scoreInt = thisProfileRow("scoreDiscoloration2")
                imageName = "discGraph2.bmp"
            End If
            If thisProfileRow("scoreDiscoloration3") < scoreInt Then
                scoreInt = thisProfileRow("scoreDiscoloration3")
                imageName = "discGraph3.bmp"
            End If
            ' GetImageData loads the file contents into the row. These image fields go only into
            ' tmpDS; the bitmap below draws from the files directly.
            tmpRow.DiscolorationImage = GetImageData(thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & imageName)

            'Lines and wrinkles image
            tmpRow.LinesWrinklesImage = GetImageData(thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "wrinkleGraph.bmp")
            'Texture image
            tmpRow.TextureImage = GetImageData(thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "textureGraph.bmp")
            'Pore image
            tmpRow.PoreImage = GetImageData(thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "PoresGraph.bmp")

            tmpRow.TextureSrcImage = GetImageData(thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "Texture.bmp")

            ' The filled row is added to tmpDS only after all fields are set.
            tmpDS.Image.Rows.Add(tmpRow)

            ' Records how far the folder and file preparation got, stepping from "0" to "4".
            Dim strWhichStep As String = "0"
            'Destination folder is "CaldeRo" under My Documents; it is created if missing.

            Dim diFolder As DirectoryInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\CaldeRo")
            ' DirectoryInfo.Create does nothing if the folder already exists, and here it is
            ' called only when it does not.
            strWhichStep = "1"
            'Does the path currently exist?
            If Not diFolder.Exists Then
                'Attempt to create the folder
                diFolder.Create()
            End If
            strWhichStep = "2"

            ' The file is named after the customer. Any earlier report with the same name is
            ' deleted first, so reprinting replaces it, and customers with identical names share
            ' one file.
            Dim JPGImagePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\CaldeRo\" + tmpRow.CustomerName + ".jpg"
            strWhichStep = "3"
            If File.Exists(JPGImagePath) Then
                File.Delete(JPGImagePath)
            End If
            strWhichStep = "4"

            ' Bitmap layout in pixels from the top: header band 5–135, first graph row 140–410,
            ' second graph row 415–685, distributor block 690–820, notes 825–955.
            Dim bitmap1 As Bitmap = New Bitmap(640, 970)
            Dim oGraphic As Graphics = Graphics.FromImage(bitmap1)
            Dim rectF1 As New Rectangle(0, 0, 640, 970)
            oGraphic.FillRectangle(System.Drawing.Brushes.White, rectF1)
            ' Each filled area is inset one pixel inside its outline, for example border 5..635
            ' and fill 6..634, so the blue border stays visible.
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 5, 630, 130)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(6, 6, 629, 129))
            'Photo
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 10, 10, 170, 120)
            ' The photo goes into the 169x119 area just inside the 170x120 frame at (10,10).
            DrawImageFile(oGraphic, customerPhotoDir, 11, 11, 169, 119)

            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 185, 10, 445, 120)
            oGraphic.FillRectangle(System.Drawing.Brushes.White, New Rectangle(186, 11, 444, 119))
            'Logo
            DrawImageFile(oGraphic, General.currAppPath + "\report_logo.bmp", 195, 20, 420, 50)

            'Customer Name            
            oGraphic.DrawString(tmpRow.CustomerName, MyFont, System.Drawing.Brushes.Gray, 200, 80)

            ' With Center alignment, the x passed to DrawString is the text's midpoint. 158 and
            ' 481 are roughly the centres of the 310-wide panels at x=5 and x=325.
            Dim drawFormat As New StringFormat
            drawFormat.Alignment = StringAlignment.Center

            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 140, 310, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(6, 141, 309, 19))
            oGraphic.DrawString(tmpRow.LabelText1, MyFont2, System.Drawing.Brushes.DarkBlue, 158, 142, drawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 160, 310, 250)

            ' The top-left panel, titled with LabelText1, shows textureGraph.bmp.
            Dim textureImage As String = thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "textureGraph.bmp"
            DrawImageFile(oGraphic, textureImage, 6, 161, 309, 249)

            'Discoloration Percentile            
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 325, 140, 310, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(326, 141, 309, 19))
            oGraphic.DrawString(tmpRow.LabelText2, MyFont2, System.Drawing.Brushes.DarkBlue, 481, 142, drawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 325, 160, 310, 250)

            ' Uses the same discoloration graph file chosen by lowest score earlier.
            Dim discImage As String = thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & imageName
            DrawImageFile(oGraphic, discImage, 326, 161, 309, 249)

            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 415, 310, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(6, 416, 309, 19))
            oGraphic.DrawString(tmpRow.LabelText3, MyFont2, System.Drawing.Brushes.DarkBlue, 158, 417, drawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 435, 310, 250)

            Dim wrinklesImage As String = thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "wrinkleGraph.bmp"
            DrawImageFile(oGraphic, wrinklesImage, 6, 436, 309, 249)

            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 325, 415, 310, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(326, 416, 309, 19))
            oGraphic.DrawString(tmpRow.LabelText4, MyFont2, System.Drawing.Brushes.DarkBlue, 481, 417, drawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 325, 435, 310, 250)

            Dim poresImage As String = thisCustomerPhotoPath + "\" & thisProfileRow("ProfileID") & "\" & "PoresGraph.bmp"
            DrawImageFile(oGraphic, poresImage, 326, 436, 309, 249)

            Dim leftDrawFormat As New StringFormat
            leftDrawFormat.Alignment = StringAlignment.Near

            Dim centerDrawFormat As New StringFormat
            ' Despite its name, this format uses Far alignment, so labels are right-justified
            ' inside their rectangles and end next to the value column.
            centerDrawFormat.Alignment = StringAlignment.Far

            'Distributor Information            
            'Dis_Name
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 690, 630, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(6, 691, 629, 19))
            oGraphic.DrawString(tmpRow.LabelText5, MyFont3, System.Drawing.Brushes.DarkBlue, 5, 692, leftDrawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 710, 630, 110)

            ' Left column: labels fill x 6–156 right-aligned, and values start at 157. The right
            ' column does the same with labels at 358–458 and values from 459.
            oGraphic.DrawString(tmpRow.LabelText6, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(6, 720, 150, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.Dis_Name, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(157, 720, 200, 20), leftDrawFormat)

            oGraphic.DrawString(tmpRow.LabelText7, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(6, 745, 150, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.Dis_ID, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(157, 745, 200, 20), leftDrawFormat)

            oGraphic.DrawString(tmpRow.LabelText8, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(6, 770, 150, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.Dis_GWP, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(157, 770, 450, 20), leftDrawFormat)

            oGraphic.DrawString(tmpRow.LabelText9, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(6, 795, 150, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.Dis_Email, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(157, 795, 450, 20), leftDrawFormat)

            oGraphic.DrawString(tmpRow.LabelText10, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(358, 720, 100, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.Dis_Phone, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(459, 720, 200, 20), leftDrawFormat)

            oGraphic.DrawString(tmpRow.LabelText11, MyFont2, System.Drawing.Brushes.DarkBlue, New RectangleF(358, 745, 100, 20), centerDrawFormat)
            oGraphic.DrawString(tmpRow.AnalysisDate, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(459, 745, 200, 20), leftDrawFormat)

            'Analyst Notes
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 825, 630, 20)
            oGraphic.FillRectangle(System.Drawing.Brushes.LightBlue, New Rectangle(6, 826, 629, 19))
            oGraphic.DrawString(tmpRow.LabelText14, MyFont3, System.Drawing.Brushes.DarkBlue, 5, 827, leftDrawFormat)
            oGraphic.DrawRectangle(System.Drawing.Pens.Blue, 5, 845, 630, 110)

            ' Notes wrap within 629 pixels of width. The rectangle is 1190 tall, so long notes run
            ' past the 110-pixel frame until the bitmap's bottom edge at 970 cuts them off.
            oGraphic.DrawString(tmpRow.Notes, MyFont4, System.Drawing.Brushes.DarkBlue, New RectangleF(6, 846, 629, 1190), leftDrawFormat)

            ' Drawing is finished here, so the Graphics object and all four fonts are released
            ' before the bitmap is saved.
            oGraphic.Dispose()
            MyFont.Dispose()
            MyFont2.Dispose()
            MyFont3.Dispose()
            MyFont4.Dispose()

            ' Saved as JPEG, then the bitmap is disposed, so the only thing left tied to the file
            ' is the path stored next.
            bitmap1.Save(JPGImagePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            bitmap1.Dispose()

            ' pd_PrintPage has no parameter for the image, so it reads this field; it must be set
            ' before pd.Print runs.
            TempJPGReportPath = JPGImagePath

            ' Prints to the default printer. Print raises PrintPage and returns when the job has
            ' been spooled.
            Dim pd As New PrintDocument()
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.Print()

            'Update profile print status
            Using thisconnection As OleDbConnection = New OleDbConnection
            ' The database status is written only after Print returns without an exception.
            Dim myStr As String
            thisconnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " + General.currAppPath + "\caldero.mdb"
            thisconnection.Open()

            ' Sets PrintStatus for the same UUID, profile and customer that were read at the
            ' start.
            myStr = "Update Profile Set PrintStatus = 'Y' Where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
            Dim cmd As OleDbCommand = New OleDbCommand(myStr, thisconnection)
            cmd.Parameters.Add("UUID", thisUUID)
            cmd.ExecuteNonQuery()
            thisconnection.Close()
            thisconnection.Dispose()
            End Using

            ' Updates the matching in-memory Profile row so the form shows the new status without
            ' a reload. If no row matches, FindBy returns Nothing, and the next line throws after
            ' the database update has already been committed.
            Dim tmpRowProfile As System.Data.DataRow = Me.Profile_ds.Profile.FindByUUIDProfileID(thisUUID, thisProfileID)
            'Recording net new status
            tmpRowProfile.Item("PrintStatus") = "Y"

        Catch ex As Exception
            ' Only a fixed description and ex.Message are logged; the exception itself is not
            ' rethrown.
            General.Log("frmMain.vb - PrintSkinReport() Description: PrintSkinReport Fail", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Prints the saved report image as a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
                            ByVal ev As  _
                            PrintPageEventArgs)
        Dim graphics As Graphics = ev.Graphics
        ' Bitmap(path) keeps the file open until disposed, so it is disposed right after drawing,
        ' leaving the next report free to delete and rewrite the file.
        Dim reportImage As New Bitmap(TempJPGReportPath)
        ' Printer graphics use hundredths of an inch by default, so the 640x970 image prints as
        ' 6.4 by 9.7 inches, offset 0.8 inches from the top-left.
        graphics.DrawImage(reportImage, 80, 80, 640, 970)
        reportImage.Dispose()
        ' Ends the job after this one page.
        ev.HasMorePages = False
    End Sub

End Class
