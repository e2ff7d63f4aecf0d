' Keeps one customer record in shared fields and moves it to and from the Customer table of a
' local SQL Server Compact database. Add takes a new ID from classDistributor's counter, inserts
' the record and makes a per-customer folder for files. UpdateCustomerRecord writes the fields
' back under the same ID, and LoadCustomer fills them from a row. CheckPhotoFileExist looks for
' the photo in that same folder. Every member reads or writes the same shared fields, so the last
' Add or LoadCustomer decides which customer the other calls act on.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlServerCe

Imports System.IO


Public Class classCustomer

    ''' <summary>
    ''' All fields are Shared, so every classCustomer instance and every caller sees one single
    ''' current customer.
    ''' </summary>
    Public Shared ID As Integer = 0
    Public Shared Name As String = ""
    Public Shared Gender As String = ""
    Public Shared Phone As String = ""
    Public Shared Email As String = ""
    Public Shared FaceSide As String = ""
    Public Shared DistributorID As String = ""
    Public Shared PostalCode As String = ""
    Public Shared Ranking As String = ""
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
    ''' Creating an instance does not build a separate record: it resets the shared fields to
    ''' blanks, with ID 0 and LastUpdate set to the current time.
    ''' </summary>
    Public Sub New()
        Try
            ID = 0
            Name = ""
            Gender = ""
            Phone = ""
            Email = ""
            FaceSide = ""
            DistributorID = ""
            PostalCode = ""
            Ranking = ""
            RecordStatus = ""
            LastUpdate = Now
            SyncStatus = ""
            SyncRetry = 0
            NotUsed1 = ""
            NotUsed2 = ""
            NotUsed3 = ""
            NotUsed4 = ""
            NotUsed5 = ""
        Catch ex As Exception
            WriteLog("Location: classCustomer.vb --- New()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the current shared fields as a new row; callers set Name, Gender and the other
    ''' fields first, and ID, RecordStatus and SyncStatus are overwritten here.
    ''' </summary>
    Public Shared Sub Add()
        Try
            ' GetNewCustomerID also advances and stores the distributor's counter; if that call
            ' fails it returns 0, and the row and folder then use ID 0.
            ID = classDistributor.GetNewCustomerID()
            RecordStatus = AllStatusClass.RecordStatus.NewRecord
            SyncStatus = AllStatusClass.SyncStatus.NotReady
            Dim szTableName As String
            Dim szFieldList As String
            szTableName = "Customer"
            szFieldList = ""
            ' The value list has no column names, so its order must match the table's column
            ' order, the same order LoadCustomer reads as indexes 0 to 17.
            szFieldList = szFieldList & "'" & ID & "',"
            ' Single quotes are doubled so the text stays inside its SQL literal; for example
            ' O'Neil becomes 'O''Neil'.
            szFieldList = szFieldList & "'" & Name.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & Gender.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & Phone.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & Email.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & FaceSide.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & DistributorID.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & PostalCode.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & Ranking.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & RecordStatus.Replace("'", "''") & "',"
            ' The row is stamped with the current time rather than the shared LastUpdate field,
            ' which keeps its earlier value.
            szFieldList = szFieldList & "'" & DB_DateTimeFormat(Now) & "',"
            szFieldList = szFieldList & "'" & SyncStatus.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & SyncRetry & "',"
            szFieldList = szFieldList & "'" & NotUsed1.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & NotUsed2.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & NotUsed3.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & NotUsed4.Replace("'", "''") & "',"
            szFieldList = szFieldList & "'" & NotUsed5.Replace("'", "''") & "'"
            InsertNewRow(szTableName, szFieldList)
            ' Create a directory to store customer files (photo)
            Dim objDir As New IO.DirectoryInfo(DataFilePath & "\" & ID.ToString)
            If objDir.Exists = False Then
                objDir.Create()
            End If
        Catch ex As Exception
            WriteLog("Location: classCustomer.vb --- New()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the shared fields back to the row whose ID matches the shared ID, so LoadCustomer or
    ''' Add must have set that ID first. SyncRetry is not in the SET list, so its stored value stays
    ''' as it was.
    ''' </summary>
    Public Shared Sub UpdateCustomerRecord()
        Try
            Dim szTableName As String
            Dim szWhereClause, szSet As String

            szTableName = "Customer"
            szSet = ""
            szSet = szSet & "Name = '" & Name.Replace("'", "''") & "' , "
            szSet = szSet & "Gender = '" & Gender.Replace("'", "''") & "' , "
            szSet = szSet & "Phone = '" & Phone.Replace("'", "''") & "' , "
            szSet = szSet & "Email = '" & Email.Replace("'", "''") & "' , "
            szSet = szSet & "FaceSide = '" & FaceSide.Replace("'", "''") & "' , "
            szSet = szSet & "DistributorID = '" & DistributorID.Replace("'", "''") & "' , "
            szSet = szSet & "PostalCode = '" & PostalCode.Replace("'", "''") & "' , "
            szSet = szSet & "Ranking = '" & Ranking.Replace("'", "''") & "' , "
            szSet = szSet & "RecordStatus = '" & RecordStatus.Replace("'", "''") & "' , "
            ' Unlike Add, this uses the shared LastUpdate field, so callers that want a fresh
            ' timestamp must set it before calling.
            szSet = szSet & "LastUpdate = '" & DB_DateTimeFormat(LastUpdate) & "' , "
            szSet = szSet & "SyncStatus = '" & SyncStatus.Replace("'", "''") & "' , "
            szSet = szSet & "NotUsed1 = '" & NotUsed1.Replace("'", "''") & "' , "
            szSet = szSet & "NotUsed2 = '" & NotUsed2.Replace("'", "''") & "' , "
            szSet = szSet & "NotUsed3 = '" & NotUsed3.Replace("'", "''") & "' , "
            szSet = szSet & "NotUsed4 = '" & NotUsed4.Replace("'", "''") & "' , "
            szSet = szSet & "NotUsed5 = '" & NotUsed5.Replace("'", "''") & "'"
            szWhereClause = "ID = '" & ID & "'"
            UpdateDB(szTableName, szSet, szWhereClause)
        Catch ex As Exception
            WriteLog("Location: classCustomer.vb --- UpdateCustomerRecord()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If no row matches CustomerID, the shared fields keep their previous values.
    ''' </summary>
    Public Shared Sub LoadCustomer(ByVal CustomerID As Integer)
        Try
            Dim db_conn As New SqlCeConnection("Data Source=" & db_location)
            Dim cmd As SqlCeCommand = Nothing
            Dim dr As SqlCeDataReader = Nothing

            Try
            db_conn.Open()
            Dim szSQL As String = "Select * From Customer Where ID = '" & CustomerID & "'"
            cmd = New SqlCeCommand(szSQL, db_conn)
            dr = cmd.ExecuteReader
            If dr.Read Then
                ' All 18 columns are checked for null before any field is assigned, so a null
                ' column leaves the shared fields unchanged; the exception is logged by the outer
                ' handler.
                For i As Integer = 0 To 17
                    If dr.IsDBNull(i) Then
                        Throw New InvalidCastException("Customer column " & i.ToString & " is null.")
                    End If
                Next
                ID = dr.GetInt32(0)
                Name = dr.GetString(1)
                Gender = dr.GetString(2)
                Phone = dr.GetString(3)
                Email = dr.GetString(4)
                FaceSide = dr.GetString(5)
                DistributorID = dr.GetString(6)
                PostalCode = dr.GetString(7)
                Ranking = dr.GetString(8)
                RecordStatus = dr.GetString(9)
                LastUpdate = dr.GetDateTime(10)
                SyncStatus = dr.GetString(11)
                SyncRetry = dr.GetInt32(12)
                NotUsed1 = dr.GetString(13)
                NotUsed2 = dr.GetString(14)
                NotUsed3 = dr.GetString(15)
                NotUsed4 = dr.GetString(16)
                NotUsed5 = dr.GetString(17)
            End If
            db_conn.Close()
            Finally
                ' The reader, command and connection are disposed here even when the read or the
                ' null check throws.
                If dr IsNot Nothing Then dr.Dispose()
                If cmd IsNot Nothing Then cmd.Dispose()
                db_conn.Dispose()
            End Try
        Catch ex As Exception
            WriteLog("Location: classCustomer.vb --- LoadCustomer()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the path from the shared ID, for example ID 7 gives DataFilePath\7\PhotoFileName, so
    ''' it reports on whichever customer was loaded or added last.
    ''' </summary>
    Public Shared Function CheckPhotoFileExist() As Boolean
        Try
            Dim sPhotoFile As String = DataFilePath + "\" + ID.ToString + "\" + PhotoFileName
            Return File.Exists(sPhotoFile)
        Catch ex As Exception
            WriteLog("Location: classCustomer.vb --- CheckPhotoFileExist()", ex.Message)
        End Try
    End Function

End Class
