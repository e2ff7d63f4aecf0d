' Stand-in for System.Data.OleDb.OleDbDataReader (Mono's throws NotImplementedException), compiled
' into the program as source: the rows of a query on the SQLite file. A date column holding a text
' that is no ISO date (the culture's form) is read as the date it names, and an empty text in a
' number or date column as DBNull.
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly m_inner As SqliteDataReader
        Private ReadOnly m_command As SqliteCommand
        Private ReadOnly m_closeConnection As OleDbConnection

        Friend Sub New(ByVal inner As SqliteDataReader, ByVal command As SqliteCommand, ByVal closeConnection As OleDbConnection)
            m_inner = inner
            m_command = command
            m_closeConnection = closeConnection
        End Sub

        Public Overrides Function Read() As Boolean
            Return m_inner.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return m_inner.NextResult()
        End Function

        Public Overrides Sub Close()
            If m_inner.IsClosed Then Return
            m_inner.Close()
            m_command.Dispose()
            If m_closeConnection IsNot Nothing Then m_closeConnection.Close()
        End Sub

        ''' <summary>
        ''' Here a blank text becomes DBNull when SQLite cannot convert a value. In a date column, a
        ''' text in the current culture's form is parsed as a date. The .NET reader returns what the
        ''' provider gives.
        ''' </summary>
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Try
                Return m_inner.GetValue(ordinal)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                Dim text As String = m_inner.GetString(ordinal)
                If text.Trim() = "" Then Return DBNull.Value
                If m_inner.GetFieldType(ordinal) Is GetType(DateTime) Then Return DateTime.Parse(text, CultureInfo.CurrentCulture)
                Throw
            End Try
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Default Public Overloads Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overloads Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            ' Since this goes through GetValue, a blank text in a number or date column counts as
            ' null here, unlike in the .NET reader.
            Return Convert.IsDBNull(GetValue(ordinal))
        End Function

        ''' <summary>
        ''' The typed getters convert whatever GetValue returns with Convert, so a text or another
        ''' number type is converted. The .NET reader throws InvalidCastException when the column's
        ''' type does not match.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            ' A date stored as text is parsed with the current culture here, while the .NET reader
            ' rejects a column that is not a date.
            Return Convert.ToDateTime(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return m_inner.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return m_inner.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return m_inner.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return m_inner.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return m_inner.GetOrdinal(name)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return m_inner.GetSchemaTable()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return m_inner.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return m_inner.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return m_inner.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return m_inner.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

End Namespace
