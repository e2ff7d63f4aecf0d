' Renders one customer's analysis as a 640×970 bitmap and saves it as a JPEG in a CaldeRo folder
' under My Documents. CreatePDF reads the distributor, customer and profile rows from the local
' Access database and copies them into a dsImageReport.Image row together with localized labels.
' It then draws that row's text onto the bitmap along with the customer photo, the report logo and
' four graph bitmaps read from the customer's folder. GetImageData loads a file into a byte array
' for the row's image fields. Errors are logged through General.Log and not rethrown.
Imports Nusoap
Imports OpenNETCF.Desktop.Communication
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.Configuration
Imports System.Web.HttpUtility
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Needs General.LanguageID, General.currAppPath and the database rows for the given UUID,
    ''' customer and profile. The output file is named after thisCustomerName, so two customers with
    ''' the same name overwrite each other's report.
    ''' </summary>
    Private Function CreatePDF(ByVal thisUUID As String, ByVal thisCustomerID As Integer, ByVal thisProfileID As Integer, ByVal thisCustomerName As String)
        ' Records how far the setup before drawing got, so the inner Catch can log it. Once
        ' drawing starts it stays at "4".
        Dim CheckLine As String
        Try

            'define data
            Dim r_Level As Integer
            Dim r_Img As String
            Dim r_Distributor As DataRow
            Dim r_Customer As DataRow
            Dim r_Profile As DataRow

            Dim dsImage As New dsImageReport
            Dim di As dsImageReport.ImageRow

            Dim ds As DataSet
            Dim DBConn As OleDbConnection
            Dim DBCmd As OleDbDataAdapter
            Dim SQLstring As String
            Dim GraphRoot, CustomerImageRoot As String

            'setting fonts according to the language selected
            Dim TempFontName As String = "Arial"
            ' Defaults used when the language ID matches none of the cases below. Each case
            ' replaces the font family and all four sizes at once.
            Dim TitleFontSize As Integer = 22
            Dim HeaderFontSize As Integer = 12
            Dim NormalFontSize As Integer = 12
            Dim SmallFontSize As Integer = 12
            If General.LanguageID = "th" Then : TempFontName = "Angsana New" : TitleFontSize = 24 : HeaderFontSize = 14 : NormalFontSize = 16 : SmallFontSize = 14 : End If
            If General.LanguageID = "hk" Then : TempFontName = "SimSun" : TitleFontSize = 22 : HeaderFontSize = 12 : NormalFontSize = 14 : SmallFontSize = 12 : End If 'TradChinese
            If General.LanguageID = "ct" Then : TempFontName = "SimSun" : TitleFontSize = 22 : HeaderFontSize = 12 : NormalFontSize = 14 : SmallFontSize = 12 : End If 'TradChinese
            If General.LanguageID = "cn" Then : TempFontName = "SimSun" : TitleFontSize = 22 : HeaderFontSize = 12 : NormalFontSize = 14 : SmallFontSize = 12 : End If 'Chinese
            If General.LanguageID = "jp" Then : TempFontName = "MS PGothic" : TitleFontSize = 22 : HeaderFontSize = 12 : NormalFontSize = 14 : SmallFontSize = 12 : End If 'JApanese
            If General.LanguageID = "kr" Then : TempFontName = "Gulim" : TitleFontSize = 22 : HeaderFontSize = 12 : NormalFontSize = 14 : SmallFontSize = 12 : End If 'korean
            ' Checks for the chosen family by exact name among installed fonts. If it is absent, a
            ' localized message is shown and the method returns before any database or file work.
            Dim InstalledFonts As New InstalledFontCollection()
            Dim fontFound As Boolean = False
            For Each f As FontFamily In InstalledFonts.Families
                If f.Name = TempFontName Then fontFound = True
            Next
            If fontFound = False Then MsgBox(General.GetLanguage("0193"), MsgBoxStyle.OkOnly, "LanveFen CaldeRo") : Exit Function

            ' Title, header and normal text are bold. Only SmallFont, used for values and notes,
            ' is regular.
            Dim TitleFont As New Drawing.Font(TempFontName, TitleFontSize, FontStyle.Bold)
            Dim HeaderFont As New Drawing.Font(TempFontName, HeaderFontSize, FontStyle.Bold)
            Dim NormalFont As New Drawing.Font(TempFontName, NormalFontSize, FontStyle.Bold)
            Dim SmallFont As New Drawing.Font(TempFontName, SmallFontSize, FontStyle.Regular)

            ' The new row is filled field by field below and is only attached to the table once
            ' every image field is loaded.
            di = dsImage.Image.NewImageRow

            ' initialize connection 
            ds = New DataSet
            DBConn = New OleDbConnection
            ' The database is an Access file, caldero.mdb, in the application folder, opened
            ' through the Jet 4.0 OLE DB provider.
            DBConn.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & General.currAppPath & "\caldero.mdb"
            DBConn.Open()
            DBCmd = New OleDbDataAdapter

            ' OleDb binds "?" placeholders by position, so the "@UUID" name is ignored. Each query
            ' has exactly one placeholder, for the UUID.
            SQLstring = "SELECT * FROM Distributor where UUID = ?"
            DBCmd.SelectCommand = New OleDbCommand(SQLstring, DBConn)
            DBCmd.SelectCommand.Parameters.Add("@UUID", OleDbType.VarWChar).Value = thisUUID
            DBCmd.Fill(ds, "Distributor")

            ' The customer and profile IDs are Integers, so they are concatenated straight into
            ' the SQL text. Only the UUID goes through a parameter.
            SQLstring = "SELECT * FROM Customer where UUID = ? And ID = " & thisCustomerID
            DBCmd.SelectCommand = New OleDbCommand(SQLstring, DBConn)
            DBCmd.SelectCommand.Parameters.Add("@UUID", OleDbType.VarWChar).Value = thisUUID
            DBCmd.Fill(ds, "Customer")

            SQLstring = "SELECT * FROM Profile where UUID = ? And ProfileID = " & thisProfileID & " And CustomerID = " & thisCustomerID
            DBCmd.SelectCommand = New OleDbCommand(SQLstring, DBConn)
            DBCmd.SelectCommand.Parameters.Add("@UUID", OleDbType.VarWChar).Value = thisUUID
            DBCmd.Fill(ds, "Profile")

            ' Each Fill added its own named table to ds, so the three result sets stay apart after
            ' the connection closes.
            DBConn.Close()


            '1st table contains distributor

            r_Distributor = ds.Tables("Distributor").Rows(0)

            '2nd table contains customer
            r_Customer = ds.Tables("Customer").Rows(0)

            '3rd table contains profile
            r_Profile = ds.Tables("Profile").Rows(0)

            ' Label texts come from General.GetLanguage keys 0150–0163 in order. LabelText1–4
            ' title the four graphs, 5 and 14 title the info and notes boxes, and 6–11 label the
            ' info fields. LabelText12 and 13 are stored but not drawn.
            di.LabelText1 = General.GetLanguage("0150")
            di.LabelText2 = General.GetLanguage("0151")
            di.LabelText3 = General.GetLanguage("0152")
            di.LabelText4 = General.GetLanguage("0153")
            di.LabelText5 = General.GetLanguage("0154")
            di.LabelText6 = General.GetLanguage("0155")
            di.LabelText7 = General.GetLanguage("0156")
            di.LabelText8 = General.GetLanguage("0157")
            di.LabelText9 = General.GetLanguage("0158")
            di.LabelText10 = General.GetLanguage("0159")
            di.LabelText11 = General.GetLanguage("0160")
            di.LabelText12 = General.GetLanguage("0161")
            di.LabelText13 = General.GetLanguage("0162")
            di.LabelText14 = General.GetLanguage("0163")

            di.Dis_Name = r_Distributor.Item("Name")


            'Distributor ID (if DisplayID is Yes)
            If (r_Distributor.Item("DisplayID") = "Y") Then
                ' Each distributor detail is copied only when its Display flag is exactly "Y".
                ' Otherwise an empty string is stored, so the label still draws but the value slot
                ' is blank.
                di.Dis_ID = r_Distributor.Item("DistributorID")
            Else
                di.Dis_ID = ""
            End If

            'Distributor GWP (if DisplayGWP is Yes)
            If r_Distributor.Item("DisplayGWP") = "Y" Then
                di.Dis_GWP = r_Distributor.Item("GWP")
            Else
                di.Dis_GWP = ""
            End If

            'Distributor email (if DisplayEmail is Yes)
            If r_Distributor.Item("DisplayEmail") = "Y" Then
                di.Dis_Email = r_Distributor.Item("Email")
            Else
                di.Dis_Email = ""
            End If
            ' An email consisting of just "@" is treated as no email, whatever the display flag.
            If di.Dis_Email = "@" Then
                di.Dis_Email = ""
            End If


            'Distributor phone (if DisplayPhone is Yes)
            If r_Distributor.Item("DisplayPhone") = "Y" Then
                di.Dis_Phone = r_Distributor.Item("Phone")
            Else
                di.Dis_Phone = ""
            End If

            ' Customer and profile values are assigned without a DBNull check. A null column
            ' throws here, and the outer Catch logs it, so no report is produced.
            di.CustomerName = r_Customer.Item("Name")
            di.Email = r_Customer.Item("Email")
            di.Phone = r_Customer.Item("Phone")
            di.TotalScore = r_Profile.Item("scoreTotal")
            di.AnalysisDate = r_Profile.Item("CreateDateTime")

            di.Dis_Market = GetMarketDesc(r_Distributor.Item("MarketID"))

            'order (Y or N)
            If r_Profile.Item("ADPOrder") = "Y" Then
                di.Order = "Yes"
            Else
                di.Order = "No"
            End If


            'makeup
            If r_Profile.Item("WearMakeUp") = "Y" Then
                di.MakeUp = "Yes"
            Else
                di.MakeUp = "No"
            End If

            'faceSide
            If r_Customer.Item("FaceSide") = "L" Then
                di.FaceSide = "Left"
            Else
                di.FaceSide = "Right"
            End If

            di.Dis_Market = GetMarketDesc(r_Distributor.Item("MarketID"))
            di.RecommendedSystem = ""
            ' Handle "---" when no notes were entered and add the notes to the report
            If r_Profile.Item("PrintNotes") = "---" Then
                ' "---" is the stored marker for no notes. It becomes an empty notes box rather
                ' than printed dashes.
                di.Notes = ""
            Else
                di.Notes = r_Profile.Item("PrintNotes")
            End If

            r_Level = r_Profile.Item("scoreFinalDiscoloration")
            r_Img = "Discoloration"

            If r_Profile.Item("scoreFinalWrinkles") < r_Level Then
                r_Level = r_Profile.Item("scoreFinalWrinkles")
                r_Img = "Lines & Wrinkles"
            End If

            If r_Profile.Item("scoreFinalTexture") < r_Level Then
                r_Level = r_Profile.Item("scoreFinalTexture")
                r_Img = "Texture"
            End If

            If r_Profile.Item("scoreFinalPores") < r_Level Then
                r_Level = r_Profile.Item("scoreFinalPores")
                r_Img = "Pore Size"
            End If

            di.PrimarySkinConcern = ""

            ' Customer files live under <app>\CustomerFile\<UUID>\<CustomerID>. Profile-specific
            ' graphs sit one level deeper, in a folder named by ProfileID.
            CustomerImageRoot = General.currAppPath & "\CustomerFile\" & r_Profile.Item("UUID") & "\" & r_Profile.Item("CustomerID")

            'Customer photo (required)
            di.CustomerPhoto = GetImageData(CustomerImageRoot & "\Photo.bmp")


            'graft image
            r_Level = r_Profile.Item("scoreDiscoloration1")
            r_Img = "discGraph1.bmp"

            ' Picks the discoloration graph with the lowest of the three scores. A strict < keeps
            ' the earlier graph on ties. For example, scores 5, 3, 3 select discGraph2.bmp, and
            ' r_Img is reused when the bitmap is drawn.
            If r_Profile.Item("scoreDiscoloration2") < r_Level Then
                r_Level = r_Profile.Item("scoreDiscoloration2")
                r_Img = "discGraph2.bmp"
            End If

            If r_Profile.Item("scoreDiscoloration3") < r_Level Then
                r_Level = r_Profile.Item("scoreDiscoloration3")
                r_Img = "discGraph3.bmp"
            End If

            ' GraphRoot is the same folder that the drawing code below rebuilds from
            ' CustomerImageRoot and ProfileID.
            GraphRoot = CustomerImageRoot & "\" & r_Profile.Item("ProfileID")

            'Discoloration graph (required)
            di.DiscolorationImage = GetImageData(GraphRoot & "\" & r_Img)

            'Linew & Wrinkes graph (required)
            di.LinesWrinklesImage = GetImageData(GraphRoot & "\wrinkleGraph.bmp")

            'Texture graph (required)
            di.TextureImage = GetImageData(GraphRoot & "\textureGraph.bmp")

            'Pore graph (required)
            di.PoreImage = GetImageData(GraphRoot & "\PoresGraph.bmp")

            'Texture image (required)
            di.TextureSrcImage = GetImageData((GraphRoot & "\Texture.bmp"))

            ' The row is added only after every GetImageData call has returned. A failure earlier
            ' goes to the outer Catch and leaves the table empty.
            dsImage.Image.Rows.Add(di)
            '**********

            CheckLine = "0"
            ' This inner Try separates drawing and saving errors from data errors. Its Catch logs
            ' CheckLine and returns without rethrowing, so the outer Catch never sees these
            ' failures.
            Try
                ' Creates My Documents\CaldeRo on first use, so the later Save has an existing
                ' folder.
                Dim curDirectory As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo")
                CheckLine = "1"
                If Not (curDirectory.Exists) Then : curDirectory.Create() : End If
                CheckLine = "2"
                ' The file is saved with a .jpg extension and JPEG encoding. Any earlier report
                ' for the same customer name is deleted first.
                Dim ReportName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CaldeRo\" & thisCustomerName & ".jpg"
                CheckLine = "3"
                If File.Exists(ReportName) Then
                    System.IO.File.Delete(ReportName)
                End If
                CheckLine = "4"

                Dim strTempPathToPrint As String


                ' Every box below is laid out in pixels within these bounds. The frames span x 5
                ' to 635, leaving a 5-pixel margin on a 640-wide page.
                Const ReportWidth As Integer = 640
                Const ReportHeight As Integer = 970
                Dim Report As New Drawing.Bitmap(ReportWidth, ReportHeight)

                ' All drawing goes through this Graphics object until it is disposed just before
                ' the bitmap is saved.
                Dim Graphic As Graphics = Graphics.FromImage(Report)

                Dim BoxColor As Color = Color.LightBlue
                Dim BackgroundColor As Color = Color.White

                Dim AreaToFill As New Drawing.Rectangle(0, 0, ReportWidth, ReportHeight)

                '**********Whole Report Background 
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BackgroundColor), AreaToFill)
                '********** -O

                '**********Header (Photo, Logo, date) 
                'Draw Photo Frame
                Graphic.DrawRectangle(Pens.Blue, 5, 5, 630, 130)
                ' Each fill is inset by one pixel inside its frame, at (x+1, y+1) and one pixel
                ' narrower and shorter, so the blue border stays visible.
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Drawing.Rectangle(6, 6, 629, 129))
                Graphic.DrawRectangle(Pens.Blue, 10, 10, 170, 120)

                'Draw Photo 
                strTempPathToPrint = CustomerImageRoot & "\Photo.bmp"
                ' Drawing loads image files directly with New Bitmap, not through GetImageData. A
                ' missing file therefore throws, and it is logged with CheckLine "4" rather than
                ' replaced by test.jpg.
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 11, 11, 169, 119)

                'Draw Report Logo
                Graphic.DrawRectangle(Pens.Blue, 185, 10, 445, 120)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BackgroundColor), New Rectangle(186, 11, 444, 119))
                strTempPathToPrint = General.currAppPath & "\report_logo.bmp"
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 195, 20, 420, 50)

                'Draw Customer Name
                Graphic.DrawString(di.CustomerName, TitleFont, New System.Drawing.SolidBrush(Color.Gray), 200, 80)
                '**********

                Dim drawFormat As New StringFormat
                ' Centered alignment around a single x point. For example, x=158 falls near the
                ' middle of the 5–315 box and x=481 near the middle of the 325–635 box, so titles
                ' center over their columns.
                drawFormat.Alignment = StringAlignment.Center

                '**********labels and Graphs
                'First Row/////////////////////////////////////////////////////////////////////////////////////
                'Title
                Graphic.DrawRectangle(Pens.Blue, 5, 140, 310, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(6, 141, 309, 19))
                ' The graphs form a 2×2 grid of 310×250 boxes. The left column starts at x=5, the
                ' right at x=325, and the two rows start at y=160 and y=435, each under a 20-pixel
                ' title bar.
                Graphic.DrawString(di.LabelText1, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), 158, 142, drawFormat)
                'Draw Texture Graph
                Graphic.DrawRectangle(Pens.Blue, 5, 160, 310, 250)
                strTempPathToPrint = CustomerImageRoot & "\" & r_Profile.Item("ProfileID") & "\" & "textureGraph.bmp"
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 6, 161, 309, 249)

                'Title
                Graphic.DrawRectangle(Pens.Blue, 325, 140, 310, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(326, 141, 309, 19))
                Graphic.DrawString(di.LabelText2, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), 481, 142, drawFormat)
                'Draw Discoloration Graph
                Graphic.DrawRectangle(Pens.Blue, 325, 160, 310, 250)
                ' Uses r_Img from the lowest-discoloration selection above, so this panel matches
                ' the row's DiscolorationImage field.
                strTempPathToPrint = CustomerImageRoot & "\" & r_Profile.Item("ProfileID") & "\" & r_Img
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 326, 161, 309, 249)

                'Second Row/////////////////////////////////////////////////////////////////////////////////////
                'Title
                Graphic.DrawRectangle(Pens.Blue, 5, 415, 310, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(6, 416, 309, 19))
                Graphic.DrawString(di.LabelText3, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), 158, 417, drawFormat)
                'Draw Lines & Wrinkles Graph
                Graphic.DrawRectangle(Pens.Blue, 5, 435, 310, 250)
                strTempPathToPrint = CustomerImageRoot & "\" & r_Profile.Item("ProfileID") & "\" & "wrinkleGraph.bmp"
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 6, 436, 309, 249)

                'Title
                Graphic.DrawRectangle(Pens.Blue, 325, 415, 310, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(326, 416, 309, 19))
                Graphic.DrawString(di.LabelText4, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), 481, 417, drawFormat)
                'Draw Pores Graph
                Graphic.DrawRectangle(Pens.Blue, 325, 435, 310, 250)
                strTempPathToPrint = CustomerImageRoot & "\" & r_Profile.Item("ProfileID") & "\" & "PoresGraph.bmp"
                Graphic.DrawImage(New Drawing.Bitmap(strTempPathToPrint), 326, 436, 309, 249)
                '**********

                '**********Left Side(Info and Notes)
                Dim DrawFormatLeft As New StringFormat
                ' Each label is right-aligned in a 150-pixel box ending at x=156. Its value is
                ' left-aligned from x=157, so label and value meet at one column. The right column
                ' does the same at x=358/459.
                DrawFormatLeft.Alignment = StringAlignment.Near
                Dim drawFormatRight As New StringFormat
                drawFormatRight.Alignment = StringAlignment.Far
                Graphic.DrawRectangle(Pens.Blue, 5, 690, 630, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(6, 691, 629, 19))
                Graphic.DrawString(di.LabelText5, NormalFont, New System.Drawing.SolidBrush(Color.DarkBlue), 5, 692, DrawFormatLeft)

                Graphic.DrawRectangle(Pens.Blue, 5, 710, 630, 110)

                Graphic.DrawString(di.LabelText6, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(6, 720, 150, 20), drawFormatRight)
                Graphic.DrawString(di.Dis_Name, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(157, 720, 200, 20), DrawFormatLeft)

                Graphic.DrawString(di.LabelText7, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(6, 745, 150, 20), drawFormatRight)
                Graphic.DrawString(di.Dis_ID, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(157, 745, 200, 20), DrawFormatLeft)

                Graphic.DrawString(di.LabelText8, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(6, 770, 150, 20), drawFormatRight)
                Graphic.DrawString(di.Dis_GWP, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(157, 770, 450, 20), DrawFormatLeft)

                Graphic.DrawString(di.LabelText9, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(6, 795, 150, 20), drawFormatRight)
                Graphic.DrawString(di.Dis_Email, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(157, 795, 450, 20), DrawFormatLeft)

                Graphic.DrawString(di.LabelText10, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(358, 720, 100, 20), drawFormatRight)
                Graphic.DrawString(di.Dis_Phone, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(459, 720, 200, 20), DrawFormatLeft)

                Graphic.DrawString(di.LabelText11, HeaderFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(358, 745, 100, 20), drawFormatRight)
                ' The analysis date is converted to text with the current culture's default date
                ' format.
                Graphic.DrawString(CType(di.AnalysisDate, String), SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(459, 745, 200, 20), DrawFormatLeft)


                Graphic.DrawRectangle(Pens.Blue, 5, 825, 630, 20)
                Graphic.FillRectangle(New System.Drawing.SolidBrush(BoxColor), New Rectangle(6, 826, 629, 19))
                Graphic.DrawString(di.LabelText14, NormalFont, New System.Drawing.SolidBrush(Color.DarkBlue), 5, 827, DrawFormatLeft)

                Graphic.DrawRectangle(Pens.Blue, 5, 845, 630, 110)

                ' Notes wrap within the 629-pixel width. Anything below the bitmap's bottom edge
                ' at 970 is clipped.
                Graphic.DrawString(di.Notes, SmallFont, New System.Drawing.SolidBrush(Color.DarkBlue), New RectangleF(6, 846, 629, 1190), DrawFormatLeft)

                ' The Graphics object is released before the save. The bitmap is disposed only
                ' after the file is written.
                Graphic.Dispose()

                ' A failure here, such as a file name containing characters invalid in a path, is
                ' also caught and logged with CheckLine "4".
                Report.Save(ReportName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Report.Dispose()

            Catch ex As Exception
                ' The fixed text "Line8807" appears in every log entry from this Catch. Only the
                ' CheckLine value differs between entries.
                General.Log("CreatePDF() Function Error in Line8807 -- CheckLine Value = " & CheckLine, ex.Message)
            End Try

        Catch ex As Exception
            ' Catches database, missing-row and image-loading failures from the first half. An
            ' empty table, for example, fails at Rows(0) and lands here.
            General.Log("frmMain.vb - CreatePDF() " & "Description" & ": " & "CreatePDF Fail", ex.Message())
        End Try

    End Function

    '# Set Image Data (Base64Codes)
    Private Function GetImageData(ByVal fileName As String) As Byte()
        ' Returns the whole file as bytes. On any exception it logs and falls through, so the
        ' function returns Nothing.
        Try
            ' A missing file is replaced by test.jpg in the application folder, so required image
            ' fields still get bytes. If test.jpg is also missing, the open throws and Nothing is
            ' returned.
            If Not (File.Exists(fileName)) Then
                fileName = General.currAppPath & "\test.jpg"
            End If

            '...Read Image into ByteArray
            Dim fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim br As New BinaryReader(fs)
            ' The length is converted to Int32 and all bytes are read in one call. A file larger
            ' than Int32.MaxValue would make the conversion throw.
            Dim imageData As Byte() = br.ReadBytes(Convert.ToInt32(br.BaseStream.Length))

            br.Close()
            fs.Close()

            '...Return ByteArray
            Return imageData
        Catch ex As Exception
            ' Logs only the message, not the file name. The caller receives Nothing and assigns it
            ' to the row field.
            General.Log("frmMain.vb - " & "GetImageData()" & " " & "Description" & ": " & "GetImageData Fail", ex.Message())
        End Try
    End Function

End Class
