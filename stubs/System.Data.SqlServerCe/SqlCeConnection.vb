' Stands in for System.Data.SqlServerCe.SqlCeConnection (SQL Server CE): an .sdf file is an SQLite
' file, opened through Mono.Data.Sqlite. Device paths (\A\B) become /A/B.
Namespace System.Data.SqlServerCe
    Public Class SqlCeConnection
        Implements IDisposable
        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            ' No WAL: every commit lands in the .sdf file itself, which the programs copy, move and delete.
            Inner = New SqliteConnection("Data Source=" & FileOf(connectionString) & ";FailIfMissing=True")
        End Sub

        ' The file named by "Data Source=..." in a SQL CE connection string, as a local path.
        Friend Shared Function FileOf(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso String.Compare(kv(0).Trim(), "Data Source", True) = 0 Then Return kv(1).Trim().Replace("\"c, "/"c)
            Next
            Return ""
        End Function

        Public Sub Open()
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class
End Namespace
