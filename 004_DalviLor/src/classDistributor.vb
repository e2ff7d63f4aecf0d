' Keeps the single distributor record in shared fields, read from the Distributor table when an
' instance is constructed. It also holds the counters that hand out new customer and profile IDs.
' The constructor must run first, because the counters start from the values it loads.
' GetNewCustomerID and GetNewProfileID advance a counter in memory and persist it at once.
' UpdateDistributorInfo and SetUUID write the other values back.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlServerCe



Public Class classDistributor

    ''' <summary>
    ''' Shared, like classCustomer's fields, so the loaded distributor values are visible to every
    ''' caller.
    ''' </summary>
    Public Shared UUID As String = ""
    Public Shared CurrentCustomerID As Integer = 0
    Public Shared CurrentProfileID As Integer = 0
    Public Shared DistributorID As String = ""
    Public Shared Name As String = ""
    Public Shared MarketID As String = ""
    Public Shared LanguageID As String = ""
    Public Shared GWP As String = ""
    Public Shared Email As String = ""
    Public Shared Phone As String = ""
    Public Shared DisplayID As String = ""
    Public Shared DisplayGWP As String = ""
    Public Shared DisplayEmail As String = ""
    Public Shared DisplayPhone As String = ""
    Public Shared RecordStatus As String = ""
    Public Shared LastUpdate As DateTime = Now
    Public Shared SyncStatus As String = ""
    Public Shared SyncRetry As Integer = 0
    Public Shared NotUsed1 As String = ""
    Public Shared NotUsed2 As String = ""
    Public Shared NotUsed3 As String = ""
    Public Shared NotUsed4 As String = ""
    Public Shared NotUsed5 As String = ""

    ''' <summary>
    ''' Reads every row without a filter, and each row overwrites the shared fields, so with several
    ''' rows the last one wins and with none the fields keep their old values.
    ''' </summary>
    Public Sub New()
        Try
            Using db_conn As New SqlCeConnection("Data Source=" & db_location)
            Dim cmd As SqlCeCommand
            Dim dr As SqlCeDataReader

            db_conn.Open()
            Dim szSQL As String = "Select * From Distributor"
            cmd = New SqlCeCommand(szSQL, db_conn)
            dr = cmd.ExecuteReader
            Using dr
            Do While dr.Read
                ' Nothing here checks for nulls; a null column throws partway through, leaving the
                ' fields before it assigned and the rest as they were, and the error is logged.
                UUID = dr.GetString(0)
                CurrentCustomerID = dr.GetInt32(1)
                CurrentProfileID = dr.GetInt32(2)
                DistributorID = dr.GetString(3)
                Name = dr.GetString(4)
                MarketID = dr.GetString(5)
                LanguageID = dr.GetString(6)
                GWP = dr.GetString(7)
                Email = dr.GetString(8)
                Phone = dr.GetString(9)
                DisplayID = dr.GetString(10)
                DisplayGWP = dr.GetString(11)
                DisplayEmail = dr.GetString(12)
                DisplayPhone = dr.GetString(13)
                RecordStatus = dr.GetString(14)
                LastUpdate = dr.GetDateTime(15)
                SyncStatus = dr.GetString(16)
                SyncRetry = dr.GetInt32(17)
                NotUsed1 = dr.GetString(18)
                NotUsed2 = dr.GetString(19)
                NotUsed3 = dr.GetString(20)
                NotUsed4 = dr.GetString(21)
                NotUsed5 = dr.GetString(22)
            Loop
            End Using
            db_conn.Close()
            db_conn.Dispose()
            End Using
        Catch ex As Exception
            WriteLog("Location: classDistributor.vb --- New()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the shared descriptive fields back. UUID, the two ID counters and SyncRetry are left
    ''' out, so the counters are written only by their own methods.
    ''' </summary>
    Public Shared Sub UpdateDistributorInfo()
        Try
            Dim szTableName As String
            Dim szWhereClause, szSet As String

            szTableName = "Distributor"
            ' The where clause is left empty, which matches the constructor reading the table
            ' without a filter.
            szWhereClause = ""
            szSet = ""
            szSet = szSet & "DistributorID = '" & DistributorID.Replace("'", "''") & "', "
            szSet = szSet & "Name = '" & Name.Replace("'", "''") & "', "
            szSet = szSet & "MarketID = '" & MarketID.Replace("'", "''") & "', "
            szSet = szSet & "LanguageID = '" & LanguageID.Replace("'", "''") & "', "
            szSet = szSet & "GWP = '" & GWP.Replace("'", "''") & "', "
            szSet = szSet & "Email = '" & Email.Replace("'", "''") & "', "
            szSet = szSet & "Phone = '" & Phone.Replace("'", "''") & "', "
            szSet = szSet & "DisplayID = '" & DisplayID.Replace("'", "''") & "', "
            szSet = szSet & "DisplayGWP = '" & DisplayGWP.Replace("'", "''") & "', "
            szSet = szSet & "DisplayEmail = '" & DisplayEmail.Replace("'", "''") & "', "
            szSet = szSet & "DisplayPhone = '" & DisplayPhone.Replace("'", "''") & "', "
            szSet = szSet & "RecordStatus = '" & RecordStatus.Replace("'", "''") & "', "
            ' The stored LastUpdate becomes the current time, but the shared LastUpdate field is
            ' not refreshed to match.
            szSet = szSet & "LastUpdate = '" & DB_DateTimeFormat(Now) & "', "
            szSet = szSet & "SyncStatus = '" & SyncStatus.Replace("'", "''") & "', "
            szSet = szSet & "NotUsed1 = '" & NotUsed1.Replace("'", "''") & "', "
            szSet = szSet & "NotUsed2 = '" & NotUsed2.Replace("'", "''") & "', "
            szSet = szSet & "NotUsed3 = '" & NotUsed3.Replace("'", "''") & "', "
            szSet = szSet & "NotUsed4 = '" & NotUsed4.Replace("'", "''") & "', "
            szSet = szSet & "NotUsed5 = '" & NotUsed5.Replace("'", "''") & "'"
            UpdateDB(szTableName, szSet, szWhereClause)
        Catch ex As Exception
            WriteLog("Location: classDistributor.vb --- UpdateDistributorInfo()", ex.Message)
        End Try
    End Sub

    Public Shared Sub SetUUID()
        Try
            ' Stores the device ID as the UUID through the same empty where clause; the shared
            ' UUID field is not updated until the constructor runs again.
            UpdateDB("Distributor", "UUID = '" & Deviceid.GetDeviceID() & "'", "")
        Catch ex As Exception
            WriteLog("Location: classDistributor.vb --- SetUUID()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Increments before persisting, so each call hands out a new number: a stored value of 41
    ''' becomes 42, 42 is written and 42 is returned.
    ''' </summary>
    Public Shared Function GetNewCustomerID() As Integer
        Try
            CurrentCustomerID += 1
            UpdateDB("Distributor", "CurrentCustomerID = " & CurrentCustomerID & "", "")
            Return CurrentCustomerID
        Catch ex As Exception
            ' On failure it returns 0, which callers receive as the ID, although the in-memory
            ' counter may already have advanced.
            WriteLog("Location: classDistributor.vb --- GetNewCustomerID()", ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Works like GetNewCustomerID on its own counter: 9 becomes 10, 10 is stored and returned, and
    ''' it returns 0 if an exception occurs.
    ''' </summary>
    Public Shared Function GetNewProfileID() As Integer
        Try
            CurrentProfileID += 1
            UpdateDB("Distributor", "CurrentProfileID = " & CurrentProfileID & "", "")
            Return CurrentProfileID
        Catch ex As Exception
            WriteLog("Location: classDistributor.vb --- GetNewProfileID()", ex.Message)
            Return 0
        End Try
    End Function

End Class
