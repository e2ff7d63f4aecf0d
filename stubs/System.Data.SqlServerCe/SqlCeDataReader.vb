' Stands in for System.Data.SqlServerCe.SqlCeDataReader: reads the rows of an SQLite query.
Namespace System.Data.SqlServerCe
    Public Class SqlCeDataReader
        Implements IDisposable
        Private ReadOnly inner As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            inner = reader
        End Sub

        Public Function Read() As Boolean
            Try
                Return inner.Read()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function GetString(ByVal ordinal As Integer) As String
            Return inner.GetString(ordinal)
        End Function

        Public Function GetInt32(ByVal ordinal As Integer) As Integer
            Return inner.GetInt32(ordinal)
        End Function

        ' A datetime column holds text here: the device code writes M/d/yyyy h:mm:ss AM, SQLite ISO 8601.
        Public Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return DateTime.Parse(inner.GetString(ordinal), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return inner.IsDBNull(ordinal)
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return inner.GetValue(ordinal)
        End Function

        Public Sub Close()
            inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            inner.Dispose()
        End Sub
    End Class
End Namespace
