' Moves customer records and their photo between the desktop database and the device database
' during a sync. InsertCustomerIntoDesktop and UpdateDesktopCustomer turn a device row into quoted
' SQL fragments and pass them to General.InsertRecord or General.UpdateRecord, then pull Photo.bmp
' from the device through GetFiles. UpdatePPCCustomer runs an UPDATE directly on PPC_DB_Conn and
' pushes the desktop photo back to the device. Photo transfers sit in their own inner Try blocks,
' so their failures are logged but never turn a successful database write into False. SqlQuote
' escapes the literals, and the two Set...SyncStatus functions mark rows on either side.
#Region " Imports "

Imports System.IO
Imports System.Data.SqlClient
Imports BravaNix.General
Imports System.Security.Cryptography
Imports System.Drawing.Imaging

Imports Dallerex.DesktopSqlCe
Imports OpenNETCF.Desktop.Communication

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#End Region

#Region " Functions "

    ''' <summary>
    ''' Builds a value list with no column names: UUID first, then the row's fields, with the
    ''' literals 'Completed' after Ranking and 'Normal' after LastUpdate, so the order of these
    ''' lines is what pairs each value with its column.
    ''' </summary>
    Private Function InsertCustomerIntoDesktop(ByVal UUID As String, ByVal Customer_dr As DataRow) As Boolean

        Try

            Dim TableName As String = "Customer"
            Dim Condition As String = ""

            ' Every value is wrapped in single quotes. Both SqlQuote and the inline Replace double
            ' embedded quotes, so O'Neil is written as 'O''Neil'.
            Condition = Condition & "'" & SqlQuote(UUID) & "', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("ID")) & "', "
            Condition = Condition & "'" & Customer_dr("Name").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("Gender")) & "', "
            Condition = Condition & "'" & Customer_dr("Phone").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("Email").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("FaceSide")) & "', "
            Condition = Condition & "'" & Customer_dr("DistributorID").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("PostalCode").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("Ranking")) & "', "
            Condition = Condition & "'Completed', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("LastUpdate")) & "', "
            Condition = Condition & "'Normal', "
            Condition = Condition & "'" & SqlQuote(Customer_dr("SyncRetry")) & "', "
            Condition = Condition & "'" & Customer_dr("NotUsed1").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("NotUsed2").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("NotUsed3").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("NotUsed4").ToString.Replace("'", "''") & "', "
            Condition = Condition & "'" & Customer_dr("NotUsed5").ToString.Replace("'", "''") & "'"

            ' A failed insert returns False before any folder is created or any photo is copied.
            If General.InsertRecord(TableName, Condition) = False Then Return False

            Try

                ' The folder and file paths use the form member SyncCustomerID, not
                ' Customer_dr("ID"), so SyncCustomerID must hold this customer's ID before the
                ' call.
                Dim photoDesFolderPath As String = General.DataFilePath & "\" & UUID & "\" & SyncCustomerID.ToString
                Dim NewFolder As New IO.DirectoryInfo(photoDesFolderPath)

                ' Creates the per-UUID, per-customer folder so the copy has a destination
                ' directory.
                If Not NewFolder.Exists Then
                    NewFolder.Create()
                End If

                Dim photoSrcFilePath As String = PPC_DataFilePath & "\" & SyncCustomerID.ToString & "\Photo.bmp"
                Dim photoDestFilePath As String = General.DataFilePath & "\" & UUID & "\" & SyncCustomerID.ToString & "\Photo.bmp"

                ' The result of GetFiles is ignored, so a missing device photo still lets the
                ' insert report True.
                GetFiles(photoDestFilePath, photoSrcFilePath, True)

            Catch ex As Exception

                General.Log("Location: InsertCustomerIntoDesktop() - FileIO Error", ex.Message)

            End Try

            Return True

        Catch ex As Exception

            General.Log("Location: [Sync] InsertCustomerIntoDesktop()", ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Copies a device file (src) to a desktop path (des) through my_rapi and judges success only
    ''' by whether des exists afterwards. There is one initial copy, then up to ten more inside the
    ''' loop with no delay, for eleven attempts in all. LogErr set to False silences the log on both
    ''' failure paths.
    ''' </summary>
    Private Function GetFiles(ByVal des As String, ByVal src As String, ByVal LogErr As Boolean) As Boolean

        Try

            ' Removes any old copy first, otherwise a stale des would pass the existence checks
            ' even if this copy failed.
            If IO.File.Exists(des) = True Then

                IO.File.Delete(des)

            End If

            my_rapi.CopyFileFromDevice(des, src, True)

            Dim RetryCounter As Integer = 0

            While IO.File.Exists(des) = False

                my_rapi.CopyFileFromDevice(des, src, True)

                ' On the tenth pass inside the loop (RetryCounter = 9), after that pass's copy, a
                ' still-missing file returns False. If the file is present it leaves the loop with
                ' True.
                If RetryCounter = 9 Then
                    If IO.File.Exists(des) = False Then

                        If LogErr = True Then

                            General.Log("frmMain.vb - GetFiles() Description: Src Pocket PC File: " & src & " Des Desktop File: " & des, "")

                        End If

                        Return False

                    Else
                        Exit While
                    End If
                End If

                RetryCounter = RetryCounter + 1

            End While

            Return True

        Catch ex As Exception

            If LogErr = True Then

                General.Log("frmMain.vb - GetFiles() Description: Src Pocket PC File: " & src & " Des Desktop File: " & des, ex.Message)

            End If

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Overwrites the desktop customer matched by both UUID and ID, so the same ID under a
    ''' different UUID is left untouched.
    ''' </summary>
    Private Function UpdateDesktopCustomer(ByVal dis_UUID As String, ByVal Customer_dr As DataRow) As Boolean

        Try

            Dim TableName As String = "Customer"
            Dim Condition As String = ""
            Dim WhereCondition As String = "UUID = '" & SqlQuote(dis_UUID) & "' And ID = '" & SqlQuote(Customer_dr("ID")) & "'"

            Condition = Condition & "Name = '" & Customer_dr("Name").ToString.Replace("'", "''") & "', "
            Condition = Condition & "Gender = '" & SqlQuote(Customer_dr("Gender")) & "', "
            Condition = Condition & "Phone = '" & Customer_dr("Phone").ToString.Replace("'", "''") & "', "
            Condition = Condition & "Email = '" & Customer_dr("Email").ToString.Replace("'", "''") & "', "
            Condition = Condition & "FaceSide = '" & SqlQuote(Customer_dr("FaceSide")) & "', "
            Condition = Condition & "DistributorID = '" & Customer_dr("DistributorID").ToString.Replace("'", "''") & "', "
            Condition = Condition & "PostalCode = '" & Customer_dr("PostalCode").ToString.Replace("'", "''") & "', "
            Condition = Condition & "Ranking = '" & SqlQuote(Customer_dr("Ranking")) & "', "
            Condition = Condition & "LastUpdate = '" & SqlQuote(Customer_dr("LastUpdate")) & "', "
            ' SyncStatus and SyncRetry are not taken from the row. They are forced to 'Normal' and
            ' '0' so the record counts as freshly synced.
            Condition = Condition & "SyncStatus = 'Normal', "
            Condition = Condition & "SyncRetry = '" & 0 & "', "
            Condition = Condition & "NotUsed1 = '" & Customer_dr("NotUsed1").ToString.Replace("'", "''") & "', "
            Condition = Condition & "NotUsed2 = '" & Customer_dr("NotUsed2").ToString.Replace("'", "''") & "', "
            Condition = Condition & "NotUsed3 = '" & Customer_dr("NotUsed3").ToString.Replace("'", "''") & "', "
            Condition = Condition & "NotUsed4 = '" & Customer_dr("NotUsed4").ToString.Replace("'", "''") & "', "
            Condition = Condition & "NotUsed5 = '" & Customer_dr("NotUsed5").ToString.Replace("'", "''") & "'"

            If General.UpdateRecord(TableName, Condition, WhereCondition) = False Then Return False

            '//Copy the customer profile photo.
            Try

                ' Uses the row's ID for the paths. Unlike the insert path, no folder is created
                ' here before GetFiles runs.
                Dim photoSrcFilePath As String = PPC_DataFilePath & "\" & Customer_dr("ID").ToString & "\Photo.bmp"
                Dim photoDestFilePath As String = General.DataFilePath & "\" & dis_UUID & "\" & Customer_dr("ID").ToString & "\Photo.bmp"

                GetFiles(photoDestFilePath, photoSrcFilePath, True)

            Catch ex As Exception

                General.Log("Location: UpdateDesktopCustomer()", ex.Message)

            End Try

            Return True

        Catch ex As Exception

            General.Log("Location: UpdateDesktopCustomer()", ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes the desktop row into the device's Customer table, matched by ID alone, then pushes
    ''' the desktop photo to the device. Returns False only on connection or SQL failure.
    ''' </summary>
    Private Function UpdatePPCCustomer(ByVal dis_UUID As String, ByVal Customer_dr As DataRow) As Boolean

        Try

            ' ConnectToPPCDB opens PPC_DB_Conn. ClosePPCDBConnection is called on the success,
            ' failure and exception paths, and on success it runs a second time at the line after
            ' the If block.
            If ConnectToPPCDB() = True Then

                Dim SQL As String = "UPDATE Customer SET "

                SQL = SQL & "Name = '" & Customer_dr("Name").ToString.Replace("'", "''") & "', "
                SQL = SQL & "Gender = '" & SqlQuote(Customer_dr("Gender")) & "', "
                SQL = SQL & "Phone = '" & Customer_dr("Phone").ToString.Replace("'", "''") & "', "
                SQL = SQL & "Email = '" & Customer_dr("Email").ToString.Replace("'", "''") & "', "
                SQL = SQL & "FaceSide = '" & SqlQuote(Customer_dr("FaceSide")) & "', "
                SQL = SQL & "DistributorID = '" & Customer_dr("DistributorID").ToString.Replace("'", "''") & "', "
                SQL = SQL & "PostalCode = '" & Customer_dr("PostalCode").ToString.Replace("'", "''") & "', "
                SQL = SQL & "Ranking = '" & SqlQuote(Customer_dr("Ranking")) & "', "
                SQL = SQL & "LastUpdate = '" & SqlQuote(Customer_dr("LastUpdate")) & "', "
                SQL = SQL & "SyncStatus = 'Normal', "
                SQL = SQL & "SyncRetry = '" & 0 & "', "
                SQL = SQL & "NotUsed1 = '" & Customer_dr("NotUsed1").ToString.Replace("'", "''") & "', "
                SQL = SQL & "NotUsed2 = '" & Customer_dr("NotUsed2").ToString.Replace("'", "''") & "', "
                SQL = SQL & "NotUsed3 = '" & Customer_dr("NotUsed3").ToString.Replace("'", "''") & "', "
                SQL = SQL & "NotUsed4 = '" & Customer_dr("NotUsed4").ToString.Replace("'", "''") & "', "
                SQL = SQL & "NotUsed5 = '" & Customer_dr("NotUsed5").ToString.Replace("'", "''") & "'"
                SQL = SQL & " WHERE ID = '" & SqlQuote(Customer_dr("ID")) & "'"

                Dim cmd As New Dallerex.DesktopSqlCe.SqlCeCommand(SQL, PPC_DB_Conn)
                cmd.CommandType = CommandType.Text
                cmd.ExecuteNonQuery()

                ClosePPCDBConnection()

            Else

                ClosePPCDBConnection()
                General.Log("Location: UpdatePPCCustomer() - Can not connect to PPC", "")
                Return False

            End If

            ClosePPCDBConnection()

            '//Copy the customer profile photo to the Pocket PC.
            Try

                ' The photo push runs only while PPCResiged is False. Otherwise the function
                ' returns True after the database update alone.
                If PPCResiged = False Then

                    Dim photoPPCFilePath As String = PPC_DataFilePath & "\" & Customer_dr("ID").ToString & "\Photo.bmp"
                    Dim photoDesktopFilePath As String = General.DataFilePath & "\" & dis_UUID & "\" & Customer_dr("ID").ToString & "\Photo.bmp"
                    ' The photo is copied to a temporary Photo2.bmp, and that copy is what gets
                    ' sent to the device. File.Copy without overwrite throws if Photo2.bmp already
                    ' exists, and the outer Catch logs that.
                    Dim photoTempFilePath As String = General.DataFilePath & "\" & dis_UUID & "\" & Customer_dr("ID").ToString & "\Photo2.bmp"

                    IO.File.Copy(photoDesktopFilePath, photoTempFilePath)

                    Try

                        ' Deletes the device's existing photo before copying so the new file
                        ' replaces it.
                        If my_rapi.DeviceFileExists(photoPPCFilePath) Then my_rapi.DeleteDeviceFile(photoPPCFilePath)

                        my_rapi.CopyFileToDevice(photoTempFilePath, photoPPCFilePath, True)

                    Finally

                        ' Finally removes the temporary file even when the device delete or copy
                        ' throws.
                        IO.File.Delete(photoTempFilePath)

                    End Try

                End If

            Catch ex As Exception

                General.Log("Location: UpdatePPCCustomer() - File can not copied to ppc", ex.Message)

            End Try

            Return True

        Catch ex As Exception

            ClosePPCDBConnection()
            General.Log("Location: UpdatePPCCustomer() - SQL Error", ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Status and WhereCondition are inserted into the SQL verbatim, so callers must pass already
    ''' quoted text such as "ID = '12'". Now is converted to a string in the current culture's
    ''' default format for LastUpdate.
    ''' </summary>
    Private Function SetPPCSyncStatus(ByVal TableName As String, ByVal Status As String, ByVal WhereCondition As String) As Boolean

        Try

            If ConnectToPPCDB() = True Then

                Dim SQL As String = "UPDATE " & TableName & " SET SyncStatus = '" & Status & "', SyncRetry = '0', LastUpdate = '" & Now & "' Where " & WhereCondition

                Dim cmd As New Dallerex.DesktopSqlCe.SqlCeCommand(SQL, PPC_DB_Conn)
                cmd.CommandType = CommandType.Text
                cmd.ExecuteNonQuery()

                ClosePPCDBConnection()

            Else

                ' This failure path returns without calling ClosePPCDBConnection, unlike the
                ' matching branch in UpdatePPCCustomer.
                General.Log("Location: SetPPCSyncStatus() - Can not connect to ppc", "")
                Return False

            End If

            Return True

        Catch ex As Exception

            ' The exception message is not passed to the log, so only the location text is
            ' recorded.
            General.Log("Location: SetPPCSyncSatus() - SQL Error", "")
            ClosePPCDBConnection()
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Converts any value to text by concatenating it with an empty string, which turns Nothing
    ''' into "". It then doubles single quotes, so "O'Neil" becomes "O''Neil", ready to sit inside
    ''' '...' in SQL.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal value As Object) As String

        Dim text As String = "" & value
        Return text.Replace("'", "''")

    End Function

    ''' <summary>
    ''' Desktop counterpart of SetPPCSyncStatus. It sets only SyncStatus and leaves SyncRetry and
    ''' LastUpdate unchanged. Status and WhereCondition go into the SQL unescaped.
    ''' </summary>
    Private Function SetDesktopSyncStatus(ByVal TableName As String, ByVal Status As String, ByVal WhereCondition As String) As Boolean

        Try

            Dim Condition As String = ""

            Condition = Condition & "SyncStatus = '" & Status & "' "

            ' Returns the result of General.UpdateRecord directly. An exception is logged without
            ' its message and also yields False.
            If General.UpdateRecord(TableName, Condition, WhereCondition) = True Then Return True

            Return False

        Catch ex As Exception

            General.Log("Location: SetDesktopSyncStatus()", "")
            Return False

        End Try

    End Function

#End Region

End Class
