' Stand-in for Janus.Windows.GridEX (Janus GridEX grid): the table, column, sort, filter, format,
' row and cell types, with only the members BravaNix uses. The control itself is in GridEX.vb.
Imports System.Collections.ObjectModel

Namespace Janus.Windows.GridEX

    Public Enum SortOrder
        Ascending = 1
        Descending = -1
    End Enum

    ''' <summary>
    ''' Only four operators are defined here, and Matches treats any operator other than Contains,
    ''' Equal and NotEqual as GreaterThan; Janus's ConditionOperator has more, such as LessThan and
    ''' Between.
    ''' </summary>
    Public Enum ConditionOperator
        Equal
        NotEqual
        GreaterThan
        Contains
    End Enum

    Public Enum LogicalOperator
        [And]
        [Or]
    End Enum

    Friend Enum ColumnType
        Text
        Image
        CheckBox
    End Enum

    Public Enum BorderStyle
        [Default]
        None
    End Enum

    Public Enum ButtonAppearance
        [Default]
        Style
    End Enum

    Public Enum FocusStyle
        [Default]
        Solid
    End Enum

    Public Enum GridLineStyle
        [Default]
        Solid
    End Enum

    Public Enum BackgroundGradientMode
        None
        Vertical
    End Enum

    Public Enum TriState
        Empty
        [True]
        [False]
    End Enum

    Public Enum HideSelection
        [Default]
        EmptyRows
    End Enum

    Public Enum SelectionMode
        SingleSelection
        MultipleSelection
    End Enum

    Public Enum ThemedArea
        None
    End Enum

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum GridLines
        [Default]
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Enum ScrollBars
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Delegate Sub RowLoadEventHandler(ByVal sender As Object, ByVal e As RowLoadEventArgs)
    Public Delegate Sub RowActionEventHandler(ByVal sender As Object, ByVal e As RowActionEventArgs)

    Public Class RowLoadEventArgs
        Inherits EventArgs
        Public ReadOnly Row As GridEXRow
        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub
    End Class

    Public Class RowActionEventArgs
        Inherits EventArgs
        Public ReadOnly Row As GridEXRow
        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub
    End Class

    ''' <summary>The designer's layout: the XML the grid's columns, column sets and sort keys come from.</summary>
    Public Class GridEXLayout
        Public Property LayoutString As String
    End Class

    Public Class GridEXFormatStyle
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColorGradient As Color = Color.Empty
        Public Property BackgroundGradientMode As BackgroundGradientMode
        Public Property FontBold As TriState
        Public Property FontSize As Single
    End Class

    Public Class GridEXEditorsControlStyle
        Public Property ButtonAppearance As ButtonAppearance
    End Class

    ''' <summary>A collection that tells its table when it changes, so the grid sorts or paints again.</summary>
    Public Class GridEXCollection(Of T)
        Inherits Collection(Of T)
        Private ReadOnly table As GridEXTable
        Friend Sub New(ByVal table As GridEXTable)
            Me.table = table
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            table.Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            table.Changed()
        End Sub
    End Class

    Public Class GridEXColumn
        Friend Table As GridEXTable
        Private _caption As String = ""
        ''' <summary>
        ''' Key, DataMember and FormatString, like Visible and Width below, are Friend fields here
        ''' that only FromLayout fills, so calling code can neither read nor set them; in Janus they
        ''' are public properties of the column.
        ''' </summary>
        Friend Key, DataMember, FormatString As String
        Friend Bound, Visible, ActAsSelector As Boolean
        Friend ColumnType As ColumnType
        Friend Width As Integer
        Public Property Position As Integer
        Public Property AllowSize As Boolean = True
        Friend IndexValue As Integer

        Public ReadOnly Property Index As Integer
            Get
                Return IndexValue
            End Get
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                If Table IsNot Nothing Then Table.Repaint()
            End Set
        End Property
    End Class

    Public Class GridEXSortKey
        Public Property Column As GridEXColumn
        Public Property SortOrder As SortOrder
        Public Sub New(ByVal column As GridEXColumn, ByVal sortOrder As SortOrder)
            Me.Column = column
            Me.SortOrder = sortOrder
        End Sub
    End Class

    Public Class GridEXFilterCondition
        Private ReadOnly column As GridEXColumn
        Private ReadOnly op As ConditionOperator
        Private ReadOnly value1 As Object
        Private ReadOnly joined As New List(Of KeyValuePair(Of LogicalOperator, GridEXFilterCondition))

        Public Sub New(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value1 As Object)
            Me.column = column
            Me.op = conditionOperator
            Me.value1 = value1
        End Sub

        Public Sub AddCondition(ByVal logicalOperator As LogicalOperator, ByVal condition As GridEXFilterCondition)
            joined.Add(New KeyValuePair(Of LogicalOperator, GridEXFilterCondition)(logicalOperator, condition))
        End Sub

        ''' <summary>The conditions are joined in the order they were added, left to right.</summary>
        Friend Function Evaluate(ByVal row As GridEXRow) As Boolean
            Dim result As Boolean = Matches(row.Cells(column.Index).Value, op, value1)
            For Each j In joined
                If j.Key = LogicalOperator.And Then
                    result = result AndAlso j.Value.Evaluate(row)
                Else
                    result = result OrElse j.Value.Evaluate(row)
                End If
            Next
            Return result
        End Function

        Friend Shared Function Matches(ByVal value As Object, ByVal op As ConditionOperator, ByVal wanted As Object) As Boolean
            Select Case op
                Case ConditionOperator.Contains
                    If IsNull(value) OrElse IsNull(wanted) Then Return False
                    Return value.ToString().IndexOf(wanted.ToString(), StringComparison.OrdinalIgnoreCase) >= 0
                Case ConditionOperator.Equal
                    Return CompareValues(value, wanted) = 0
                Case ConditionOperator.NotEqual
                    Return CompareValues(value, wanted) <> 0
                Case Else
                    Return Not IsNull(value) AndAlso CompareValues(value, wanted) > 0
            End Select
        End Function

        Private Shared Function IsNull(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull
        End Function

        Private Shared Function IsNumber(ByVal v As Object) As Boolean
            Dim c = Type.GetTypeCode(v.GetType())
            Return c >= TypeCode.SByte AndAlso c <= TypeCode.Decimal
        End Function

        ''' <summary>Compares two cell values as numbers, dates, booleans or text (nulls first).</summary>
        Friend Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            If IsNull(a) Then Return If(IsNull(b), 0, -1)
            If IsNull(b) Then Return 1
            Try
                If IsNumber(a) OrElse IsNumber(b) Then
                    Return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
                ElseIf TypeOf a Is DateTime OrElse TypeOf b Is DateTime Then
                    Return Convert.ToDateTime(a).CompareTo(Convert.ToDateTime(b))
                ElseIf TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then
                    Return Convert.ToBoolean(a).CompareTo(Convert.ToBoolean(b))
                End If
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
            End Try
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class GridEXFormatCondition
        Friend ReadOnly Column As GridEXColumn
        Friend ReadOnly Op As ConditionOperator
        Friend ReadOnly Value1 As Object
        Public ReadOnly Property FormatStyle As New GridEXFormatStyle

        Public Sub New(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value1 As Object)
            Me.Column = column
            Me.Op = conditionOperator
            Me.Value1 = value1
        End Sub
    End Class

    ''' <summary>One cell of a column set: the column and its place (line and layout column).</summary>
    Friend Class LayoutEntry
        Public Column As GridEXColumn
        Public Row, Col, RowSpan As Integer
    End Class

    Public Class GridEXTable
        Friend Owner As GridEX
        Private _rowHeight As Integer = 20
        Friend Filter As GridEXFilterCondition
        Friend ColumnHeaders As Boolean = True
        Friend HeaderLines As Integer = 1
        Friend SetRowCount As Integer = 1
        Friend LayoutWidths As New List(Of Integer)
        Friend Entries As New List(Of LayoutEntry)

        Public ReadOnly Property Columns As GridEXCollection(Of GridEXColumn)
        Public ReadOnly Property SortKeys As GridEXCollection(Of GridEXSortKey)
        Public ReadOnly Property FormatConditions As GridEXCollection(Of GridEXFormatCondition)

        Friend Sub New()
            Columns = New GridEXCollection(Of GridEXColumn)(Me)
            SortKeys = New GridEXCollection(Of GridEXSortKey)(Me)
            FormatConditions = New GridEXCollection(Of GridEXFormatCondition)(Me)
        End Sub

        Public Property RowHeight As Integer
            Get
                Return _rowHeight
            End Get
            Set(ByVal value As Integer)
                _rowHeight = value
                Changed()
            End Set
        End Property

        ''' <summary>As in Janus, a new filter loads the rows again (LoadingRow runs for each) and filters them.</summary>
        Public Sub ApplyFilter(ByVal filterCondition As GridEXFilterCondition)
            Filter = filterCondition
            If Owner IsNot Nothing Then Owner.RecordsChanged()
        End Sub

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.ViewChanged()
        End Sub

        Friend Sub Repaint()
            If Owner IsNot Nothing Then Owner.RepaintGrid()
        End Sub

        ''' <summary>Reads the columns, column sets and sort keys from a designer layout string.</summary>
        Friend Shared Function FromLayout(ByVal layout As String) As GridEXTable
            Dim t As New GridEXTable
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(layout)
            Dim root = doc.SelectSingleNode("/GridEXLayoutData/RootTable")
            Dim cols = root.SelectSingleNode("Columns")
            If cols IsNot Nothing Then
                For Each n As System.Xml.XmlNode In cols.ChildNodes
                    Dim c As New GridEXColumn
                    c.IndexValue = t.Columns.Count
                    c.Position = CInt(Field(n, "Position", CStr(c.IndexValue)))
                    c.Key = Field(n, "Key", "")
                    c.Caption = Field(n, "Caption", c.Key)
                    c.DataMember = Field(n, "DataMember", "")
                    c.Bound = Field(n, "Bound", "True") = "True"
                    c.ColumnType = CType([Enum].Parse(GetType(ColumnType), Field(n, "ColumnType", "Text")), ColumnType)
                    c.Visible = Field(n, "Visible", "True") = "True"
                    c.Width = CInt(Field(n, "Width", "100"))
                    c.ActAsSelector = Field(n, "ActAsSelector", "False") = "True"
                    c.FormatString = Field(n, "FormatString", "")
                    c.Table = t
                    t.Columns.Add(c)
                Next
            End If
            t.ColumnHeaders = Field(root, "ColumnHeaders", "True") = "True"
            t.HeaderLines = CInt(Field(root, "HeaderLines", "1"))
            Dim cset = root.SelectSingleNode("ColumnSets/*")
            If Field(root, "CellLayoutMode", "") = "UseColumnSets" AndAlso cset IsNot Nothing Then
                t.SetRowCount = CInt(Field(root, "ColumnSetRowCount", "1"))
                For k As Integer = 0 To CInt(Field(cset, "ColumnCount", "0")) - 1
                    t.LayoutWidths.Add(CInt(Field(cset, "ColumnWidth" & k, "100")))
                Next
                ' A column's position is its place among the column set's entries; columns outside the set have none.
                For Each c In t.Columns
                    c.Position = -1
                Next
                For k As Integer = 0 To CInt(Field(cset, "EntriesCount", "0")) - 1
                    Dim col = t.Columns(CInt(Field(cset, "ColIndex" & k, "0")))
                    col.Position = k
                    If col.Visible Then
                        t.Entries.Add(New LayoutEntry With {.Column = col, .Row = CInt(Field(cset, "Row" & k, "0")),
                            .Col = CInt(Field(cset, "Col" & k, "0")), .RowSpan = CInt(Field(cset, "RowSpan" & k, "1"))})
                    End If
                Next
            Else
                Dim shown As New List(Of GridEXColumn)
                For Each c In t.Columns
                    If c.Visible Then shown.Add(c)
                Next
                shown.Sort(Function(a, b) a.Position.CompareTo(b.Position))
                For Each c In shown
                    t.Entries.Add(New LayoutEntry With {.Column = c, .Col = t.LayoutWidths.Count, .RowSpan = 1})
                    t.LayoutWidths.Add(c.Width)
                Next
            End If
            Dim keys = root.SelectSingleNode("SortKeys")
            If keys IsNot Nothing Then
                For Each n As System.Xml.XmlNode In keys.ChildNodes
                    Dim order = If(Field(n, "SortOrder", "Ascending") = "Descending", SortOrder.Descending, SortOrder.Ascending)
                    t.SortKeys.Add(New GridEXSortKey(t.Columns(CInt(Field(n, "ColIndex", "0"))), order))
                Next
            End If
            Return t
        End Function

        Private Shared Function Field(ByVal n As System.Xml.XmlNode, ByVal name As String, ByVal fallback As String) As String
            Dim f = n.SelectSingleNode(name)
            Return If(f Is Nothing, fallback, f.InnerText)
        End Function
    End Class

    Public Class GridEXCell
        Private ReadOnly row As GridEXRow
        Private _value As Object
        Private _text As String
        Friend ReadOnly Column As GridEXColumn
        Public Property Image As Image

        Friend Sub New(ByVal row As GridEXRow, ByVal column As GridEXColumn, ByVal value As Object)
            Me.row = row
            Me.Column = column
            _value = value
        End Sub

        ''' <summary>A selector column's value is the row's check; setting a value drops any text set before.</summary>
        Public Property Value As Object
            Get
                If Column.ActAsSelector Then Return row.IsChecked
                Return _value
            End Get
            Set(ByVal v As Object)
                _value = v
                _text = Nothing
            End Set
        End Property

        Public Property Text As String
            Get
                If _text IsNot Nothing Then Return _text
                If _value Is Nothing OrElse TypeOf _value Is DBNull Then Return ""
                If Column.FormatString <> "" AndAlso TypeOf _value Is IFormattable Then
                    Return DirectCast(_value, IFormattable).ToString(Column.FormatString, Nothing)
                End If
                Return _value.ToString()
            End Get
            Set(ByVal v As String)
                _text = v
            End Set
        End Property
    End Class

    Public Class GridEXCellCollection
        Inherits Collection(Of GridEXCell)
    End Class

    Public Class GridEXRow
        Private ReadOnly grid As GridEX
        Friend ReadOnly Key As Object
        Public ReadOnly Property Cells As New GridEXCellCollection
        Friend Position As Integer

        Friend Sub New(ByVal grid As GridEX, ByVal key As Object)
            Me.grid = grid
            Me.Key = key
        End Sub

        Public Property IsChecked As Boolean
            Get
                Return grid.CheckedKeys.Contains(Key)
            End Get
            Set(ByVal value As Boolean)
                If value Then grid.CheckedKeys.Add(Key) Else grid.CheckedKeys.Remove(Key)
                grid.RepaintGrid()
            End Set
        End Property
    End Class

    Public Class GridEXSelectedItem
        Public ReadOnly Property Position As Integer
        Friend Sub New(ByVal position As Integer)
            Me.Position = position
        End Sub
    End Class

    ''' <summary>The rows selected in the grid, in row order.</summary>
    Public Class GridEXSelectedItemCollection
        Private ReadOnly grid As GridEX
        Friend Sub New(ByVal grid As GridEX)
            Me.grid = grid
        End Sub

        Private Function Positions() As List(Of Integer)
            grid.EnsureView()
            Dim p As New List(Of Integer)
            For Each r As System.Windows.Forms.DataGridViewRow In grid.Inner.SelectedRows
                p.Add(r.Index)
            Next
            p.Sort()
            Return p
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Positions().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return New GridEXSelectedItem(Positions()(index))
            End Get
        End Property

        Public Sub Clear()
            grid.Inner.ClearSelection()
        End Sub

        Public Sub Add(ByVal position As Integer)
            grid.EnsureView()
            grid.Inner.Rows(position).Selected = True
        End Sub
    End Class

End Namespace
