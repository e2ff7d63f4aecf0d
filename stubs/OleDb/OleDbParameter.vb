' Stand-in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection (Mono's throw
' NotImplementedException), compiled into the program as source. Jet binds parameters by position,
' so the names are kept but not used to bind.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private m_name As String = ""
        Private m_type As OleDbType = OleDbType.VarWChar
        Private m_dbType As DbType = DbType.String
        Private m_direction As ParameterDirection = ParameterDirection.Input
        Private m_nullable As Boolean
        Private m_size As Integer
        Private m_sourceColumn As String = ""
        Private m_sourceNullMapping As Boolean
        Private m_sourceVersion As DataRowVersion = DataRowVersion.Current
        Private m_value As Object

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The value's type is not looked at here, so OleDbType stays VarWChar and DbType stays
        ''' String; System.Data.OleDb infers both from the value's .NET type.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Object)
            m_name = name
            m_value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            m_name = name
            m_type = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            Me.New(name, dataType)
            m_size = size
            m_sourceColumn = srcColumn
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal dbType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal srcColumn As String, ByVal srcVersion As DataRowVersion, ByVal value As Object)
            Me.New(parameterName, dbType, size, srcColumn)
            m_direction = direction
            m_nullable = isNullable
            Me.Precision = precision
            Me.Scale = scale
            m_sourceVersion = srcVersion
            m_value = value
        End Sub

        Public Property OleDbType() As OleDbType
            Get
                Return m_type
            End Get
            Set(ByVal value As OleDbType)
                m_type = value
            End Set
        End Property

        ''' <summary>
        ''' DbType and OleDbType are held apart in this stub, so setting one leaves the other as it
        ''' was; in System.Data.OleDb, setting either one sets the other to match.
        ''' </summary>
        Public Overrides Property DbType() As DbType
            Get
                Return m_dbType
            End Get
            Set(ByVal value As DbType)
                m_dbType = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            m_dbType = DbType.String
        End Sub

        Public Overrides Property Direction() As ParameterDirection
            Get
                Return m_direction
            End Get
            Set(ByVal value As ParameterDirection)
                m_direction = value
            End Set
        End Property

        Public Overrides Property IsNullable() As Boolean
            Get
                Return m_nullable
            End Get
            Set(ByVal value As Boolean)
                m_nullable = value
            End Set
        End Property

        Public Overrides Property ParameterName() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = If(value, "")
            End Set
        End Property

        Public Overrides Property Size() As Integer
            Get
                Return m_size
            End Get
            Set(ByVal value As Integer)
                m_size = value
            End Set
        End Property

        Public Shadows Property Precision() As Byte
        Public Shadows Property Scale() As Byte

        Public Overrides Property SourceColumn() As String
            Get
                Return m_sourceColumn
            End Get
            Set(ByVal value As String)
                m_sourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping() As Boolean
            Get
                Return m_sourceNullMapping
            End Get
            Set(ByVal value As Boolean)
                m_sourceNullMapping = value
            End Set
        End Property

        Public Overrides Property SourceVersion() As DataRowVersion
            Get
                Return m_sourceVersion
            End Get
            Set(ByVal value As DataRowVersion)
                m_sourceVersion = value
            End Set
        End Property

        Public Overrides Property Value() As Object
            Get
                Return m_value
            End Get
            Set(ByVal value As Object)
                m_value = value
            End Set
        End Property
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_items As New List(Of OleDbParameter)

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Nothing, and a parameter already held by another collection, are both added as they
        ''' stand; System.Data.OleDb's collection throws for either.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            m_items.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType))
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Default Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return m_items(index)
            End Get
            Set(ByVal value As OleDbParameter)
                m_items(index) = value
            End Set
        End Property

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            m_items.Add(CType(value, OleDbParameter))
            Return m_items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            m_items.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(m_items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return m_items.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return m_items.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_items(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' A name that is not in the list makes IndexOf return -1, so List throws
            ' ArgumentOutOfRangeException here, and RemoveAt and SetParameter by name do the same;
            ' System.Data.OleDb throws IndexOutOfRangeException for an unknown name.
            Return m_items(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return m_items.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return m_items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_items.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides ReadOnly Property IsFixedSize() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return m_items
            End Get
        End Property

        Public Overrides Sub Remove(ByVal value As Object)
            m_items.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            m_items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            m_items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_items(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

End Namespace
