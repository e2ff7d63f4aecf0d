' Stand-in for System.Data.OleDb.OleDbConnection (Mono's throws NotImplementedException), compiled
' into the program as source so that it takes the place of System.Data's type. The Jet database
' named by "Data Source" in the connection string (a .mdb file) is an SQLite file here, opened
' with Mono.Data.Sqlite.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private m_connectionString As String = ""
        Private m_inner As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return m_connectionString
            End Get
            Set(ByVal value As String)
                m_connectionString = If(value, "")
            End Set
        End Property

        ''' <summary>The database file, from "Data Source" (Windows separators allowed).</summary>
        Public Overrides ReadOnly Property DataSource() As String
            Get
                Dim b As New DbConnectionStringBuilder()
                b.ConnectionString = m_connectionString
                Dim source As Object = Nothing
                If Not b.TryGetValue("Data Source", source) Then Return ""
                Return CStr(source).Trim()
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' This is a fixed text, while the .NET class reports the version the provider
                ' gives.
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(m_inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Friend ReadOnly Property Inner() As SqliteConnection
            Get
                If m_inner Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return m_inner
            End Get
        End Property

        Public Overrides Sub Open()
            If m_inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If file = "" OrElse Not IO.File.Exists(file) Then
                Throw New OleDbException("Could not find file '" & DataSource & "'.", Nothing)
            End If
            ' The file named in Data Source is opened as an SQLite database, so a real Jet .mdb
            ' file cannot be read through this class.
            Dim c As New SqliteConnection("Data Source=" & IO.Path.GetFullPath(file) & ";Version=3")
            Try
                c.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
            m_inner = c
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If m_inner Is Nothing Then Return
            m_inner.Dispose()
            m_inner = Nothing
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>
        ''' Beginning a transaction always throws here, whereas the .NET OleDbConnection begins one
        ''' through the provider.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException("Transactions are not used on this connection.")
        End Function

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("A Jet database file has one database.")
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>An error from the database.</summary>
    Public NotInheritable Class OleDbException
        Inherits DbException

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

End Namespace
