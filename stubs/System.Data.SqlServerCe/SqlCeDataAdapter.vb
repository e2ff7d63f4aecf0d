' Stands in for System.Data.SqlServerCe.SqlCeDataAdapter: fills a DataSet table from an SQLite query.
Namespace System.Data.SqlServerCe
    Public Class SqlCeDataAdapter
        Private ReadOnly command As SqlCeCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlCeConnection)
            command = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Return New SqliteDataAdapter(command.Build()).Fill(dataSet, srcTable)
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function
    End Class
End Namespace
