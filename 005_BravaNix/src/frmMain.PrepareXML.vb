' Uploads this device's pending profile records over SFTP, then sends a trimmed activity log and a
' device configuration summary. For each customer of the current device with profiles whose
' UploadStatus is "N", the method builds a DataSet with three tables (distributor, customer,
' profile), fills the image columns from JPEG files that it converts from bitmaps when needed, and
' writes the DataSet as an XML file with its schema included. It uploads that file and only then
' flags those profiles "Y" in memory and in the Jet database. The log step runs inside its own
' Try, so a failure there is only logged. The form's sftp client must already be connected when
' this runs, because the method uploads through it and disconnects it at the end.
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports C1.C1Excel
Imports Janus.Windows.GridEX
Imports OpenNETCF.Net.Ftp
Imports Jscape.Sftp
Imports BravaNix.General
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything runs on the calling thread, so the status label is repainted by hand after each
    ''' customer. An exception anywhere outside the log step skips the disconnect, the home-tab
    ''' reload, the summary message and the last-upload date.
    ''' </summary>
    Private Sub PrepareXML()
        Try
            ' With no current device identifier there is nothing to match, so the method leaves
            ' before touching the label or the connection.
            If currUUID = "" Then
                Exit Sub
            End If
            ' Counts the customers whose XML file was uploaded; it fills the "(Count)" placeholder
            ' of text 0095 and the "XXX" placeholder of text 0097.
            Dim mCntr As Integer = 0
            lblUploadStatus.Text = GetLanguage("0095")
            lblUploadStatus.Text = lblUploadStatus.Text.Replace("(Count)", mCntr.ToString)
            ' Update forces an immediate repaint, because no message loop runs until this method
            ' returns.
            lblUploadStatus.Update()
            Me.Update()
            Dim imgInBytes As Byte()
            Dim fileIdx As Integer
            ' Each Customer row of this device yields at most one XML file, and a customer with no
            ' pending profiles produces nothing.
            For fileIdx = 0 To Customer_ds.Customer.Rows.Count - 1
                If Customer_ds.Customer.Rows(fileIdx).Item("UUID") = currUUID Then
                    Dim ProfileXMlDs As New DataSet
                    Dim cntr As Integer
                    Dim drProfile As DataRow
                    Dim tblProfile As DataTable
                    Dim tblCust As DataTable
                    Dim tblDist As DataTable
                    ' Set on the first pending profile of this customer, so the schema and the
                    ' single distributor and customer rows are built once. It is checked after the
                    ' loop to decide whether anything is written.
                    Dim boolAlrSaved As Boolean
                    boolAlrSaved = False
                    Dim dtNow As DateTime
                    Dim tmpCustID As Integer
                    ' tmpCustID scopes every lookup, image path and file name below to this one
                    ' customer.
                    tmpCustID = Customer_ds.Customer.Rows(fileIdx).Item("ID")
                    For cntr = 0 To Profile_ds.Profile.Rows.Count - 1
                        drProfile = Profile_ds.Profile.Rows(cntr)
                        ' Only profiles of this device and customer still marked "N" are exported.
                        ' The same three-part test is repeated after the upload, so exactly these
                        ' rows are marked.
                        If drProfile.Item("UUID") = currUUID And _
                        drProfile.Item("CustomerID") = tmpCustID And _
                        drProfile.Item("UploadStatus") = "N" Then
                            Dim imgGraphColor As String = ""
                            Dim imageFile As String
                            Dim imageFileDir As String
                            Dim imgPhotoColor As String = ""
                            Dim intScoreDiscoloration As Integer
                            If boolAlrSaved = False Then

                                Dim drCust As DataRow
                                Dim drDist As DataRow

                                ' dtNow is read once here and only supplies the DateTime column
                                ' type; the create_date_time cells get their own Now() calls.
                                dtNow = Now()
                                Dim noVal As String = ""
                                Dim nonIntVal As Integer = 0
                                ' The bytes read here are used only through GetType, to type the
                                ' photo and result columns as byte arrays. The empty string and
                                ' the zero do the same job for the String and Integer columns.
                                imgInBytes = GetImageData(currAppPath & "\test.jpg")
                                ' Table and column names become element names in the XML, so
                                ' renaming any of them changes what the receiving side reads.
                                tblDist = ProfileXMlDs.Tables.Add("distributor")
                                tblDist.Columns.Add("device_id", noVal.GetType)
                                tblDist.Columns.Add("create_date_time", dtNow.GetType)
                                tblDist.Columns.Add("distributor_id", noVal.GetType)
                                tblDist.Columns.Add("name", noVal.GetType)
                                tblDist.Columns.Add("market_id", noVal.GetType)
                                tblDist.Columns.Add("language_id", noVal.GetType)
                                tblDist.Columns.Add("gwp", noVal.GetType)
                                tblDist.Columns.Add("email", noVal.GetType)
                                tblDist.Columns.Add("phone", noVal.GetType)
                                tblDist.Columns.Add("display_id", noVal.GetType)
                                tblDist.Columns.Add("display_gwp", noVal.GetType)
                                tblDist.Columns.Add("display_email", noVal.GetType)
                                tblDist.Columns.Add("display_phone", noVal.GetType)
                                tblDist.Columns.Add("record_status", noVal.GetType)

                                tblCust = ProfileXMlDs.Tables.Add("customer")
                                tblCust.Columns.Add("device_id", noVal.GetType)
                                tblCust.Columns.Add("customer_id", nonIntVal.GetType)
                                tblCust.Columns.Add("create_date_time", dtNow.GetType)
                                tblCust.Columns.Add("photo_file", imgInBytes.GetType)
                                tblCust.Columns.Add("name", noVal.GetType)
                                tblCust.Columns.Add("gender", noVal.GetType)
                                tblCust.Columns.Add("phone", noVal.GetType)
                                tblCust.Columns.Add("email", noVal.GetType)
                                tblCust.Columns.Add("face_side", noVal.GetType)
                                tblCust.Columns.Add("distributor_id", noVal.GetType)
                                tblCust.Columns.Add("postal_code", noVal.GetType)
                                tblCust.Columns.Add("ranking", noVal.GetType)
                                tblCust.Columns.Add("record_status", noVal.GetType)

                                tblProfile = ProfileXMlDs.Tables.Add("profile")
                                tblProfile.Columns.Add("device_id", noVal.GetType)
                                tblProfile.Columns.Add("customer_id", nonIntVal.GetType)
                                tblProfile.Columns.Add("profile_id", nonIntVal.GetType)
                                tblProfile.Columns.Add("create_date_time", dtNow.GetType)
                                tblProfile.Columns.Add("wear_makeup", noVal.GetType)
                                tblProfile.Columns.Add("breakout", noVal.GetType)
                                tblProfile.Columns.Add("curr_breakout", noVal.GetType)
                                tblProfile.Columns.Add("acne", noVal.GetType)
                                tblProfile.Columns.Add("desc_breakout", noVal.GetType)
                                tblProfile.Columns.Add("skin_type", noVal.GetType)
                                tblProfile.Columns.Add("score_discoloration_1", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_discoloration_2", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_discoloration_3", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_lines_wrinkles", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_texture", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_pores", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_total_discoloration", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_total_lines_wrinkles", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_total_texture", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_total_pores", nonIntVal.GetType)
                                tblProfile.Columns.Add("score_total", nonIntVal.GetType)
                                tblProfile.Columns.Add("discoloration_result_file", imgInBytes.GetType)
                                tblProfile.Columns.Add("lines_wrinkles_result_file", imgInBytes.GetType)
                                tblProfile.Columns.Add("texture_result_file", imgInBytes.GetType)
                                tblProfile.Columns.Add("pores_result_file", imgInBytes.GetType)
                                tblProfile.Columns.Add("recommended_system", noVal.GetType)
                                tblProfile.Columns.Add("additional_system_1", noVal.GetType)
                                tblProfile.Columns.Add("additional_system_2", noVal.GetType)
                                tblProfile.Columns.Add("additional_system_3", noVal.GetType)
                                tblProfile.Columns.Add("place_order_item", noVal.GetType)
                                tblProfile.Columns.Add("adp_order", noVal.GetType)
                                tblProfile.Columns.Add("record_status", noVal.GetType)
                                tblProfile.Columns.Add("face_side", noVal.GetType)
                                tblProfile.Columns.Add("show_rec", noVal.GetType)

                                ' FindByUUID and FindByUUIDID look rows up by key. The distributor
                                ' and customer rows have to exist, because their fields are read
                                ' without a check.
                                drDist = Distributor_ds.Distributor.FindByUUID(currUUID)
                                Dim drNewDist As DataRow = tblDist.NewRow
                                drNewDist.Item("device_id") = currUUID
                                drNewDist.Item("create_date_time") = Now()
                                drNewDist.Item("distributor_id") = drDist.Item("DistributorID")
                                drNewDist.Item("name") = drDist.Item("Name")
                                drNewDist.Item("market_id") = drDist.Item("MarketID")
                                drNewDist.Item("language_id") = drDist.Item("LanguageID")
                                drNewDist.Item("gwp") = drDist.Item("GWP")
                                drNewDist.Item("email") = drDist.Item("Email")
                                drNewDist.Item("phone") = drDist.Item("Phone")
                                drNewDist.Item("display_id") = drDist.Item("DisplayID")
                                drNewDist.Item("display_gwp") = drDist.Item("DisplayGWP")
                                drNewDist.Item("display_email") = drDist.Item("DisplayEmail")
                                drNewDist.Item("display_phone") = drDist.Item("DisplayPhone")
                                ' record_status here, and later skin_type, face_side and show_rec
                                ' in the profile, are written as fixed literals rather than copied
                                ' from the source rows.
                                drNewDist.Item("record_status") = "Status"
                                tblDist.Rows.Add(drNewDist)

                                drCust = Customer_ds.Customer.FindByUUIDID(currUUID, tmpCustID)
                                Dim drNewCust As DataRow = tblCust.NewRow
                                drNewCust.Item("device_id") = currUUID
                                drNewCust.Item("customer_id") = tmpCustID
                                drNewCust.Item("create_date_time") = Now
                                ' The customer photo is kept as Photo.bmp. A Photo.jpg beside it
                                ' is created once and reused on later runs, and that JPEG is what
                                ' goes into the XML.
                                imageFileDir = currAppPath & "\CustomerFile\" & currUUID & "\" & tmpCustID.ToString & "\" & "Photo.bmp"
                                imgPhotoColor = currAppPath & "\CustomerFile\" & currUUID & "\" & tmpCustID.ToString & "\" & "Photo.jpg"
                                If Not File.Exists(imgPhotoColor) Then
                                    ' Image.FromFile is tried first; if it throws, LoadImageFile
                                    ' reads the same bitmap instead. An exception there reaches
                                    ' the outer handler and stops the whole upload.
                                    Try
                                        Dim imgChngTemp As Image
                                        imgChngTemp = Image.FromFile(imageFileDir)
                                        imgChngTemp.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)

                                    Catch ex As Exception
                                        Dim imgChng As Image
                                        imgChng = LoadImageFile(imageFileDir)
                                        imgChng.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    End Try
                                End If

                                ' The cell holds the bytes GetImageData returns for the JPEG,
                                ' which matches the byte-array column type, so the XML carries the
                                ' picture itself and not a path.
                                drNewCust.Item("photo_file") = GetImageData(imgPhotoColor)
                                drNewCust.Item("name") = drCust.Item("Name")
                                drNewCust.Item("gender") = drCust.Item("Gender")
                                drNewCust.Item("phone") = drCust.Item("Phone")
                                drNewCust.Item("email") = drCust.Item("Email")
                                drNewCust.Item("face_side") = drCust.Item("FaceSide")
                                drNewCust.Item("distributor_id") = drCust.Item("DistributorID")
                                drNewCust.Item("postal_code") = drCust.Item("PostalCode")
                                drNewCust.Item("ranking") = drCust.Item("Ranking")
                                drNewCust.Item("record_status") = "Status"
                                tblCust.Rows.Add(drNewCust)
                                boolAlrSaved = True
                            End If

                            ' One profile row is added per pending profile. A customer with three
                            ' pending profiles therefore yields one distributor row, one customer
                            ' row and three profile rows in the same file.
                            Dim drNewProfile As DataRow = ProfileXMlDs.Tables("profile").NewRow
                            drNewProfile.Item("device_id") = currUUID
                            drNewProfile.Item("customer_id") = tmpCustID
                            drNewProfile.Item("profile_id") = drProfile.Item("ProfileID")
                            drNewProfile.Item("create_date_time") = drProfile.Item("CreateDateTime")
                            drNewProfile.Item("wear_makeup") = drProfile.Item("WearMakeUp")
                            drNewProfile.Item("breakout") = drProfile.Item("Breakout")
                            drNewProfile.Item("curr_breakout") = drProfile.Item("CurrBreakout")
                            drNewProfile.Item("acne") = drProfile.Item("Acne")
                            drNewProfile.Item("desc_breakout") = drProfile.Item("DescBreakOut")
                            drNewProfile.Item("skin_type") = "NoSkinType"
                            drNewProfile.Item("score_discoloration_1") = drProfile.Item("scoreDiscoloration1")
                            drNewProfile.Item("score_discoloration_2") = drProfile.Item("scoreDiscoloration2")
                            drNewProfile.Item("score_discoloration_3") = drProfile.Item("scoreDiscoloration3")
                            drNewProfile.Item("score_lines_wrinkles") = drProfile.Item("scoreWrinkles")
                            drNewProfile.Item("score_texture") = drProfile.Item("scoreTexture")
                            drNewProfile.Item("score_pores") = drProfile.Item("scorePores")
                            drNewProfile.Item("score_total_discoloration") = drProfile.Item("scoreFinalDiscoloration")
                            drNewProfile.Item("score_total_lines_wrinkles") = drProfile.Item("scoreFinalWrinkles")
                            drNewProfile.Item("score_total_texture") = drProfile.Item("scoreFinalTexture")
                            drNewProfile.Item("score_total_pores") = drProfile.Item("scoreFinalPores")
                            drNewProfile.Item("score_total") = drProfile.Item("scoreTotal")

                            ' The discoloration graph that is sent belongs to the lowest of the
                            ' three scores. The comparisons are strict, so a tie keeps the earlier
                            ' graph: scores 40, 25 and 25 select discGraph2.bmp.
                            intScoreDiscoloration = drProfile.Item("scoreDiscoloration1")
                            imageFile = "discGraph1.bmp"
                            If drProfile.Item("scoreDiscoloration2") < intScoreDiscoloration Then
                                intScoreDiscoloration = drProfile.Item("scoreDiscoloration2")
                                imageFile = "discGraph2.bmp"
                            End If
                            If drProfile.Item("scoreDiscoloration3") < intScoreDiscoloration Then
                                intScoreDiscoloration = drProfile.Item("scoreDiscoloration3")
                                imageFile = "discGraph3.bmp"
                            End If
                            ' Result graphs live in a folder per profile, under CustomerFile, then
                            ' the device, then the customer ID, then the profile ID.
                            imageFileDir = currAppPath & "\CustomerFile\" & currUUID & "\" & tmpCustID.ToString & "\" & drProfile.Item("ProfileID").ToString
                            imgGraphColor = imageFileDir & "\" & imageFile

                            ' Cuts the name at its first dot and appends .jpg, so discGraph2.bmp
                            ' becomes discGraph2.jpg in the same folder.
                            imgPhotoColor = imageFileDir & "\" & imageFile.Substring(0, (imageFile.IndexOf("."))) & ".jpg"
                            If Not File.Exists(imgPhotoColor) Then
                                Try
                                    Dim imgChngTemp As Image
                                    imgChngTemp = Image.FromFile(imgGraphColor)
                                    imgChngTemp.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                                Catch ex As Exception
                                    Dim imgChng As Image
                                    imgChng = LoadImageFile(imgGraphColor)
                                    imgChng.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                                End Try
                            End If
                            drNewProfile.Item("discoloration_result_file") = GetImageData(imgPhotoColor)


                            ' The wrinkle, texture and pores graphs go straight through
                            ' LoadImageFile, with no Image.FromFile attempt. Any exception from
                            ' LoadImageFile or Save reaches the outer handler and stops the
                            ' upload.
                            imageFile = imageFileDir & "\" & "wrinkleGraph.bmp"
                            imgPhotoColor = imageFileDir & "\" & "wrinkleGraph.jpg"
                            If Not File.Exists(imgPhotoColor) Then
                                Dim imgChng As Image
                                imgChng = LoadImageFile(imageFile)
                                imgChng.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End If
                            drNewProfile.Item("lines_wrinkles_result_file") = GetImageData(imgPhotoColor)

                            imageFile = imageFileDir & "\" & "textureGraph.bmp"
                            imgPhotoColor = imageFileDir & "\" & "textureGraph.jpg"
                            If Not File.Exists(imgPhotoColor) Then
                                Dim imgChng As Image
                                imgChng = LoadImageFile(imageFile)
                                imgChng.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End If
                            drNewProfile.Item("texture_result_file") = GetImageData(imgPhotoColor)

                            imageFile = imageFileDir & "\" & "PoresGraph.bmp"
                            imgPhotoColor = imageFileDir & "\" & "PoresGraph.jpg"
                            If Not File.Exists(imgPhotoColor) Then
                                Dim imgChng As Image
                                imgChng = LoadImageFile(imageFile)
                                imgChng.Save(imgPhotoColor, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End If
                            drNewProfile.Item("pores_result_file") = GetImageData(imgPhotoColor)

                            drNewProfile.Item("recommended_system") = drProfile.Item("RecommendedSystem")
                            drNewProfile.Item("additional_system_1") = drProfile.Item("AdditionalSystem1")
                            drNewProfile.Item("additional_system_2") = drProfile.Item("AdditionalSystem2")
                            drNewProfile.Item("additional_system_3") = drProfile.Item("AdditionalSystem3")
                            drNewProfile.Item("place_order_item") = drProfile.Item("PlaceOrderItem")
                            drNewProfile.Item("adp_order") = drProfile.Item("ADPOrder")
                            drNewProfile.Item("record_status") = "Status"
                            drNewProfile.Item("face_side") = "NoFaceSide"
                            drNewProfile.Item("show_rec") = "NoShowRec"
                            ProfileXMlDs.Tables("profile").Rows.Add(drNewProfile)

                        End If
                    Next


                    Dim xmlString As String
                    ' Nothing is written or uploaded for a customer with no pending profiles.
                    If boolAlrSaved = True Then

                        ' The file name is local-time digits, then the device, then the customer
                        ' ID. The time parts are not zero-padded, so month 3 and day 5 contribute
                        ' "35".
                        xmlString = Date.Now.Year.ToString & Date.Now.Month.ToString & Date.Now.Day.ToString & Date.Now.Hour.ToString & Date.Now.Minute.ToString & Date.Now.Second.ToString & "_" & currUUID & "_" & tmpCustID.ToString & ".xml"
                        Dim xmlSaveFileStream As FileStream
                        Dim xmlW As XmlTextWriter
                        xmlSaveFileStream = New FileStream(currAppPath & "\" & xmlString, FileMode.Create)
                        ' UnicodeEncoding writes UTF-16. WriteSchema embeds the XSD so the
                        ' receiver can rebuild the column types, including the byte-array image
                        ' columns, which the DataSet serializes as base64.
                        xmlW = New XmlTextWriter(xmlSaveFileStream, New System.Text.UnicodeEncoding)
                        ProfileXMlDs.WriteXml(xmlW, XmlWriteMode.WriteSchema)
                        ' The writer and the stream are both closed before the upload, so the file
                        ' is complete on disk.
                        xmlW.Close()
                        xmlSaveFileStream.Close()

                        Dim fDir As String = currAppPath & "\" & xmlString
                        Dim tDir As String = "/home/syncuser/" & xmlString
                        Dim fi As New FileInfo(fDir)
                        ' The upload comes before any status change. If it throws, control jumps
                        ' to the outer handler, the profiles stay "N" and are picked up again on
                        ' the next run.
                        sftp.Upload(fi, tDir)
                        ' The rescan matches the same rows that were exported, because nothing
                        ' between the two loops changes UploadStatus.
                        For cntr = 0 To Profile_ds.Profile.Rows.Count - 1
                            drProfile = Profile_ds.Profile.Rows(cntr)
                            If drProfile.Item("UUID") = currUUID And drProfile.Item("CustomerID") = tmpCustID And drProfile.Item("UploadStatus") = "N" Then
                                ' Once the customer's file is uploaded, its profiles are set to "Y" in memory
                                ' and in the Profile table of caldero.mdb, one profile at a time.
                                drProfile.Item("UploadStatus") = "Y"
                                ' A fresh Jet connection is opened and closed for each profile.
                                ' OleDb binds the ? placeholders by position and ignores the
                                ' parameter names, so the AddWithValue calls must stay in the
                                ' order of the WHERE clause.
                                Dim myDBCon As New OleDbConnection
                                myDBCon.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0 ; Data Source = " & currAppPath & "\caldero.mdb"
                                myDBCon.Open()
                                Dim strSQL As String = "Update Profile Set "
                                strSQL &= "UploadStatus = 'Y'"
                                strSQL &= " Where UUID = ? And CustomerID = ? And ProfileID = ?"
                                Dim myOleDbCmd1 As New OleDbCommand(strSQL, myDBCon)
                                myOleDbCmd1.Parameters.AddWithValue("@UUID", currUUID)
                                myOleDbCmd1.Parameters.AddWithValue("@CustomerID", tmpCustID)
                                myOleDbCmd1.Parameters.AddWithValue("@ProfileID", drProfile.Item("ProfileID"))
                                myOleDbCmd1.ExecuteNonQuery()
                                myDBCon.Close()
                                myDBCon.Dispose()
                            End If
                        Next
                        ' The local XML is deleted only after the marking loop finishes; then the
                        ' count and the status label advance.
                        File.Delete(currAppPath & "\" & xmlString)
                        mCntr += 1
                        lblUploadStatus.Text = GetLanguage("0095")
                        lblUploadStatus.Text = lblUploadStatus.Text.Replace("(Count)", mCntr.ToString)
                        lblUploadStatus.Update()
                        Me.Update()
                    End If
                End If
            Next
            ' Log shipping has its own handler, so a failure here is only logged and the
            ' disconnect and summary below still run. The whole step is skipped when log.txt does
            ' not exist.
            Try
                If File.Exists(currAppPath & "\log.txt") Then
                    Dim logtxt As System.IO.StreamReader = System.IO.File.OpenText(currAppPath & "\log.txt")
                    Dim kk As Integer = 0
                    ' Counting stops at end of file or at the first empty line, because a ReadLine
                    ' that returns Nothing compares equal to "" in Visual Basic. kk is therefore
                    ' the number of lines before the first blank one.
                    While logtxt.ReadLine <> ""
                        kk = kk + 1
                    End While
                    logtxt.Close()

                    ' When more than 1000 lines are counted, the log is rewritten to hold only the
                    ' last 1000 of them.
                    If kk > 1000 Then
                        ' A bound of 1000 gives 1001 slots, indices 0 to 1000, and only 0 to 999
                        ' get filled.
                        Dim array((1000)) As String
                        Dim arrayCntr As Integer = 0
                        Dim logtxt6 As System.IO.StreamReader = System.IO.File.OpenText(currAppPath & "\log.txt")
                        Dim i6 As Integer
                        For i6 = 0 To kk - 1
                            Dim line As String = logtxt6.ReadLine
                            If (kk - 1000) <= i6 Then
                                array(arrayCntr) = line
                                arrayCntr = arrayCntr + 1
                            End If
                        Next i6
                        logtxt6.Close()

                        System.IO.File.Delete(currAppPath & "\log.txt")
                        Dim append2 As System.IO.StreamWriter = File.AppendText(currAppPath & "\log.txt")
                        Dim k As Integer
                        ' Stopping at Length - 2 writes slots 0 to 999, exactly the 1000 kept
                        ' lines, and leaves out the unused last slot.
                        For k = 0 To array.Length() - 2
                            append2.WriteLine(array(k))
                        Next
                        append2.Close()
                    End If

                    ' Timestamp digits for the remote log names, built the same unpadded way as
                    ' the XML name. They are computed once, so the log and the config file share
                    ' them.
                    Dim xmlString2 As String = Date.Now.Year.ToString & Date.Now.Month.ToString & Date.Now.Day.ToString & Date.Now.Hour.ToString & Date.Now.Minute.ToString & Date.Now.Second.ToString

                    Dim drDist As DataRow = Distributor_ds.Distributor.FindByUUID(currUUID)

                    ' The distributor name is part of the remote file name, so the device needs a
                    ' Distributor row here as well.
                    Dim logFileName2 As String = currUUID & "-" & drDist.Item("Name") & "-" & xmlString2 & ".txt"

                    Dim fDir2 As String = currAppPath & "\log.txt"
                    ' The whole log.txt, trimmed or not, is uploaded to the log subfolder of the
                    ' remote sync directory.
                    Dim tDir2 As String = "/home/syncuser/log/" & logFileName2
                    Dim fi2 As New FileInfo(fDir2)

                    sftp.Upload(fi2, tDir2)

                    ' Any leftover logConfig.txt is deleted first, so the AppendText below starts
                    ' a new file instead of adding to an old one.
                    If File.Exists(currAppPath & "\logConfig.txt") Then
                        System.IO.File.Delete(currAppPath & "\logConfig.txt")
                    End If

                    Dim logFileNameDevConfig As String = currUUID & "-" & drDist.Item("Name") & "-" & xmlString2 & "-Config" & ".txt"
                    Dim fDir3 As String = currAppPath & "\logConfig.txt"
                    Dim tDir3 As String = "/home/syncuser/log/" & logFileNameDevConfig
                    Dim currPPC As String = "Can not be detected because user has not synced yet."

                    ' Only the first line of currPPCVersion.txt is used; without that file, the
                    ' fixed text above is reported.
                    If File.Exists(currAppPath & "\currPPCVersion.txt") Then
                        Dim readPPCVer As System.IO.StreamReader = System.IO.File.OpenText(currAppPath & "\currPPCVersion.txt")
                        currPPC = readPPCVer.ReadLine
                        readPPCVer.Close()
                    End If

                    Dim AppendSysTxt3 As System.IO.StreamWriter = File.AppendText(currAppPath & "\logConfig.txt")
                    AppendSysTxt3.WriteLine("DeviceID: " & currUUID)
                    AppendSysTxt3.WriteLine("Distributor Name: " & drDist.Item("Name"))
                    AppendSysTxt3.WriteLine("Distributor Email: " & drDist.Item("Email"))
                    AppendSysTxt3.WriteLine("Distributor Phone: " & drDist.Item("Phone"))
                    AppendSysTxt3.WriteLine("MarketID: " & drDist.Item("MarketID"))
                    AppendSysTxt3.WriteLine("LanguageID: " & drDist.Item("LanguageID"))
                    AppendSysTxt3.WriteLine("DesktopVersion:" & fMain.Text)
                    AppendSysTxt3.WriteLine("PPCVersion: " & currPPC)
                    AppendSysTxt3.Close()

                    Dim fi3 As New FileInfo(fDir3)
                    ' The config summary is uploaded and then deleted locally, so it is
                    ' regenerated on every call.
                    sftp.Upload(fi3, tDir3)

                    ''Delete a current log file
                    System.IO.File.Delete(currAppPath & "\logConfig.txt")

                End If
            Catch ex2 As Exception
                Log("frmMain.vb - PrepareXML() Description: Unable to Send Log File.", ex2.Message)
            End Try
            ' Disconnect is reached only when no exception escaped the customer loop; the log step
            ' cannot prevent it.
            sftp.Disconnect()
            lblUploadStatus.Text = GetLanguage("0096")
            LoadHomeTab()
            ' The "XXX" in text 0097 is replaced by the customer count; when nothing was uploaded,
            ' text 0098 is shown instead.
            If mCntr > 0 Then
                MessageBox.Show(GetLanguage("0096") & " " & GetLanguage("0097").Replace("XXX", mCntr.ToString), "Contoso CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(GetLanguage("0098"), "Contoso CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' CreateText overwrites the file with today's date. The date is recorded even when
            ' nothing was uploaded, as long as no exception got this far.
            Dim lastupsw As System.IO.StreamWriter = System.IO.File.CreateText(currAppPath & "\LastUploadDate.txt")
            lastupsw.WriteLine(Date.Today)
            lastupsw.Close()

        Catch ex As Exception
            ' Any exception outside the log step lands here and is logged and shown with its
            ' message. Profiles not yet marked "Y" stay "N" for the next run.
            Log("frmMain.vb - PrepareXML() Description: DataUpload Fail.", ex.Message)
            MessageBox.Show(ex.Message, "Contoso CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
