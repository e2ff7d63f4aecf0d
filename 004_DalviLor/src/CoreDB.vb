Option Strict Off
Imports System.Data.SqlServerCe
Imports System.IO

''' <summary>
''' Shared helpers over SQL Server Compact. Most methods build SQL text by concatenation, so callers
''' must pass values already quoted and escaped. Errors go to CoreLibrary.WriteLog and are not
''' raised.
''' </summary>
Public Class CoreDB

   '-----------------------------------------------------------------
   'FUNCTION:      DB_DateTimeFormat()
   'PURPOSE:       Convert the given DateTime to database datetime format
   'PARAMETERS:    DB_DateTime() - date time to be converted
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Shared Function DB_DateTimeFormat(ByVal DB_DateTime As DateTime) As String

      ' Builds month/day/year without leading zeros, then h:mm:ss and AM or PM. If anything
      ' throws, the error is logged and the function returns Nothing.
      Try
         Dim OutputString As String = ""
         Dim strDate As String

         OutputString = ""
         OutputString = OutputString & DB_DateTime.Month.ToString & "/"
         OutputString = OutputString & DB_DateTime.Day.ToString & "/"
         OutputString = OutputString & DB_DateTime.Year.ToString & " "

         ' Uses a twelve-hour clock: hours 13 to 23 lose 12, and hour 12 stays 12. Hour 14, minute
         ' 5, second 9 gives "2:05:09 PM".
         If DB_DateTime.Hour <= 12 Then
            OutputString = OutputString & DB_DateTime.Hour.ToString & ":"
         ElseIf DB_DateTime.Hour > 12 Then
            OutputString = OutputString & (DB_DateTime.Hour - 12) & ":"
         End If

         ' Minutes and seconds are padded to two digits, so 5 becomes "05".
         If DB_DateTime.Minute >= 10 Then
            OutputString = OutputString & DB_DateTime.Minute.ToString & ":"
         Else
            OutputString = OutputString & "0" & DB_DateTime.Minute.ToString & ":"
         End If

         If DB_DateTime.Second >= 10 Then
            OutputString = OutputString & DB_DateTime.Second.ToString & " "
         Else
            OutputString = OutputString & "0" & DB_DateTime.Second.ToString & " "
         End If


         ' This test is < 12 while the hour test above is <= 12, so hour 12 prints "12" with PM.
         If DB_DateTime.Hour < 12 Then
            OutputString = OutputString & "AM"
         Else
            OutputString = OutputString & "PM"
         End If

         strDate = OutputString

         'Return to caller.
         Return strDate
      Catch ex As Exception
         'Log error.
         CoreLibrary.WriteLog("Location: CoreDB.vb --- DB_DateTimeFormat()", ex.Message)
      End Try

   End Function

   '-----------------------------------------------------------------
   'FUNCTION:      IsNoCustomer()
   'PURPOSE:       To check the whether there is any customer's record in DB
   'PARAMETERS:    
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Shared Function IsNoCustomer() As Boolean

      ' Returns True when no Customer row has RecordStatus 'Completed'. The loop stops at the
      ' first row found. On an exception the error is logged and the function returns False.
      ' StrTestSQL collects each finished step, so the logged message shows where the failure
      ' happened.
      Dim StrTestSQL As String = ""

      Dim mycn As SqlCeConnection = Nothing

      Try
         'Declare local variables.
         Dim mycmd As SqlCeCommand
         Dim myreader As SqlCeDataReader
         Dim sql As String
         Dim ReturnVal As Boolean = True

         'Open the database connection.
         StrTestSQL = StrTestSQL & "Connecting to DB" & vbNewLine
         mycn = New SqlCeConnection("Data Source=" & General.db_location)
         mycn.Open()
         StrTestSQL = StrTestSQL & "Connection Success" & vbNewLine

         'Retrieve customer information from database.
         sql = "Select Name From Customer where RecordStatus = 'Completed'"
         mycmd = New SqlCeCommand(sql, mycn)
         StrTestSQL = StrTestSQL & "New SqlCeCommand Success" & vbNewLine
         myreader = mycmd.ExecuteReader
         StrTestSQL = StrTestSQL & "cmd.ExecuteReader(dtr) Success" & vbNewLine

         While myreader.Read
            ReturnVal = False
            Exit While
         End While
         StrTestSQL = StrTestSQL & "While Loop Success" & vbNewLine
         myreader.Close()

         'Close the connection.
         mycn.Close()
         mycn.Dispose()

         'Return to caller.
         Return ReturnVal
      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- IsNoCustomer() SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- IsNoCustomer()" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Finally
         If mycn IsNot Nothing Then mycn.Dispose()
      End Try

   End Function

   '-----------------------------------------------------------------
   'FUNCTION:      InsertNewRow()
   'PURPOSE:       Dynamically Insert Row into DB.
   'PARAMETERS:    TableName  : Name of the DB table
   '               ValuesStr  : Sequence of new row value
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub InsertNewRow(ByVal TableName As String, ByVal ValuesStr As String)
      ' This is an INSERT without a column list. ValuesStr must give every column, in table order,
      ' as already quoted and escaped literals such as "'1','x'". Opens and closes its own
      ' connection. Failures are logged and not raised, so the caller cannot tell whether the row
      ' was written.
      Dim StrTestSQL As String = ""

      Dim cn As SqlCeConnection = Nothing

      Try
         'Declare local variables.
         Dim strSql As String
         Dim cmd As SqlCeCommand

         StrTestSQL = StrTestSQL & "TableName: " & TableName & vbNewLine
         StrTestSQL = StrTestSQL & "ValuesStr: " & ValuesStr & vbNewLine

         'Open the database connection.
         StrTestSQL = StrTestSQL & "Connecting to DB" & vbNewLine
         cn = New SqlCeConnection("Data Source=" & General.db_location)
         cn.Open()
         StrTestSQL = StrTestSQL & "Connection Success" & vbNewLine

         'Insert new row into DB.
         strSql = "INSERT INTO " & TableName & " VALUES(" & ValuesStr & ")"
         StrTestSQL = StrTestSQL & "SQL: " & strSql & vbNewLine

         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "Cmd Execute Success"
         'Close the connection.
         cn.Close()
         cn.Dispose()
      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- InsertNewRow() SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- InsertNewRow()" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Finally
         If cn IsNot Nothing Then cn.Dispose()
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      InsertNewRow()
   'PURPOSE:       Dynamically Insert Row into DB.
   'PARAMETERS:    cn         : DB connection
   '               TableName  : Name of the DB table
   '               ValuesStr  : Sequence of new row value
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub InsertNewRow(ByVal cn As SqlCeConnection, ByVal TableName As String, ByVal ValuesStr As String)
      ' Runs on the caller's open connection and leaves it open, so closing it is the caller's
      ' job. Errors are logged and not raised.
      Dim StrTestSQL As String = ""

      Try
         'Declare local variables.         
         Dim strSql As String
         Dim cmd As SqlCeCommand

         StrTestSQL = StrTestSQL & "TableName: " & TableName & vbNewLine
         StrTestSQL = StrTestSQL & "ValuesStr: " & ValuesStr & vbNewLine

         StrTestSQL = StrTestSQL & "Connecting to DB" & vbNewLine

         StrTestSQL = StrTestSQL & "Connection Success" & vbNewLine

         'Insert new row into DB.
         strSql = "INSERT INTO " & TableName & " VALUES(" & ValuesStr & ")"
         StrTestSQL = StrTestSQL & "SQL: " & strSql & vbNewLine
         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "Cmd Execute Success"
      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- InsertNewRow() SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- InsertNewRow()" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      UpdateDB()
   'PURPOSE:       Update Existing Row in DB Table in Currently Opened DB.
   'PARAMETERS:    TableName  : Name of the DB table
   '               SetStr     : Column Name & new column value sequence
   '               WhereStr   : Where statement string (without it every row is updated)
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub UpdateDB(ByVal TableName As String, ByVal SetStr As String, ByVal WhereStr As String)
      ' An empty WhereStr updates every row in the table. Opens its own connection to
      ' General.db_location. Errors are only logged.
      Dim StrTestSQL As String = ""

      Dim cn As SqlCeConnection = Nothing

      Try
         'Declare local variables.
         Dim strSql As String
         Dim cmd As SqlCeCommand

         StrTestSQL = StrTestSQL & "TableName: " & TableName & vbNewLine
         StrTestSQL = StrTestSQL & "SetStr: " & SetStr & vbNewLine
         StrTestSQL = StrTestSQL & "WhereStr: " & WhereStr & vbNewLine

         'Open database connection.
         StrTestSQL = StrTestSQL & "Connecting to DB" & vbNewLine
         cn = New SqlCeConnection("Data Source=" & General.db_location)
         cn.Open()
         StrTestSQL = StrTestSQL & "Connection Success" & vbNewLine

         'Update data to database.
         If Not WhereStr = "" Then
            strSql = "UPDATE " & TableName & " SET " & SetStr & " WHERE " & WhereStr
         Else
            strSql = "UPDATE " & TableName & " SET " & SetStr
         End If

         StrTestSQL = StrTestSQL & "SQL: " & strSql & vbNewLine

         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "Cmd Success" & vbNewLine

         'Close connection to DB.
         cn.Close()
         cn.Dispose()
      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- UpdateDB() [Without cn passing in] SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- UpdateDB() [Without cn passing in]" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Finally
         If cn IsNot Nothing Then cn.Dispose()
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      UpdateDB()
   'PURPOSE:       Update Existing Row in DB Table in Given DB Connection (Open DB).
   'PARAMETERS:    cn         : DB connection
   '               TableName  : Name of the DB table
   '               SetStr     : Column Name & new column value sequence
   '               WhereStr   : Where statement string (without it every row is updated)
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub UpdateDB(ByRef cn As SqlCeConnection, ByVal TableName As String, ByVal SetStr As String, ByVal WhereStr As String)
      ' Runs on the caller's open connection and does not close it. An empty WhereStr updates
      ' every row.
      Dim StrTestSQL As String = ""

      Try
         'Declare local variables.
         Dim strSql As String
         Dim cmd As SqlCeCommand

         'Update data to database.
         If Not WhereStr = "" Then
            strSql = "UPDATE " & TableName & " SET " & SetStr & " WHERE " & WhereStr
         Else
            strSql = "UPDATE " & TableName & " SET " & SetStr
         End If

         StrTestSQL = StrTestSQL & strSql & vbNewLine

         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "CMD Run Success" & vbNewLine
      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- UpdateDB() [With cn passing in] SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- UpdateDB() [With cn passing in]" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      DeleteRecord()
   'PURPOSE:       Delete Existing Row in DB Table (Open DB)
   'PARAMETERS:    TableName  : Name of the DB table
   '               WhereStr   : Where statement string
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub DeleteRecord(ByVal TableName As String, ByVal WhereStr As String)

      ' WhereStr is always appended after Where, so an empty one produces invalid SQL. The error
      ' is then only logged and nothing is deleted.
      Dim StrTestSQL As String = ""

      Dim cn As SqlCeConnection = Nothing

      Try
         'Declare local variables.
         Dim strSql As String
         Dim cmd As SqlCeCommand

         StrTestSQL = StrTestSQL & "TableName: " & TableName & vbNewLine
         StrTestSQL = StrTestSQL & "WhereStr: " & WhereStr & vbNewLine

         'Open database connection.
         StrTestSQL = StrTestSQL & "Connecting to DB" & vbNewLine
         cn = New SqlCeConnection("Data Source=" & General.db_location)
         cn.Open()
         StrTestSQL = StrTestSQL & "Connection Success" & vbNewLine

         'Delete data from database.
         strSql = "Delete From " & TableName & " Where " & WhereStr
         StrTestSQL = StrTestSQL & "SQL: " & strSql & vbNewLine

         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "Cmd Success" & vbNewLine

         'Close connection to DB.
         cn.Close()
         cn.Dispose()

      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- DeleteRecord() [With cn pass in] SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- DeleteRecord() [With cn pass in] " & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Finally
         If cn IsNot Nothing Then cn.Dispose()
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      DeleteRecord()
   'PURPOSE:       Delete Existing Row in DB Table in Given DB Connection (Open DB)
   'PARAMETERS:    cn         : DB connection
   '               TableName  : Name of the DB table
   '               WhereStr   : Where statement string
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Overloads Shared Sub DeleteRecord(ByRef cn As SqlCeConnection, ByVal TableName As String, ByVal WhereStr As String)

      ' Runs on the caller's open connection and leaves it open. The same empty WhereStr rule as
      ' the other overload applies.
      Dim StrTestSQL As String = ""

      Try
         'Declare local variables.
         Dim strSql As String
         Dim cmd As SqlCeCommand

         'Delete data from database.
         strSql = "Delete From " & TableName & " Where " & WhereStr
         StrTestSQL = StrTestSQL & "SQL: " & strSql & vbNewLine
         cmd = New SqlCeCommand(strSql, cn)
         cmd.CommandType = CommandType.Text
         cmd.ExecuteNonQuery()
         StrTestSQL = StrTestSQL & "cmd success" & vbNewLine

      Catch ex As SqlCeException
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- DeleteRecord() [Without cn pass in] SQLCE Exception" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      Catch ex As Exception
         'Log error.
         Dim ErrMessage As String
         ErrMessage = "Location: CoreDB.vb --- DeleteRecord() [Without cn pass in]" & vbNewLine
         ErrMessage = ErrMessage & StrTestSQL
         CoreLibrary.WriteLog(ErrMessage, ex.Message)
      End Try

   End Sub

   '-----------------------------------------------------------------
   'FUNCTION:      GetLanguage()
   'PURPOSE:       Query from DB to get the particular selected language message.
   'PARAMETERS:    MessageID      : Requested language message ID from DB
   'RETURNS:       LanguageResult : Language Message from DB
   '-----------------------------------------------------------------
   Public Overloads Shared Function GetLanguage(ByVal MessageID As String) As String
      Try
         ' Uses classDistributor.LanguageID as the language. On an exception the error is logged
         ' and Nothing is returned.
         GetLanguage = GetLanguage(classDistributor.LanguageID, MessageID)
      Catch ex As Exception
         'Log error.
         CoreLibrary.WriteLog("Location: CoreDB.vb --- GetLanguage() [Without LanguageID passing in]", ex.Message)
      End Try

   End Function

   '-----------------------------------------------------------------
   'FUNCTION:      GetLanguage()
   'PURPOSE:       Query from DB to get the particular selected language message.
   'PARAMETERS:    LanguageID     : Requested language from DB
   '               MessageID      : Requested language message ID from DB
   'RETURNS:       LanguageResult : Language Message from DB
   '-----------------------------------------------------------------
   Public Overloads Shared Function GetLanguage(ByVal LanguageID As String, ByVal MessageID As String) As String

      ' Messages are read from General.System_db_location, not from the customer database at
      ' General.db_location.
      Dim result As String
      Dim cn As SqlCeConnection = Nothing

      Try
         'Declare local variables.
         Dim LanguageResult As String = ""
         Dim cmd As SqlCeCommand
         Dim strSql As String
         Dim dtr As SqlCeDataReader

         'Open connection to DB.
         cn = New SqlCeConnection("Data Source=" & General.System_db_location)
         cn.Open()

         'Query all information from DB connection.
         strSql = "Select description from MultiLanguage where ID = @ID"

         cmd = New SqlCeCommand(strSql, cn)
         ' The lookup key is MessageID with LanguageID appended directly. For example, "Welcome"
         ' and "fr" give "Welcomefr".
         cmd.Parameters.Add(New SqlCeParameter("@ID", MessageID & LanguageID))
         dtr = cmd.ExecuteReader()

         ' If several rows share the key, the last one read wins.
         While dtr.Read
            LanguageResult = dtr.GetString(0)
         End While
         dtr.Close()

         'Close connection to DB.
         cn.Close()
         cn.Dispose()

         'Try to get the language from English message set
         If LanguageResult = "" Then

            'Open connection to DB.
            cn = New SqlCeConnection("Data Source=" & General.System_db_location)
            ' Falls back to the same MessageID with "en" appended when the selected language has
            ' no text or only an empty one.
            cn.Open()

            'Query all information from DB connection.
            strSql = "Select description from MultiLanguage where ID = @ID"

            cmd = New SqlCeCommand(strSql, cn)
            cmd.Parameters.Add(New SqlCeParameter("@ID", MessageID & "en"))
            dtr = cmd.ExecuteReader()

            While dtr.Read
               LanguageResult = dtr.GetString(0)
            End While
            dtr.Close()

            'Close connection to DB.
            cn.Close()
            cn.Dispose()

         End If

         ' Callers get "ERROR" when neither language has text, never an empty string. Only an
         ' exception returns Nothing.
         If LanguageResult = "" Then
            LanguageResult = "ERROR"
         End If

         'Return to caller.
         result = LanguageResult
      Catch ex As Exception
         'Log error.
         CoreLibrary.WriteLog("Location: CoreDB.vb --- GetLanguage() [With LanguageID passing in]", ex.Message)
      Finally
         If cn IsNot Nothing Then cn.Dispose()
      End Try

      Return result
   End Function

   '-----------------------------------------------------------------
   'FUNCTION:      TransferDBRecordFrom157To200()
   'PURPOSE:       To transfer data from current shipped DB (version 1.5.7) to DB version 2.0.0 (Removed ADPCustomerNumber, ADPUsername and ADPPassword from Customer table but add 5 more Not Use columns)
   'PARAMETERS:    
   'RETURNS:       
   '-----------------------------------------------------------------
   Public Shared Function TransferDBRecordFrom157To200() As Boolean

      ' Copies the distributor and system status into the new Distributor row, inserts every
      ' customer and profile row, and renames each profile's pore photos. Rows already in the new
      ' Customer and Profile tables are kept, so a second run inserts the rows again, and any
      ' rejected inserts are only logged.
      Dim result As Boolean
      Dim oldDB As SqlCeConnection = Nothing
      Dim newDB As SqlCeConnection = Nothing

      Try
         'Declare require database.
         Dim da As SqlCeDataAdapter

         'Open databases.
         oldDB = New SqlCeConnection("Data Source=" & General.currAppPath & "\" & "caldero_db.sdf")
         oldDB.Open()

         newDB = New SqlCeConnection("Data Source=" & General.currAppPath & "\" & "new_caldero_db.sdf")
         newDB.Open()

         'Declare required dataset
         Dim oldDistSysStatusDS As DataSet
         Dim oldDistributorDS As DataSet
         Dim oldCustomerDS As DataSet
         Dim oldProfileDS As DataSet

         Dim oldSystemStatus As DataRow
         Dim oldDistributor As DataRow

         oldDistSysStatusDS = New DataSet()
         oldDistributorDS = New DataSet()
         oldCustomerDS = New DataSet()
         oldProfileDS = New DataSet()

         Dim strSql As String
         strSql = "Select * From SystemStatus"
         da = New SqlCeDataAdapter(strSql, oldDB)
         da.Fill(oldDistSysStatusDS, "SystemStatus")

         strSql = "Select * From Distributor"
         da = New SqlCeDataAdapter(strSql, oldDB)
         da.Fill(oldDistributorDS, "Distributor")

         strSql = "Select * From Customer"
         da = New SqlCeDataAdapter(strSql, oldDB)
         da.Fill(oldCustomerDS, "Customer")

         strSql = "Select * From Profile"
         da = New SqlCeDataAdapter(strSql, oldDB)
         da.Fill(oldProfileDS, "Profile")

         'Take the distributor and system status records from the old DB
         oldDistributor = oldDistributorDS.Tables("Distributor").Rows(0)
         oldSystemStatus = oldDistSysStatusDS.Tables("SystemStatus").Rows(0)
         'Update record in new distributor table
         dim distTableName As String = "Distributor"
         dim whereStr As String = ""
         dim setStr As String = ""
         Dim strRecordStatus As String
         Dim strSyncStatus As String

         setStr = setStr & "UUID = '" & DBStr(oldDistributor("GUID")) & "', "
         setStr = setStr & "CurrentCustomerID = '" & DBValue(oldSystemStatus("CustomerID")) & "', "
         setStr = setStr & "CurrentProfileID = '" & DBValue(oldSystemStatus("ProfileID")) & "', "
         setStr = setStr & "DistributorID = '" & DBStr(oldDistributor("ID")) & "', "
         setStr = setStr & "Name = '" & DBStr(oldDistributor("Name")) & "', "
         setStr = setStr & "MarketID = '" & DBValue(oldDistributor("MarketID")) & "', "
         setStr = setStr & "LanguageID = '" & DBValue(oldDistributor("LanguageID")) & "', "
         setStr = setStr & "GWP = '" & DBStr(oldDistributor("GWP")) & "', "
         setStr = setStr & "Email = '" & DBStr(oldDistributor("Email")) & "', "

         setStr = setStr & "Phone = '" & DBStr(oldDistributor("Phone")) & "', "

         setStr = setStr & "DisplayID = '" & DBStr(oldDistributor("DisplayID")) & "', "
         setStr = setStr & "DisplayGWP = '" & DBStr(oldDistributor("DisplayGWP")) & "', "
         setStr = setStr & "DisplayEmail = '" & DBStr(oldDistributor("DisplayEmail")) & "', "
         setStr = setStr & "DisplayPhone = '" & DBStr(oldDistributor("DisplayPhone")) & "', "

         ' Any old status other than New is taken as Completed and marked Updated for sync.
         If oldDistributor("RecordStatus") = "New" Then
            strRecordStatus = "New"
            strSyncStatus = "NotReady"
         Else
            'All distributor's record status will set to completed during update stage in old DB, hence if not new it is updated.
            strRecordStatus = "Completed"
            strSyncStatus = "Updated"
         End If
         setStr = setStr & "RecordStatus = '" & strRecordStatus & "', "

         setStr = setStr & "LastUpdate = '" & DB_DateTimeFormat(Now) & "', "
         setStr = setStr & "SyncStatus = '" & strSyncStatus & "', "

         ' SyncRetry starts at 0 for every transferred record.
         setStr = setStr & "SyncRetry = '0', "
         setStr = setStr & "NotUsed1 = '" & DBStr(oldDistributor("NotUsed1")) & "', "
         setStr = setStr & "NotUsed2 = '" & DBStr(oldDistributor("NotUsed2")) & "', "
         setStr = setStr & "NotUsed3 = '" & DBStr(oldDistributor("NotUsed3")) & "', "
         setStr = setStr & "NotUsed4 = '" & DBStr(oldDistributor("NotUsed4")) & "', "
         setStr = setStr & "NotUsed5 = '" & DBStr(oldDistributor("NotUsed5")) & "'"

         'Update record in DB
         UpdateDB(newDB, distTableName, setStr, whereStr)

         'Start to query old customer table
         For i As Integer = 0 To oldCustomerDS.Tables("Customer").Rows.Count - 1
            Dim oldCustomer As DataRow
            oldCustomer = oldCustomerDS.Tables("Customer").Rows(i)

            Dim CustomerTableName As String = "Customer"
            Dim CustomerValueStr As String = ""
            Dim RecordStatus As String = ""
            Dim SyncStatus As String = ""

            'Convert distributor record status for the record in Customer table
            CustomerValueStr = CustomerValueStr & "'" & DBValue(oldCustomer("ID")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("Name")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBValue(oldCustomer("Gender")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("Phone")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("Email")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBValue(oldCustomer("FaceSide")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("DistributorID")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("PostalCode")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBValue(oldCustomer("Ranking")) & "',"

            'Convert distributor record status for the record in Customer table - Start
            If oldCustomer("RecordStatus") = "New" Then
               RecordStatus = "New"
               SyncStatus = "NotReady"
            ElseIf oldCustomer("RecordStatus") = "Completed" Then
               RecordStatus = "Completed"
               SyncStatus = "New"
            ElseIf oldCustomer("RecordStatus") = "Inactive" Then
               RecordStatus = "Inactive"
               SyncStatus = "New,Deleted"
            End If
            'Convert distributor record status for the record in Customer table - End

            CustomerValueStr = CustomerValueStr & "'" & RecordStatus & "',"
            ' LastUpdate is set to the time of the transfer, not the old record's time.
            CustomerValueStr = CustomerValueStr & "'" & DB_DateTimeFormat(Now) & "',"
            CustomerValueStr = CustomerValueStr & "'" & SyncStatus & "',"
            CustomerValueStr = CustomerValueStr & "'" & 0 & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("NotUsed1")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("NotUsed2")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("NotUsed3")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("NotUsed4")) & "',"
            CustomerValueStr = CustomerValueStr & "'" & DBStr(oldCustomer("NotUsed5")) & "'"

            'Insert record into DB
            InsertNewRow(newDB, CustomerTableName, CustomerValueStr)
         Next

         'Start to query old profile table
         For i As Integer = 0 To oldProfileDS.Tables("Profile").Rows.Count - 1
            Dim oldProfile As DataRow
            oldProfile = oldProfileDS.Tables("Profile").Rows(i)

            Dim ProfileTableName As String = "Profile"
            Dim ProfileValueStr As String = ""
            Dim RecordStatus As String = ""
            Dim SyncStatus As String = ""

            ' This row is positional like the customer row. The field order must follow the new
            ' Profile table's columns, including the five empty strings at the end.
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("ID")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("CustomerID")) & "',"
            ' CType to DateTime throws on a null CreateDateTime, which ends the transfer with
            ' False.
            ProfileValueStr = ProfileValueStr & "'" & DB_DateTimeFormat(CType(oldProfile("CreateDateTime"), DateTime)) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("WearMakeUp")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("NotUsed1")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("NotUsed2")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("NotUsed3")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("DescBreakOut")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreDiscoloration1")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreDiscoloration2")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreDiscoloration3")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreLinesWrinkles")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTexture")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scorePores1")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTotalDiscoloration")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTotalLinesWrinkles")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTotalTexture")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTotalPores")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("scoreTotal")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("RecommendedSystem")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("AdditionalSystem1")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("AdditionalSystem2")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("NotUsed4")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("NotUsed5")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("PlaceOrderItem")) & "',"
            ProfileValueStr = ProfileValueStr & "'" & DBValue(oldProfile("ADPOrder")) & "',"

            'Convert distributor record status for the record in Profile table - Start: DB 1.5.7 has 6 record status (New, Completed, Inactive, NoGraphic, COMPLETEDInactive (Deleted Records) and NoGraphicInactive (Deleted Records)).
            If oldProfile("RecordStatus") = "New" Then
               RecordStatus = "New"
               SyncStatus = "NotReady"
            ElseIf oldProfile("RecordStatus") = "Completed" Then
               RecordStatus = "Completed"
               SyncStatus = "New"
            ElseIf oldProfile("RecordStatus") = "Inactive" OrElse oldProfile("RecordStatus") = "COMPLETEDInactive" OrElse oldProfile("RecordStatus") = "NoGraphicInactive" Then
               RecordStatus = "Inactive"
               SyncStatus = "New,Deleted"
            ElseIf oldProfile("RecordStatus") = "NoGraphic" Then
               RecordStatus = "NoGraphic"
               SyncStatus = "Updated"
            End If
            'Convert distributor record status for the record in Profile table - End

            ProfileValueStr = ProfileValueStr & "'" & RecordStatus & "',"
            ProfileValueStr = ProfileValueStr & "'" & DB_DateTimeFormat(Now) & "',"
            ProfileValueStr = ProfileValueStr & "'" & SyncStatus & "',"
            ProfileValueStr = ProfileValueStr & "'" & 0 & "',"
            ProfileValueStr = ProfileValueStr & "'',"
            ProfileValueStr = ProfileValueStr & "'',"
            ProfileValueStr = ProfileValueStr & "'',"
            ProfileValueStr = ProfileValueStr & "'',"
            ProfileValueStr = ProfileValueStr & "''"

            'Insert record into DB
            InsertNewRow(newDB, ProfileTableName, ProfileValueStr)

            'Move photo from old path to new DB folder path
            Dim oldImagePhotoName1 As String
            Dim oldImagePhotoName2 As String
            Dim newImagePhotoName1 As String
            Dim newImagePhotoName2 As String

            ' Photos sit under DataFilePath\CustomerID\ProfileID. Only the file name changes, from
            ' Pores1 and PoresGraph1 to Pores and PoresGraph.
            Dim custNativePath As String = General.DataFilePath & "\" & oldProfile("CustomerID") & "\" & oldProfile("ID")

            oldImagePhotoName1 = custNativePath & "\Pores1.bmp"
            oldImagePhotoName2 = custNativePath & "\PoresGraph1.bmp"
            newImagePhotoName1 = custNativePath & "\Pores.bmp"
            newImagePhotoName2 = custNativePath & "\PoresGraph.bmp"


            'Copy face photo and graph
            If File.Exists(oldImagePhotoName1) Then
               ' File.Copy does not overwrite, so an existing Pores.bmp throws and ends the whole
               ' transfer with False. The old file is deleted only after the copy succeeds, so a
               ' failed copy keeps the original.
               File.Copy(oldImagePhotoName1, newImagePhotoName1)
               File.Delete(oldImagePhotoName1)
            End If

            If File.Exists(oldImagePhotoName2) Then
               File.Copy(oldImagePhotoName2, newImagePhotoName2)
               File.Delete(oldImagePhotoName2)
            End If
         Next

         'Close the both old and new DB
         oldDB.Close()
         oldDB.Dispose()

         newDB.Close()
         newDB.Dispose()

         ' InsertNewRow and UpdateDB log and swallow their own errors, so True means the loops ran
         ' to the end, not that every row was written. Only exceptions raised in this method give
         ' False, such as a failed open, a missing first row or a file error.
         result = True
      Catch ex As Exception
         CoreLibrary.WriteLog("Location: CoreDB.vb --- TransferDBRecordFrom157To200()", ex.Message)
         result = False
      Finally
         If oldDB IsNot Nothing Then oldDB.Dispose()
         If newDB IsNot Nothing Then newDB.Dispose()
      End Try

      Return result
   End Function

   ''' <summary>
   ''' Doubles every single quote so the value can sit inside a quoted SQL literal, so "it's"
   ''' becomes "it''s". The parameter is String, so with Option Strict Off a DBNull column value
   ''' fails the conversion and throws before this line runs.
   ''' </summary>
   Private Shared Function DBStr(ByVal str As String) As String
      Return str.Replace("'", "''")
   End Function

   ''' <summary>
   ''' Convert.ToString turns DBNull into an empty string, so columns that may be null go through
   ''' here instead of DBStr. Quotes are doubled the same way.
   ''' </summary>
   Private Shared Function DBValue(ByVal value As Object) As String
      Return Convert.ToString(value).Replace("'", "''")
   End Function
End Class
