' Stand-in for System.Data.OleDb.OleDbCommand (Mono's throws NotImplementedException), compiled
' into the program as source. It runs Jet SQL on the SQLite file of its OleDbConnection: the
' positional ? parameters are bound in order, and quoted date texts (as Now() gives them in the
' current culture, which Jet turns into dates) are stored as ISO dates.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private m_commandText As String = ""
        Private m_connection As OleDbConnection
        Private ReadOnly m_parameters As New OleDbParameterCollection()
        ''' <summary>
        ''' CommandTimeout is only stored and read back, because Build never passes it to SQLite.
        ''' The .NET OleDbCommand hands it to the provider as the limit for running the command.
        ''' </summary>
        Private m_timeout As Integer = 30
        ''' <summary>
        ''' CommandType is stored but not used, so the text always runs as SQL. The .NET class also
        ''' runs stored procedures and TableDirect table names.
        ''' </summary>
        Private m_type As CommandType = CommandType.Text
        Private m_updatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            m_commandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            m_commandText = cmdText
            m_connection = connection
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return m_commandText
            End Get
            Set(ByVal value As String)
                m_commandText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return m_timeout
            End Get
            Set(ByVal value As Integer)
                m_timeout = value
            End Set
        End Property

        Public Overrides Property CommandType() As CommandType
            Get
                Return m_type
            End Get
            Set(ByVal value As CommandType)
                m_type = value
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return m_connection
            End Get
            Set(ByVal value As OleDbConnection)
                m_connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return m_connection
            End Get
            Set(ByVal value As DbConnection)
                m_connection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return m_parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return m_parameters
            End Get
        End Property

        ''' <summary>
        ''' No transaction is ever held here: the getter gives Nothing and setting any transaction
        ''' throws. The .NET class enlists the command in the OleDbTransaction it is given.
        ''' </summary>
        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return Nothing
            End Get
            Set(ByVal value As DbTransaction)
                If value IsNot Nothing Then Throw New NotSupportedException("Transactions are not used on this connection.")
            End Set
        End Property

        Public Overrides Property DesignTimeVisible() As Boolean

        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                Return m_updatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                m_updatedRowSource = value
            End Set
        End Property

        ''' <summary>
        ''' Cancel and Prepare have empty bodies here. The .NET class asks the provider to cancel or
        ''' to prepare the command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using c As SqliteCommand = Build()
                Try
                    Return c.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using r As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
                If r.Read() AndAlso r.FieldCount > 0 Then Return r.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return CType(ExecuteDbDataReader(CommandBehavior.Default), OleDbDataReader)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim c As SqliteCommand = Build()
            Try
                Dim closeConnection As OleDbConnection = If((behavior And CommandBehavior.CloseConnection) <> 0, m_connection, Nothing)
                Return New OleDbDataReader(c.ExecuteReader(behavior And Not CommandBehavior.CloseConnection), c, closeConnection)
            Catch ex As SqliteException
                c.Dispose()
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>The SQLite command for this text and these parameters (by position).</summary>
        Private Function Build() As SqliteCommand
            If m_connection Is Nothing OrElse m_connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The command needs an open connection.")
            End If
            Dim count As Integer
            Dim c As New SqliteCommand(Translate(m_commandText, count), m_connection.Inner)
            If count > m_parameters.Count Then
                c.Dispose()
                Throw New OleDbException("No value given for one or more required parameters.", Nothing)
            End If
            For i As Integer = 0 To count - 1
                Dim value As Object = m_parameters(i).Value
                c.Parameters.Add(New SqliteParameter("@p" & i, If(value Is Nothing, DBNull.Value, value)))
            Next
            Return c
        End Function

        ''' <summary>Jet SQL as SQLite takes it: each ? outside quotes becomes @p0, @p1...; a quoted
        ''' text that is a date in the current culture's short or general form becomes an ISO date.</summary>
        Friend Shared Function Translate(ByVal sql As String, ByRef count As Integer) As String
            ' The .NET class sends the text to Jet as it stands, but here it is rewritten for
            ' SQLite. For example, SELECT * FROM t WHERE a = ? AND b = '?' becomes SELECT * FROM t
            ' WHERE a = @p0 AND b = '?' with count 1, because a ? inside quotes is copied
            ' unchanged.
            Dim culture As CultureInfo = CultureInfo.CurrentCulture
            Dim patterns As New List(Of String)(culture.DateTimeFormat.GetAllDateTimePatterns("G"))
            patterns.AddRange(culture.DateTimeFormat.GetAllDateTimePatterns("g"))
            patterns.AddRange(culture.DateTimeFormat.GetAllDateTimePatterns("d"))
            Dim sb As New StringBuilder()
            count = 0
            Dim i As Integer = 0
            While i < sql.Length
                Dim ch As Char = sql(i)
                If ch = "?"c Then
                    sb.Append("@p" & count)
                    count += 1
                    i += 1
                ElseIf ch = "'"c Then
                    Dim text As New StringBuilder()
                    Dim j As Integer = i + 1
                    While j < sql.Length
                        If sql(j) = "'"c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                                text.Append("'"c)
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        text.Append(sql(j))
                        j += 1
                    End While
                    Dim d As DateTime
                    If DateTime.TryParseExact(text.ToString(), patterns.ToArray(), culture, DateTimeStyles.AllowWhiteSpaces, d) Then
                        sb.Append("'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'")
                    Else
                        sb.Append(sql, i, Math.Min(j + 1, sql.Length) - i)
                    End If
                    i = j + 1
                Else
                    sb.Append(ch)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function
    End Class

End Namespace
