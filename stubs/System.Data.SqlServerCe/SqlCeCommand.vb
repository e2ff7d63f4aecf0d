' Stands in for System.Data.SqlServerCe.SqlCeCommand, SqlCeParameter and SqlCeParameterCollection:
' runs the SQL on SQLite. Named (@x) and positional (?) parameters both bind; SQL CE's
' "DELETE table WHERE" is given its FROM.
Imports System.Collections.Generic
Imports System.Text

Namespace System.Data.SqlServerCe
    Public Class SqlCeParameter
        Friend ReadOnly Name As String
        Friend ReadOnly Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Name = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Friend ReadOnly Items As New List(Of SqlCeParameter)

        Public Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            Items.Add(value)
            Return value
        End Function
    End Class

    Public Class SqlCeCommand
        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ' The SQLite command for this SQL CE command: each ? outside quotes becomes @__pN and takes
        ' the Nth parameter; otherwise parameters bind by name.
        Friend Function Build() As SqliteCommand
            Dim sql As String = RegularExpressions.Regex.Replace(CommandText, "^\s*DELETE\s+(?!FROM\s)", "DELETE FROM ", RegularExpressions.RegexOptions.IgnoreCase)
            Dim sb As New StringBuilder()
            Dim quoted As Boolean
            Dim n As Integer
            For Each c As Char In sql
                If c = "'"c Then quoted = Not quoted
                If c = "?"c AndAlso Not quoted Then
                    sb.Append("@__p" & n)
                    n += 1
                Else
                    sb.Append(c)
                End If
            Next
            Dim cmd As New SqliteCommand(sb.ToString(), Connection.Inner)
            For i As Integer = 0 To Parameters.Items.Count - 1
                Dim p As SqlCeParameter = Parameters.Items(i)
                Dim name As String = If(n > 0, "@__p" & i, If("@:$".IndexOf(p.Name(0)) < 0, "@" & p.Name, p.Name))
                cmd.Parameters.Add(New SqliteParameter(name, If(p.Value, DBNull.Value)))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As SqlCeDataReader
            Try
                Return New SqlCeDataReader(Build().ExecuteReader(behavior))
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return Build().ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        ' Each run builds its own SQLite command, so the command holds nothing to release.
        Public Sub Dispose()
        End Sub
    End Class
End Namespace
