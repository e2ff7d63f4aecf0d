' Sync helpers that move customer profiles between a desktop database and a Pocket PC database
' reached over a device connection. A new device profile is inserted into the desktop Profile
' table, and then its image files are pulled into a per-UUID, per-customer, per-profile folder.
' Changed order fields are written to both sides, and removed records are marked Inactive on the
' desktop while being deleted outright from the device. Each device method opens the shared
' PPC_DB_Conn through ConnectToPPCDB, runs one command and closes it again. Errors are logged and
' reported as False rather than thrown.
Imports System.IO
Imports System.Security.Cryptography
Imports OpenNETCF.Desktop.Communication
Imports System.Runtime
Imports System.Drawing.Text
Imports C1.Win.C1Chart
Imports System.Drawing.Drawing2D
Imports System.Web.Mail
Imports System.Web

Imports Dallerex.DesktopSqlCe
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Local Variables"

#End Region

#Region "Sync Methods"

    ''' <summary>
    ''' Turns a column value into text that can sit between single quotes in SQL. Nothing and DBNull
    ''' become an empty string, and each quote is doubled, so O'Brien becomes O''Brien.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return CStr(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns True once the desktop row is inserted, even when copying the images fails
    ''' afterwards, because file errors are only logged.
    ''' </summary>
    Private Function InsertProfileIntoDesktop(ByVal UUID As String, ByVal Profile_dr As DataRow) As Boolean
        Try
            Dim tablename As String = "Profile"
            ' The values carry no column names, so they are purely positional and every value
            ' below must stay in this order.
            Dim Field_Value As String = "" 'Should be all values
            Field_Value &= "'" & SqlText(UUID) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("ProfileID")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("CustomerID")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("CreateDateTime")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("WearMakeUp")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("Breakout")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("CurrBreakout")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("Acne")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("DescBreakOut")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreDiscoloration1")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreDiscoloration2")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreDiscoloration3")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreWrinkles")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreTexture")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scorePores")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreFinalDiscoloration")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreFinalWrinkles")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreFinalTexture")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreFinalPores")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("scoreTotal")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("RecommendedSystem")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("AdditionalSystem1")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("AdditionalSystem2")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("AdditionalSystem3")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("RecommendationScreen")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("PlaceOrderItem")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("ADPOrder")) & "', "
            ' The sync bookkeeping columns are fixed here rather than copied from the device: the
            ' record is marked NewRecord, Completed and Normal, and Formula is 0.
            Field_Value &= "'" & "" & "', " 'PrintStatus
            Field_Value &= "'" & "NewRecord" & "', " 'RecordStatus
            Field_Value &= "'" & "N" & "', " 'TabletSyncStatus
            Field_Value &= "'" & "" & "', " 'TabletSyncComputerName
            Field_Value &= "'" & "Completed" & "', " 'SyncStatus
            Field_Value &= "'" & SqlText(Profile_dr("LastUpdate")) & "', " 'LastUpdate
            Field_Value &= "'" & "Normal" & "', " 'SyncRecordStatus
            Field_Value &= "'" & CStr(0) & "', " 'Formula
            Field_Value &= "'" & SqlText(Profile_dr("NotUsed1")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("NotUsed2")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("NotUsed3")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("NotUsed4")) & "', "
            Field_Value &= "'" & SqlText(Profile_dr("NotUsed5")) & "'"

            'Insert Record
            If InsertRecord(tablename, Field_Value) = False Then
                ' If the row is not inserted, nothing is copied and the device files stay where
                ' they are.
                Return False
            End If

            'Copy files from pocket pc to desktop
            Try
                ' The folder is built from the form fields SyncCustomerID and SyncProfileID, not
                ' from Profile_dr, so the caller must set them to this profile first. Example:
                ' DataFilePath\<UUID>\12\345.
                Dim desktoppath As String = DataFilePath & "\" & UUID & "\" & SyncCustomerID.ToString & "\" & SyncProfileID.ToString
                Dim temp_dir As New DirectoryInfo(desktoppath)
                If temp_dir.Exists = False Then
                    temp_dir.Create()
                End If

                Dim ppcpath As String = PPC_DataFilePath & "\" & SyncCustomerID.ToString & "\" & SyncProfileID.ToString
                ' Copied is False when any image still on the device did not reach the desktop.
                Dim Copied As Boolean = CopyProfileImageFromPPC(desktoppath, ppcpath)

                'Delete file from pocket pc once every image there has reached the desktop
                If Copied Then my_rapi.RemoveDeviceDirectory(ppcpath, True)

            Catch ex As Exception
                ' File errors are caught here so that the method still returns True for an
                ' inserted row.
                Log("Location: InsertProfileIntoDesktop() - FileIO Error", ex.Message)
            End Try

            'Insert Record Successfully
            Return True
            '-------------------------------

        Catch ex As Exception
            Log("Location: InsertProfileIntoDesktop()", ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the fixed set of twelve profile bitmaps from the device folder to the desktop folder.
    ''' It returns False if any file that exists on the device is missing on the desktop after its
    ''' copy attempt, or if an exception occurs.
    ''' </summary>
    Private Function CopyProfileImageFromPPC(ByVal desktoppath As String, ByVal ppcpath As String) As Boolean

        Try
            ' The result starts as True and is only ever cleared, so a single failed file makes
            ' the whole copy count as failed.
            CopyProfileImageFromPPC = True
            ' The VB declaration gives indices 0 to 12, but the loop only uses 0 to 11, which are
            ' the twelve names filled in below.
            Dim FileCount As Integer = 12
            Dim filename(FileCount) As String
            filename(0) = "discGraph1.bmp"
            filename(1) = "discGraph2.bmp"
            filename(2) = "discGraph3.bmp"
            filename(3) = "Discoloration1.bmp"
            filename(4) = "Discoloration2.bmp"
            filename(5) = "Discoloration3.bmp"
            filename(6) = "LinesWrinkles.bmp"
            filename(7) = "wrinkleGraph.bmp"
            filename(8) = "Pores.bmp"
            filename(9) = "PoresGraph.bmp"
            filename(10) = "Texture.bmp"
            filename(11) = "textureGraph.bmp"

            Dim count_DiscolorationsFile As Integer = 0

            ' An existing desktop file is deleted before its copy, so a stale older copy cannot
            ' make the check at the end of the loop pass.
            For i As Integer = 0 To FileCount - 1

                'Delete original desktop files if exists
                If File.Exists(desktoppath & "\" & filename(i)) Then File.Delete(desktoppath & "\" & filename(i))

                ' Indices 6 to 11 call GetFiles with True, and indices 0 to 5 call it with False
                ' and count how many copies succeed.
                If i > 5 Then  ' For search old files (wrinkleGraph.bmp & textureGraph.bmp)
                    Call GetFiles(desktoppath & "\" & filename(i), ppcpath & "\" & filename(i), True)
                Else
                    Dim DisFileExist As Boolean = GetFiles(desktoppath & "\" & filename(i), ppcpath & "\" & filename(i), False)
                    If i < 6 And DisFileExist = True Then
                        count_DiscolorationsFile = count_DiscolorationsFile + 1
                    End If

                    ' After the sixth file, a log entry is written when the count of successful
                    ' copies among indices 0 to 5 is anything other than 2.
                    If i = 5 And count_DiscolorationsFile <> 2 Then
                        Log("Location: CopyProfileImageFromPPC() - All Discoloration files can not be copied", "")
                    End If
                End If
                ' A file absent from both sides does not count as a failure; only one that the
                ' device has and the desktop lacks does.
                If Not File.Exists(desktoppath & "\" & filename(i)) AndAlso my_rapi.DeviceFileExists(ppcpath & "\" & filename(i)) Then CopyProfileImageFromPPC = False
            Next
        Catch ex As Exception
            Log("frmMain.vb - CopyDataFiles() Description: Copy file from pocket pc", ex.Message)
            CopyProfileImageFromPPC = False
        End Try

    End Function
    ''' <summary>
    ''' Copies only the order fields and LastUpdate from the row onto the desktop profile with the
    ''' same UUID and ProfileID, and resets SyncStatus to Normal.
    ''' </summary>
    Private Function UpdateDesktopProfile(ByVal dis_UUID As String, ByVal Profile_dr As DataRow) As Boolean
        Try
            Dim tablename As String = "Profile"
            Dim WhereString As String
            ' ProfileID is written without quotes, so the value is compared as a number.
            WhereString = "UUID = '" & SqlText(dis_UUID) & "' " & "And ProfileID = " & Profile_dr("ProfileID") & ""

            Dim Field_Value As String = ""
            Field_Value &= "PlaceOrderItem = '" & SqlText(Profile_dr("PlaceOrderItem")) & "', "
            Field_Value &= "ADPOrder = '" & SqlText(Profile_dr("ADPOrder")) & "', "
            Field_Value &= "LastUpdate = '" & SqlText(Profile_dr("LastUpdate")) & "', "
            Field_Value &= "SyncStatus = 'Normal'"

            If UpdateRecord(tablename, Field_Value, WhereString) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Log("Location: UpdateDesktopProfile()", ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets PrintStatus to 'N' on the one desktop profile matched by UUID and ProfileID, and
    ''' returns whatever General.UpdateRecord reports.
    ''' </summary>
    Private Function UpdateDesktopProfilePrintStatus(ByVal dis_UUID As String, ByVal Profile_dr As DataRow) As Boolean
        Dim TableName As String
        Dim Field_Values As String
        Dim WhereString As String
        Try
            TableName = "Profile"
            Field_Values = ""
            WhereString = "UUID = '" & SqlText(dis_UUID) & "' " & "And ProfileID = " & Profile_dr("ProfileID") & ""

            Field_Values &= "PrintStatus = 'N'"

            If General.UpdateRecord(TableName, Field_Values, WhereString) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            General.Log("Location: [Sync] UpdateDesktopProfilePrintStatus()", ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Device-side counterpart of UpdateDesktopProfile: it writes the same four assignments, but
    ''' the match is by ProfileID alone because the device table has no UUID.
    ''' </summary>
    Private Function UpdatePPCProfile(ByVal dis_UUID As String, ByVal Profile_dr As DataRow) As Boolean

        Try
            If Me.ConnectToPPCDB = True Then
                Dim Query As String = "UPDATE Profile SET "

                Query &= "PlaceOrderItem = '" & SqlText(Profile_dr("PlaceOrderItem")) & "', "
                Query &= "ADPOrder = '" & SqlText(Profile_dr("ADPOrder")) & "', "
                Query &= "LastUpdate = '" & SqlText(Profile_dr("LastUpdate")) & "', "
                Query &= "SyncStatus = 'Normal'"

                Query &= " WHERE ProfileID = " & Profile_dr("ProfileID") & ""

                Dim cmd_PPC As New SqlCeCommand(Query, Me.PPC_DB_Conn)
                cmd_PPC.CommandType = CommandType.Text
                ' The number of affected rows is not checked, so an update that matches no row
                ' still returns True.
                cmd_PPC.ExecuteNonQuery()

                ' The connection may be closed more than once on the success path;
                ' ClosePPCDBConnection swallows any error from the repeated Close.
                Call ClosePPCDBConnection()
            Else
                Call ClosePPCDBConnection()
                Log("Location: UpdatePPCProfile() - Can not connect to PPC", "")
                Return False
            End If

            Call ClosePPCDBConnection()
            Return True
        Catch ex As Exception
            Call ClosePPCDBConnection()
            Log("Location: UpdatePPCProfile() - SQL Error", ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sets RecordStatus on any device table. RecordStatus is escaped, but TableName and
    ''' WhereString are inserted as given, so the caller must pass a complete and valid condition
    ''' such as ProfileID = 7.
    ''' </summary>
    Private Function SetPPCRecordStatus(ByVal TableName As String, ByVal RecordStatus As String, ByVal WhereString As String) As Boolean
        Try
            If Me.ConnectToPPCDB = True Then
                Dim Query As String = "UPDATE " & TableName & " SET "

                Query &= "RecordStatus = '" & SqlText(RecordStatus) & "'"

                Query &= " WHERE " & WhereString

                Dim cmd_PPC As New SqlCeCommand(Query, Me.PPC_DB_Conn)
                cmd_PPC.CommandType = CommandType.Text
                cmd_PPC.ExecuteNonQuery()

                Call ClosePPCDBConnection()
            Else
                Call ClosePPCDBConnection()
                Log("Location: SetPPCRecordStatus() - Can not connect to ppc", "")
                Return False
            End If

            Call ClosePPCDBConnection()
            Return True
        Catch ex As Exception
            Call ClosePPCDBConnection()
            Log("Location: SetPPCRecordStatus() - SQL Error", ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Soft-deletes a desktop customer: the row is kept but marked Inactive, with SyncStatus set to
    ''' Normal, matched by UUID and ID.
    ''' </summary>
    Private Function SetDesktopCustomerToInactive(ByVal dis_UUID As String, ByVal Customer_dr As DataRow) As Boolean
        Dim TableName As String
        Dim Field_Values As String
        Dim WhereString As String
        Try
            TableName = "Customer"
            Field_Values = "RecordStatus = 'Inactive', SyncStatus = 'Normal'"
            WhereString = "(UUID = '" & SqlText(dis_UUID) & "' And ID = " & Customer_dr("ID").ToString & ")"

            If UpdateRecord(TableName, Field_Values, WhereString) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Log("Location: SetDesktopCustomerToInactive()", ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Hard-deletes a customer on the device and then removes that customer's whole data folder
    ''' there.
    ''' </summary>
    Private Function DeletePPCCustomer(ByVal Customer_dr As DataRow) As Boolean
        Try
            If Me.ConnectToPPCDB = True Then
                Dim Query As String = "Delete Customer where ID = '" & SqlText(Customer_dr("ID")) & "'"

                Dim cmd_PPC As New SqlCeCommand(Query, Me.PPC_DB_Conn)
                cmd_PPC.CommandType = CommandType.Text
                cmd_PPC.ExecuteNonQuery()

                Call ClosePPCDBConnection()

                'Delete DataFiles
                Try
                    ' A failure to remove the folder is ignored, so the method still returns True
                    ' once the row has been deleted.
                    my_rapi.RemoveDeviceDirectory(PPC_DataFilePath & "\" & Customer_dr("ID").ToString, True)
                Catch ex As Exception
                    'Do nothing
                End Try

            Else
                Call ClosePPCDBConnection()
                Log("Location: DeletePPCCustomer() - can not connection to ppc", "")
                Return False
            End If

            Return True
        Catch ex As Exception
            Call ClosePPCDBConnection()
            Log("Location: DeletePPCCustomer() - SQL Error", ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Profile counterpart of SetDesktopCustomerToInactive. It takes the ProfileID as an Integer
    ''' instead of a row.
    ''' </summary>
    Private Function SetDesktopProfileToInactive(ByVal dis_UUID As String, ByVal Profile_id As Integer) As Boolean
        Dim TableName As String
        Dim Field_Values As String
        Dim WhereString As String
        Try
            TableName = "Profile"
            Field_Values = "RecordStatus = 'Inactive', SyncStatus = 'Normal'"
            WhereString = "(UUID = '" & SqlText(dis_UUID) & "' And ProfileID = " & Profile_id & ")"

            If UpdateRecord(TableName, Field_Values, WhereString) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Log("Location: SetDesktopProfileToInactive()", ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes one device profile row and then its folder under
    ''' PPC_DataFilePath\CustomerID\ProfileID; the customer's folder and any other profiles are left
    ''' in place.
    ''' </summary>
    Private Function DeletePPCProfile(ByVal Profile_dr As DataRow) As Boolean

        Try
            If Me.ConnectToPPCDB = True Then
                Dim Query As String = "Delete Profile where ProfileID = '" & SqlText(Profile_dr("ProfileID")) & "'"

                Dim cmd_PPC As New SqlCeCommand(Query, Me.PPC_DB_Conn)
                cmd_PPC.CommandType = CommandType.Text
                cmd_PPC.ExecuteNonQuery()

                Call ClosePPCDBConnection()

                'Delete Datafile
                Try
                    ' As with customers, a failure to remove the folder is ignored after the row
                    ' is gone.
                    my_rapi.RemoveDeviceDirectory(PPC_DataFilePath & "\" & Profile_dr("CustomerID").ToString & "\" & Profile_dr("ProfileID").ToString, True)
                Catch ex As Exception
                    'Do nothing
                End Try

            Else
                Call ClosePPCDBConnection()
                Log("Location: DeletePPCProfile() - Can not connect to ppc", "")
                Return False
            End If

            Return True
        Catch ex As Exception
            Call ClosePPCDBConnection()
            Log("Location: DeletePPCProfile() - SQL Error", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Assigns the connection's license object before each use, then opens PPC_DB_Conn only if it
    ''' is not already open, so calling this several times does no harm.
    ''' </summary>
    Private Function ConnectToPPCDB() As Boolean

        Try
            'License Key For the DLL
            Me.PPC_DB_Conn.License = New Dallerex.DesktopSqlCe.License("Sample Licensee", "LICENSE-KEY-PLACEHOLDER")
            If Me.PPC_DB_Conn.State <> ConnectionState.Open Then
                Me.PPC_DB_Conn.Open()
            End If
            ' True means the connection is open. On any failure the error is logged and False is
            ' returned, and callers then skip their command.
            Return True
        Catch ex As Exception
            Log("Location: ConnectToPPCDB()", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors from Close are swallowed, so this can be called on a connection that is already
    ''' closed or was never opened.
    ''' </summary>
    Private Sub ClosePPCDBConnection()
        Try
            Me.PPC_DB_Conn.Close()
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds the text as a new line of SyncErrMsg instead of showing it, so messages from a whole
    ''' sync run can be collected and shown together.
    ''' </summary>
    Private Sub MsgDialog(ByVal NewErrMsg As String)

        SyncErrMsg &= NewErrMsg & vbCrLf
    End Sub

    ''' <summary>
    ''' Rebuilds the data set and every tab after a sync while keeping the user's chosen start date.
    ''' </summary>
    Private Sub ReloadDataAndInterface()
        Try

            'Remember the DateTiker Picker's value first
            StartDateTime = DateTimePicker1.Value

            'Reload Desktop DataSet
            Call LoadDataSet()

            'Reload Device List
            Call LoadDeviceList()

            'Reload TabControl
            Call LoadTabControl()

            'Reload Home Tab
            Call LoadHomeTab()

            'Reload MyProfiles Tab
            Call LoadMyProfilesTab()

            'Reload Help Tab
            Call LoadHelpTab()

            'Reload Advanced Tab
            Call LoadAdvancedTab()

            ' The search box is cleared so that an old filter is not applied to the reloaded
            ' lists.
            txtSearch.Text = ""

            'Reload Date Time Picker
            DateTimePicker1.Value = Now
            ' Assigning Now first makes this assignment a real change, so the picker's
            ' ValueChanged handlers run even when the reload left it at StartDateTime.
            DateTimePicker1.Value = StartDateTime
            DateTimePicker2.Value = Now
        Catch ex As Exception
            ' An exception in any reload step skips all the steps after it, including restoring
            ' the date pickers.
            Log("Location: ReloadDataAndInterface()", ex.Message)
        End Try

    End Sub

#End Region

End Class
