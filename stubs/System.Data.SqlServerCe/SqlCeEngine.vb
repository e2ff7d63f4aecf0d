' Stands in for System.Data.SqlServerCe.SqlCeEngine: Compact writes a compacted copy of the
' database (SQLite VACUUM INTO) to the file the destination connection string names.
Namespace System.Data.SqlServerCe
    Public Class SqlCeEngine
        Implements IDisposable
        Private ReadOnly source As SqlCeConnection

        Public Sub New(ByVal connectionString As String)
            source = New SqlCeConnection(connectionString)
        End Sub

        Public Sub Compact(ByVal destConnectionString As String)
            source.Open()
            Try
                Dim cmd As New SqliteCommand("VACUUM INTO @dest", source.Inner)
                cmd.Parameters.Add(New SqliteParameter("@dest", SqlCeConnection.FileOf(destConnectionString)))
                cmd.ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            Finally
                source.Close()
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            source.Dispose()
        End Sub
    End Class
End Namespace
