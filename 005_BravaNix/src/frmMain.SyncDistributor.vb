' Keeps distributor and customer data in step between a handheld device database, reached over
' SqlCe and RAPI, and a desktop OLE DB database. A distributor row is written to the desktop
' Distributor table either as a new record or as an update matched on UUID, with single quotes
' doubled so values stay inside their SQL literals; a separate method marks the device's
' distributor rows as Normal with a zero retry count. Customer merges are driven by the desktop
' MergeTable: for each entry, in MergeOrder, the deleted customer's profiles are re-pointed to the
' surviving customer, their image files are moved on the device, and the customer record and
' folder are removed before the entry itself is deleted. Device connections are opened and closed
' around each statement, and the in-memory CaldeRoPPC_ds is reloaded once all merges succeed.
Imports System.Data.OleDb
Imports System.IO
Imports OpenNETCF.Desktop.Communication
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports Dallerex.DesktopSqlCe


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one comma-separated list of quoted values from the row and hands it to
    ''' General.InsertRecord; the list carries no column names, so each value's place in it is what
    ''' ties it to a column. Returns False on any exception without logging it.
    ''' </summary>
    Private Function InsertDistributorRecordIntoDesktop(ByVal PPC_Distributor_dr As DataRow) As Boolean
        Try

            Dim strTableName As String = "Distributor"
            Dim strFieldList As String = ""
            ' Both escaping styles used below double each single quote, so a Name of O'Brien is
            ' sent as 'O''Brien'.
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("UUID")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("CurrentCustomerID")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("CurrentProfileID")) & "', "
            strFieldList &= "'" & PPC_Distributor_dr("DistributorID").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("Name").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("MarketID")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("LanguageID")) & "', "
            strFieldList &= "'" & PPC_Distributor_dr("GWP").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("Email").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("Phone").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("DisplayID")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("DisplayGWP")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("DisplayEmail")) & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("DisplayPhone")) & "', "
            ' The status fields are fixed rather than copied from the row: Completed and Normal
            ' are written, and the three timestamps come from Now(), formatted by the current
            ' culture's date conversion.
            strFieldList &= "'" & "Completed" & "', "
            strFieldList &= "'" & Now() & "', "
            strFieldList &= "'" & "Normal" & "', "
            strFieldList &= "'" & EscapeSqlText(PPC_Distributor_dr("SyncRetry")) & "', "
            strFieldList &= "'" & Now() & "', "
            strFieldList &= "'" & Now() & "', "
            strFieldList &= "'" & PPC_Distributor_dr("NotUsed1").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("NotUsed2").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("NotUsed3").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("NotUsed4").ToString.Replace("'", "''") & "', "
            strFieldList &= "'" & PPC_Distributor_dr("NotUsed5").ToString.Replace("'", "''") & "'"
            ' The result of General.InsertRecord is passed straight back to the caller.
            If General.InsertRecord(strTableName, strFieldList, True) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates the desktop Distributor record whose UUID matches the row, overwriting every listed
    ''' column with the row's values.
    ''' </summary>
    Private Function UpdateDesktopDistributor(ByVal PPC_Distributor_dr As DataRow) As Boolean
        Try
            Dim strTableName As String = "Distributor"
            Dim strFieldList As String = ""
            Dim strWhere As String
            ' The UUID is used only in the WHERE clause and is itself never changed by this
            ' update.
            strWhere = "UUID = '" & EscapeSqlText(PPC_Distributor_dr("UUID")) & "'"
            strFieldList &= "CurrentCustomerID = '" & EscapeSqlText(PPC_Distributor_dr("CurrentCustomerID")) & "', "
            strFieldList &= "CurrentProfileID = '" & EscapeSqlText(PPC_Distributor_dr("CurrentProfileID")) & "', "
            strFieldList &= "DistributorID = '" & PPC_Distributor_dr("DistributorID").ToString.Replace("'", "''") & "', "
            strFieldList &= "Name = '" & PPC_Distributor_dr("Name").ToString.Replace("'", "''") & "', "
            strFieldList &= "MarketID = '" & EscapeSqlText(PPC_Distributor_dr("MarketID")) & "', "
            strFieldList &= "LanguageID = '" & EscapeSqlText(PPC_Distributor_dr("LanguageID")) & "', "
            strFieldList &= "GWP = '" & PPC_Distributor_dr("GWP").ToString.Replace("'", "''") & "', "
            strFieldList &= "Email = '" & PPC_Distributor_dr("Email").ToString.Replace("'", "''") & "', "
            strFieldList &= "Phone = '" & PPC_Distributor_dr("Phone").ToString.Replace("'", "''") & "', "
            strFieldList &= "DisplayID = '" & EscapeSqlText(PPC_Distributor_dr("DisplayID")) & "', "
            strFieldList &= "DisplayGWP = '" & EscapeSqlText(PPC_Distributor_dr("DisplayGWP")) & "', "
            strFieldList &= "DisplayEmail = '" & EscapeSqlText(PPC_Distributor_dr("DisplayEmail")) & "', "
            strFieldList &= "DisplayPhone = '" & EscapeSqlText(PPC_Distributor_dr("DisplayPhone")) & "', "
            strFieldList &= "RecordStatus = 'Completed', "
            ' Unlike the insert, LastUpdate keeps the row's own value, and only DateOfLastSync is
            ' stamped with the current time.
            strFieldList &= "LastUpdate = '" & EscapeSqlText(PPC_Distributor_dr("LastUpdate")) & "', "
            strFieldList &= "SyncStatus = 'Normal', "
            strFieldList &= "SyncRetry = '" & EscapeSqlText(PPC_Distributor_dr("SyncRetry")) & "', "
            strFieldList &= "DateOfLastSync = '" & Now() & "', "
            strFieldList &= "NotUsed1 = '" & EscapeSqlText(PPC_Distributor_dr("NotUsed1")) & "', "
            strFieldList &= "NotUsed2 = '" & EscapeSqlText(PPC_Distributor_dr("NotUsed2")) & "', "
            strFieldList &= "NotUsed3 = '" & EscapeSqlText(PPC_Distributor_dr("NotUsed3")) & "', "
            strFieldList &= "NotUsed4 = '" & EscapeSqlText(PPC_Distributor_dr("NotUsed4")) & "', "
            strFieldList &= "NotUsed5 = '" & EscapeSqlText(PPC_Distributor_dr("NotUsed5")) & "'"

            If General.UpdateRecord(strTableName, strFieldList, strWhere) Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            ' Errors are logged here, unlike in the insert method, and the caller only sees False.
            General.Log("Location: [Sync] UpdateDesktopDistributor()", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Concatenating with String.Empty turns Nothing or DBNull into an empty string and anything
    ''' else into its string form before quotes are doubled, so a null column becomes '' rather than
    ''' raising.
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As Object) As String
        Return (String.Empty & value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Resets the sync state on the device: there is no WHERE clause, so every Distributor row gets
    ''' SyncStatus Normal, SyncRetry 0 and the current time as LastUpdate.
    ''' </summary>
    Private Function UpdatePPCDistributor() As Boolean
        Dim strSQL As String = ""
        Try
            If ConnectToPPCDB() Then
                ' update the distributor in the PPC database
                Dim PPC_Distributor_cr As SqlCeCommand
                Dim strUpdateSQL As String = "UPDATE Distributor SET SyncStatus = 'Normal', SyncRetry = '0', " & _
                         "LastUpdate = '" & Now() & "'"
                PPC_Distributor_cr = New SqlCeCommand(strUpdateSQL, PPC_DB_Conn)
                PPC_Distributor_cr.CommandType = CommandType.Text
                ' The statement is copied into strSQL before it runs so that both catch blocks can
                ' include it in the log.
                strSQL = strUpdateSQL
                PPC_Distributor_cr.ExecuteNonQuery()
                ClosePPCDBConnection()
                Return True
            Else
                ' The connection is closed on every path, including a failed connect, so no device
                ' connection is left open for the next caller.
                ClosePPCDBConnection()
                General.Log("Location: [Sync] UpdatePPCDistributor() - Can not connect to ppc", "")
                Return False
            End If
        Catch ex As SqlCeException
            ClosePPCDBConnection()
            General.Log("Location: [Sync] UpdatePPCDistributor() SQL = " & strSQL, ex.Message)
            Return False
        Catch ex As Exception
            ClosePPCDBConnection()
            General.Log("Location: [Sync] UpdatePPCDistributor() SQL = " & strSQL, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies the pending merges for the current distributor and returns False at the first
    ''' failure; each MergeTable entry is deleted only after its own work succeeds, so entries that
    ''' were not reached stay in the table.
    ''' </summary>
    Private Function MergedCustomer() As Boolean
        Try
            Dim ds As New System.Data.DataSet   'Holds a collection of data tables.
            Try
                Dim cn As New System.Data.OleDb.OleDbConnection
                Dim da As System.Data.OleDb.OleDbDataAdapter
                Dim strSQL As String

                cn.ConnectionString = General.dbConnStr
                cn.Open()
                Try
                    da = New System.Data.OleDb.OleDbDataAdapter()
                    ' Entries are ordered by MergeOrder so chained merges resolve: with order 1
                    ' deleting 5 into 7 and order 2 deleting 7 into 9, the profiles of 5 first
                    ' move to 7 in memory and are then found again and moved on to 9.
                    strSQL = "SELECT * FROM MergeTable WHERE UUID = ? Order By MergeOrder"
                    da.SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL, cn)
                    ' Takes the UUID from the first Distributor row in the dataset; an empty
                    ' Distributor table raises here and is logged by the catch below as a failed
                    ' read.
                    da.SelectCommand.Parameters.AddWithValue("@UUID", CaldeRoPPC_ds.Tables("Distributor").Rows(0)("UUID"))
                    da.Fill(ds, "MergeTable")
                Finally
                    cn.Close()
                    cn.Dispose()
                End Try
            Catch ex As Exception
                General.Log("Location: MergedCustomer() - Read MergeTable into dataset fail", ex.Message)
                Return False
            End Try

            Dim i, k As Integer
            For i = 0 To ds.Tables("MergeTable").Rows.Count - 1
                Dim Merge_dr As DataRow
                Dim MergeCustomerID, DeletedCustomerID As Integer
                Merge_dr = ds.Tables("MergeTable").Rows(i)
                ' MergedCustomer names the customer that survives and DeletedCustomer the one that
                ' is folded into it.
                MergeCustomerID = CInt(Merge_dr("MergedCustomer"))
                DeletedCustomerID = CInt(Merge_dr("DeletedCustomer"))

                ' 1. Move customer to MergeCustomer
                ' a. replace the profile's CustomerID
                For k = 0 To CaldeRoPPC_ds.Tables("Customer").Rows.Count - 1 ' go thru customer tables
                    Dim cust_dr As DataRow
                    cust_dr = CaldeRoPPC_ds.Tables("Customer").Rows(k)
                    ' The Customer table only confirms that the deleted customer exists in the
                    ' dataset; its profiles are then located by scanning the Profile table.
                    If cust_dr("ID") = DeletedCustomerID Then ' if it is a customer we got a merge for

                        Dim m As Integer
                        For m = 0 To CaldeRoPPC_ds.Tables("Profile").Rows.Count - 1 ' go thru the profile tables
                            Dim prfle_dr As DataRow
                            prfle_dr = CaldeRoPPC_ds.Tables("Profile").Rows(m)
                            If prfle_dr("CustomerID") = DeletedCustomerID Then ' if it is a profile of the one we are deleting
                                ' replace the profiles' customerID
                                Dim cmd As SqlCeCommand
                                Dim strSQL As String
                                Try

                                    ' The dataset row is changed first so that later entries in
                                    ' the loop see the profile under its new customer, as in the
                                    ' chained example above.
                                    prfle_dr("CustomerID") = MergeCustomerID
                                    ' The images must be moved before the database update:
                                    ' MovePPCProfileImage rethrows on failure, so the catch below
                                    ' returns False and the device Profile row keeps its old
                                    ' CustomerID.
                                    MovePPCProfileImage(DeletedCustomerID, CInt(prfle_dr("ProfileID")), _
                                                            MergeCustomerID, CInt(prfle_dr("ProfileID")))

                                    ' Each statement opens and closes its own device connection;
                                    ' the catch closes it again so a failure does not leave it
                                    ' open.
                                    ConnectToPPCDB()
                                    strSQL = "UPDATE Profile SET CustomerID = '" & MergeCustomerID & "'" & _
                                            " Where ProfileID = '" & prfle_dr("ProfileID") & "'"
                                    cmd = New SqlCeCommand(strSQL, PPC_DB_Conn)
                                    cmd.CommandType = CommandType.Text
                                    cmd.ExecuteNonQuery()
                                    ClosePPCDBConnection()

                                Catch ex As Exception
                                    ClosePPCDBConnection()
                                    General.Log("Location: MergedCustomer() - Can not update profile", ex.Message)
                                    Return False
                                End Try
                            End If
                        Next

                        ' b. delete the customer record

                        Try
                            ConnectToPPCDB()
                            ' The customer is deleted only after all of its profiles were
                            ' re-pointed, so no device profile is left referring to a missing
                            ' customer.
                            Dim strSQL As String = "Delete From Customer Where ID = '" & DeletedCustomerID & "'"
                            Dim cmd As New SqlCeCommand(strSQL, PPC_DB_Conn)
                            cmd.CommandType = CommandType.Text
                            cmd.ExecuteNonQuery()
                            ClosePPCDBConnection()
                            ' delete the customerID folder

                            Try
                                ' The folder removal uses the recurse flag, and a failure is only
                                ' logged, so the merge still counts as done when the folder cannot
                                ' be removed.
                                my_rapi.RemoveDeviceDirectory(PPC_DataFilePath & "\" & DeletedCustomerID.ToString, True)

                            Catch ex As Exception
                                General.Log("Location: MergedCustomer() - Customer Folder can not be deleted", ex.Message)
                            End Try
                        Catch ex As Exception
                            General.Log("Location: MergedCustomer() - Customer Record Fail to delete", ex.Message)
                            Return False
                        End Try


                    End If

                Next k


                ' 3. Delete rows that are processed in sequence
                Try

                    Dim cn As New System.Data.OleDb.OleDbConnection
                    Dim da As System.Data.OleDb.OleDbDataAdapter
                    Dim sqlstr As String

                    cn.ConnectionString = General.dbConnStr
                    cn.Open()
                    Try
                        da = New System.Data.OleDb.OleDbDataAdapter()
                        ' The processed entry is removed from MergeTable by its MergeOrder value,
                        ' on a fresh desktop connection.
                        sqlstr = "Delete FROM MergeTable WHERE MergeOrder = ?"

                        da.DeleteCommand = New System.Data.OleDb.OleDbCommand(sqlstr, cn)
                        da.DeleteCommand.Parameters.AddWithValue("@MergeOrder", Merge_dr("MergeOrder"))
                        da.DeleteCommand.ExecuteNonQuery()
                    Finally
                        cn.Close()
                        cn.Dispose()
                    End Try


                Catch ex As Exception
                    General.Log("Location: MergedCustomer() - MergeTable Record can not be deleted", ex.Message)
                    Return False
                End Try

            Next i

            ' Reload Dataset
            ReadCaldeRoPPCDBIntoDataSet()
            ' Reloading rebuilds the datasets from the device database, so the forms see the
            ' merged customers and profiles.
            LoadDataSet()

            Return True

        Catch ex As Exception
            General.Log("Location: SyncCustomerAndProfile() - Error in handling merge record", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves a profile's known image files on the device. Errors are logged and rethrown, so
    ''' the caller stops before updating the database.
    ''' </summary>
    Private Sub MovePPCProfileImage(ByVal srcCustomerID As Integer, ByVal srcProfileID As Integer, _
                                    ByVal desCustomerID As Integer, ByVal desProfileID As Integer)
        ' Counts the discoloration images (indexes 0 to 5) that were actually moved; MovePPCFile
        ' updates it by reference.
        Dim DistributorImageIndex As Integer

        Dim src_prfle_path As String
        Dim des_prfle_path As String

        Try
            Dim i As Integer
            Dim MyFileName() As String
            Dim n As Integer


            ' Profile images live under PPC_DataFilePath\CustomerID\ProfileID; the ProfileID is
            ' kept, so only the customer folder differs between source and destination.
            src_prfle_path = PPC_DataFilePath & "\" & srcCustomerID.ToString & "\" & srcProfileID.ToString
            des_prfle_path = PPC_DataFilePath & "\" & desCustomerID.ToString & "\" & desProfileID.ToString

            ' ReDim with 12 gives slots 0 to 12, but only 0 to 11 are filled, and the loop below
            ' stops at n - 1 = 11, so the last slot is never read.
            n = 12
            ReDim MyFileName(n)
            MyFileName(0) = "discGraph1.bmp"
            MyFileName(1) = "discGraph2.bmp"
            MyFileName(2) = "discGraph3.bmp"
            MyFileName(3) = "Discoloration1.bmp"
            MyFileName(4) = "Discoloration2.bmp"
            MyFileName(5) = "Discoloration3.bmp"
            MyFileName(6) = "LinesWrinkles.bmp"
            MyFileName(7) = "wrinkleGraph.bmp"
            MyFileName(8) = "Pores.bmp"
            MyFileName(9) = "PoresGraph.bmp"
            MyFileName(10) = "Texture.bmp"
            MyFileName(11) = "textureGraph.bmp"
            DistributorImageIndex = 0
            For i = 0 To n - 1
                ' A False from MovePPCFile is turned into an IOException so that the caller can
                ' stop before it touches the database.
                If Not MovePPCFile(src_prfle_path & "\" & MyFileName(i), des_prfle_path & "\" & MyFileName(i), i, DistributorImageIndex) Then
                    Throw New IOException("Profile image could not be moved: " & MyFileName(i))
                End If
            Next

        Catch ex As Exception
            ' The error is logged and then rethrown unchanged to MergedCustomer.
            General.Log("frmMain.vb - CopyDataFiles()" & " Description: " & "Copy file from pocket pc", ex.Message)
            Throw
        End Try


    End Sub


    ''' <summary>
    ''' Moves one file on the device and returns True when it is moved or when the source does not
    ''' exist, so missing images are skipped rather than treated as failures.
    ''' </summary>
    Private Function MovePPCFile(ByVal src As String, ByVal des As String, ByVal FileIndex As Integer, ByRef CopiedDisFiles As Integer) As Boolean
        Try
            If my_rapi.DeviceFileExists(src) Then
                Try

                    ' Creates the destination folder, the part of des before its last backslash,
                    ' and ignores any error here, such as the folder already existing, since a
                    ' real problem will show up in the move itself.
                    my_rapi.CreateDeviceDirectory(des.Substring(0, des.LastIndexOf("\")))
                Catch ex As Exception

                End Try
                my_rapi.MoveDeviceFile(src, des)
                ' Only the first six names, the discoloration files, are counted, and only when a
                ' move succeeds.
                If FileIndex < 6 Then CopiedDisFiles += 1
            End If
            Return True
        Catch ex As Exception
            ' Files from index 6 onward are logged with both paths; a failure at indexes 0 to 4 is
            ' not logged here and is reported only by the caller's log.
            If FileIndex > 5 Then
                General.Log("frmMain.vb - GetFiles()" & " Description: " & "Src Pocket PC File: " & src & " Des Desktop File: " & des, ex.Message)
            ElseIf FileIndex = 5 And CopiedDisFiles <> 2 Then ' at least 1 discoloration file is missing
                General.Log("frmMain.vb - GetFiles()" & " Description: " & "All Discoloration Files are failed to copy", ex.Message)
            End If
            ' Every exception path returns False, which the caller turns into an exception.
            Return False
        End Try

    End Function


End Class
