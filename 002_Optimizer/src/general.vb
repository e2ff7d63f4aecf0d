' Holds the application's shared state and helpers: global user settings and the current profile,
' SQL Server Compact query helpers, a rule pass that adjusts the profile's primary and secondary
' values from its answers, and loading and saving of market and language. The query helpers build
' SQL by joining caller-supplied table, field and WHERE text into one string. Every helper except
' GetOneValueDB runs on a connection the caller has already opened. SQL Server Compact errors go
' to DisplaySQLCEErrors instead of being thrown, and preferences round-trip through a one-line
' optimizer.ini under currAppPath.
Imports System.Data.SqlServerCe
Imports System.Reflection
Imports System.IO

Module general
    Public userLanguage As String = ""
    ''' <summary>
    ''' Default market code, replaced by the first field of optimizer.ini when ReadPreferences
    ''' succeeds.
    ''' </summary>
    Public userMarket As String = "32"
    Public userDivision As String = "LanveFen"
    Public userProfile As New OptimizerProfile
    Public userProfilePrefix As String = "skn"
    Public userQuestion As String = ""
    Public userAnswerXO As String = ""
    Public userAnswerID As String = ""
    Public userStack As New Stack
    Public currNoteID As String = ""
    Public currAppPath As String = ""
    Public userTest As Boolean = True
    Public CloseForm As Boolean = False

    ''' <summary>
    ''' Concatenated once when the module is initialized, so it keeps the currAppPath value of that
    ''' moment and does not follow later assignments.
    ''' </summary>
    Public profileDBConnStr As String = "Data Source=" & currAppPath & "\profile_db.sdf"

    'Reads one row or nothing
    Public Function GetOneValueDB(ByVal dbTable As String, ByVal dbField As String, ByVal dbWhere As String) As String
        ' Opens its own connection to optimizer.sdf, so it needs no caller connection but does
        ' need currAppPath to be set.
        Dim dbConnection As New SqlCeConnection("Data Source=" & currAppPath & "\optimizer.sdf")
        dbConnection.Open()

        Dim sqlString As String = "SELECT " & dbField & " FROM " & dbTable & " WHERE " & dbWhere
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlString, dbConnection)
        Dim data_reader As System.Data.SqlServerCe.SqlCeDataReader = Nothing
        Try
            data_reader = cmd.ExecuteReader()
            ' Only the first row's first column is used, and the reader and connection are closed
            ' before it is returned. GetString(0) needs a string column, and any non-SQL Server
            ' Compact failure is passed up after cleanup.
            While data_reader.Read()
                Dim returnValue As String = data_reader.GetString(0)
                data_reader.Close()
                dbConnection.Close()
                dbConnection.Dispose()
                Return returnValue
            End While
        Catch ex As SqlCeException
            ' The error is shown and swallowed, and execution then falls through to the close
            ' below.
            DisplaySQLCEErrors(ex)
        Catch ex As Exception
            If Not data_reader Is Nothing Then
                data_reader.Close()
            End If
            dbConnection.Close()
            dbConnection.Dispose()
            Throw
        End Try
        dbConnection.Close()
        dbConnection.Dispose()

        ' Reached when no row matches or after a SQL Server Compact error, and the Boolean is
        ' converted to the String return type.
        Return False
    End Function

    'Adds connection as a parameter
    Public Function GetOneValue(ByVal dbConnection As SqlCeConnection, ByVal dbTable As String, ByVal dbField As String, ByVal dbWhere As String) As String

        Dim sqlString As String = "SELECT " & dbField & " FROM " & dbTable & " WHERE " & dbWhere
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlString, dbConnection)
        Try
            Dim data_reader As System.Data.SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
            While data_reader.Read()
                Dim returnValue As String = data_reader.GetString(0)
                data_reader.Close()
                Return returnValue
            End While
            data_reader.Close()
            Return False
        Catch ex As SqlCeException
            ' After showing the error the function ends without a Return, so the caller gets
            ' Nothing, and the caller's connection stays open in every case.
            DisplaySQLCEErrors(ex)
        End Try

    End Function

    'Assumes db connection is open
    Public Function GetOneRow(ByVal dbConnection As SqlCeConnection, ByVal dbTable As String, ByVal dbWhere As String) As SqlCeDataReader
        Dim returnValue As SqlCeDataReader
        Dim sqlString As String = "SELECT * FROM " & dbTable & " WHERE " & dbWhere
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlString, dbConnection)

        Try
            Dim data_reader As System.Data.SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
            ' Returns the reader still open and positioned on the first row, so the caller reads
            ' that row's columns directly and must close the reader and the connection.
            While data_reader.Read()
                returnValue = data_reader
                Return returnValue
            End While
            data_reader.Close()
            Return Nothing
        Catch ex As SqlCeException
            DisplaySQLCEErrors(ex)
        End Try

    End Function

    Public Function IsConcern(ByVal QuestionDesc As String) As Boolean
        ' With the default prefix this matches only skn020 and skn021.
        If QuestionDesc = userProfilePrefix & "020" Or QuestionDesc = userProfilePrefix & "021" Then
            Return True
        Else
            Return False
        End If
    End Function

    'Updates a row in the database if you know dbField = "newvalue2"
    Public Sub UpdateTable(ByVal dbConnection As SqlCeConnection, ByVal dbTable As String, ByVal dbField As String, ByVal dbWhere As String)
        ' dbField carries the whole SET clause, for example Note = 'x', and dbWhere carries the
        ' condition, and both are inserted unchanged.
        Dim sqlString As String = "UPDATE " & dbTable & " SET " & dbField & " WHERE " & dbWhere
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlString, dbConnection)
        Try

            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            DisplaySQLCEErrors(ex)
        End Try

    End Sub

    'Delete the row or rows selected by the where condition.
    Public Sub DeleteTable(ByVal dbConnection As SqlCeConnection, ByVal dbTable As String, ByVal dbWhere As String)
        ' Every row matching dbWhere is removed, and because errors are shown rather than thrown,
        ' the caller cannot tell whether the delete ran.
        Dim sqlString As String = "DELETE " & dbTable & " WHERE " & dbWhere
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlString, dbConnection)
        Try

            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            DisplaySQLCEErrors(ex)
        End Try

    End Sub

    'Display NetCF errors
    Public Sub DisplaySQLCEErrors(ByVal ex As System.Data.SqlServerCe.SqlCeException)

        ' Display Each Error
        Dim i As Integer
        For i = 0 To ex.Errors.Count - 1
            MessageBox.Show("Index #" & i & ControlChars.CrLf & "Error: " & _
            ex.Errors(i).ToString())
        Next

    End Sub

    'Adjust questions according to exceptions necessary
    Public Sub QuestionExceptions()
        'SCALP CONCERN EXCEPTIONS -- SKN003|41,SKN003|42,SKN001|11
        If userQuestion = "skn003" And InStr(userProfile.Answers, "skn001|11") > 0 Then
            ' Redirects the next question away from skn003 when the answer string already holds
            ' skn001|11.
            userQuestion = "skn011"
        End If

        'DIRTY HAIR
        If InStr(userProfile.Answers, "skn003|41") > 0 Then
            userProfile.Primary = "41"
        End If
        ' Runs after the 41 check, so when both skn003|41 and skn003|42 appear, Primary ends empty
        ' and the oily-hair rule below can then set it to 141.
        If InStr(userProfile.Answers, "skn003|42") > 0 Then
            If userProfile.Primary = "41" Then
                userProfile.Primary = ""
            End If
        End If

        ''OILY HAIR & DANDRUFF
        If InStr(userProfile.Answers, "skn015|141") > 0 Then
            ' Worked case: answers holding skn003|41 and skn015|141 keep Primary at 41 and set
            ' Secondary to 210.
            If userProfile.Primary <> "41" Then
                userProfile.Primary = "141"    'Make oily hair primary
            Else
                userProfile.Secondary = "210"
            End If
        End If
        If InStr(userProfile.Answers, "skn015|142") > 0 Then
            If userProfile.Primary = "141" Then
                userProfile.Primary = ""
            End If
            If userProfile.Secondary = "210" Then
                userProfile.Secondary = ""
            End If
        End If

        'NAIL TEXTURE & NAIL SPLITTING
        If InStr(userProfile.Answers, "skn010|95") > 0 Or InStr(userProfile.Answers, "skn010|94") > 0 Then
            ' A Primary of 41 or 141 from the rules above is kept, and the nail answer goes to
            ' Secondary instead, replacing any 210.
            If userProfile.Primary <> "41" And userProfile.Primary <> "141" Then
                userProfile.Primary = "191"
            Else
                userProfile.Secondary = "201"
            End If
        End If

        'DRY SKIN
        If InStr(userProfile.Answers, "skn020|199") > 0 Then
            ' Applied last, so an answer of skn020|199 always leaves Secondary at 216, whatever
            ' the earlier rules set.
            userProfile.Secondary = "216"
        End If

    End Sub

    Public Sub ReadPreferences()

        Try
            ' The first line must hold at least two comma-separated fields, for example 32,X sets
            ' market 32 and language X, and only a missing file is caught here.
            Dim oRead As StreamReader = New StreamReader(currAppPath & "\optimizer.ini")

            ' Read the first line from the text file.
            Dim s As String = oRead.ReadLine()
            Dim arrOptions As Array

            arrOptions = s.Split(",")
            userMarket = arrOptions.GetValue(0)
            userLanguage = arrOptions.GetValue(1)
            oRead.Close()

        Catch ex As System.IO.FileNotFoundException

            MessageBox.Show("optimizer.ini Not Found")

        End Try

    End Sub

    Public Sub SavePreferences()
        Try

            ' Ensure that the target does not exist.
            File.Delete(currAppPath & "\optimizer.ini")

            ' Create a file to write to.
            Dim sw As StreamWriter = File.CreateText(currAppPath & "\optimizer.ini")
            ' Writes the same market,language line that ReadPreferences splits.
            sw.WriteLine(userMarket & "," & userLanguage)

            sw.Close()

        Catch e As Exception

            ' Any exception is reported only by this message box and is not rethrown.
            MessageBox.Show("Error saving preferences to optimizer.ini")

        End Try
    End Sub

End Module
