' Stands in for System.Data.SqlServerCe.SqlCeException, SqlCeErrorCollection and SqlCeError:
' an SQLite error as SQL CE reports it.
Namespace System.Data.SqlServerCe
    Public Class SqlCeError
        Public ReadOnly Property Message As String
        Public ReadOnly Property NativeError As Integer

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer)
            Me.Message = message
            Me.NativeError = nativeError
        End Sub

        Public Overrides Function ToString() As String
            Return "SqlCeError: " & Message
        End Function
    End Class

    Public Class SqlCeErrorCollection
        Private ReadOnly list As New Collections.Generic.List(Of SqlCeError)

        Friend Sub New(ByVal err As SqlCeError)
            list.Add(err)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As SqlCeError
            Get
                Return list(index)
            End Get
        End Property
    End Class

    Public Class SqlCeException
        Inherits Common.DbException
        Public ReadOnly Property Errors As SqlCeErrorCollection

        Friend Sub New(ByVal ex As SqliteException)
            MyBase.New(ex.Message, ex)
            ' Errors here always holds exactly one error, with the SQLite exception's message and
            ' its ErrorCode as NativeError; SQL Server CE reports its own native error numbers
            ' instead.
            Errors = New SqlCeErrorCollection(New SqlCeError(ex.Message, ex.ErrorCode))
        End Sub
    End Class
End Namespace
