' Stand-in for Janus.Windows.GridEX.GridEX (Janus GridEX grid control), built on a WinForms
' DataGridView. It binds to a DataSet table through DataSource/DataMember, lays its columns out as
' the designer's layout string says (column sets, captions, image and checkbox columns), raises
' LoadingRow for every record so the code fills the unbound cells (again whenever a filter is
' applied), then filters and sorts the rows.
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms

Namespace Janus.Windows.GridEX

    Public Class GridEX
        Inherits Control
        Implements ISupportInitialize

        Public Const emptyCurrentRow As Integer = -1

        Public Event LoadingRow As RowLoadEventHandler
        Public Event RowDoubleClick As RowActionEventHandler

        Friend ReadOnly Inner As New DataGridView
        Friend ReadOnly CheckedKeys As New HashSet(Of Object)
        Private _root As New GridEXTable
        Private _dataSource As Object
        Private _dataMember As String = ""
        Private boundList As IBindingList
        Private records As New List(Of GridEXRow)
        Private view As New List(Of GridEXRow)
        Private dirtyRecords As Boolean = True
        Private dirtyView As Boolean = True
        Private refreshPending, loading, initializing As Boolean
        Private ReadOnly _selectedItems As GridEXSelectedItemCollection

        ''' <summary>
        ''' These settings are only stored and change nothing on screen, unlike GridEX, where for
        ''' example AllowColumnDrag lets the user move columns and GroupByBoxVisible shows the box
        ''' for grouping by a column.
        ''' </summary>
        Public Property AllowColumnDrag As Boolean
        Public Shadows Property BorderStyle As BorderStyle
        Public Property ColumnAutoResize As Boolean
        Public Property ColumnSetHeaders As InheritableBoolean
        Public Property DynamicFiltering As Boolean
        Public Property FocusStyle As FocusStyle
        Public Property GridLineStyle As GridLineStyle
        Public Property GroupByBoxVisible As Boolean
        Public Property HideSelection As HideSelection
        Public Property ThemedAreas As ThemedArea
        Public Property GridLines As GridLines = GridLines.Both
        Public ReadOnly Property EditorsControlStyle As New GridEXEditorsControlStyle
        Public ReadOnly Property HeaderFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property SelectedFormatStyle As New GridEXFormatStyle
        ''' <summary>
        ''' SelectedInactiveFormatStyle, FocusCellFormatStyle and EditorsControlStyle are never read
        ''' in this stub, so an unfocused selection and the focused cell are drawn like any other
        ''' selected row, unlike GridEX, which draws them with these styles.
        ''' </summary>
        Public ReadOnly Property SelectedInactiveFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property FocusCellFormatStyle As New GridEXFormatStyle

        Public Sub New()
            _selectedItems = New GridEXSelectedItemCollection(Me)
            _root.Owner = Me
            With Inner
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                ' Users can never edit cells, add rows or delete rows in this stub, unlike GridEX,
                ' where AllowEdit, AllowAddNew and AllowDelete enable these actions.
                .ReadOnly = True
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .BackgroundColor = Color.White
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            End With
            AddHandler Inner.CellPainting, AddressOf PaintCell
            AddHandler Inner.MouseDown, AddressOf InnerMouseDown
            AddHandler Inner.Click, Sub(s, e) OnClick(e)
            AddHandler Inner.CellDoubleClick, AddressOf InnerDoubleClick
            Controls.Add(Inner)
        End Sub

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                RecordsChanged()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(ByVal value As String)
                _dataMember = value
                RecordsChanged()
            End Set
        End Property

        Public WriteOnly Property DesignTimeLayout As GridEXLayout
            Set(ByVal value As GridEXLayout)
                _root = GridEXTable.FromLayout(value.LayoutString)
                _root.Owner = Me
                RecordsChanged()
            End Set
        End Property

        Public ReadOnly Property RootTable As GridEXTable
            Get
                Return _root
            End Get
        End Property

        Public Property GridLineColor As Color
            Get
                Return Inner.GridColor
            End Get
            Set(ByVal value As Color)
                Inner.GridColor = value
            End Set
        End Property

        Public Property ColumnHeaders As InheritableBoolean
            Get
                Return If(Inner.ColumnHeadersVisible, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                Inner.ColumnHeadersVisible = value <> InheritableBoolean.False
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return CType(Inner.ScrollBars, ScrollBars)
            End Get
            Set(ByVal value As ScrollBars)
                Inner.ScrollBars = CType(value, System.Windows.Forms.ScrollBars)
            End Set
        End Property

        Public Property SelectionMode As SelectionMode
            Get
                Return If(Inner.MultiSelect, SelectionMode.MultipleSelection, SelectionMode.SingleSelection)
            End Get
            Set(ByVal value As SelectionMode)
                Inner.MultiSelect = value = SelectionMode.MultipleSelection
            End Set
        End Property

        ''' <summary>Position of the current row; emptyCurrentRow when there is none.</summary>
        Public Property Row As Integer
            Get
                EnsureView()
                Return If(Inner.CurrentCell Is Nothing, emptyCurrentRow, Inner.CurrentCell.RowIndex)
            End Get
            Set(ByVal value As Integer)
                EnsureView()
                If value < 0 OrElse value >= view.Count Then
                    Inner.CurrentCell = Nothing
                    Inner.ClearSelection()
                Else
                    Inner.CurrentCell = Inner.Rows(value).Cells(0)
                End If
            End Set
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                EnsureView()
                Return view.Count
            End Get
        End Property

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Return _selectedItems
            End Get
        End Property

        ''' <summary>The current row, or Nothing when there is none.</summary>
        Public Function GetRow() As GridEXRow
            Dim p = Row
            Return If(p = emptyCurrentRow, Nothing, view(p))
        End Function

        Public Function GetRow(ByVal position As Integer) As GridEXRow
            EnsureView()
            Return view(position)
        End Function

        ''' <summary>Reads the records again from the data source, raising LoadingRow for each.</summary>
        Public Sub Refetch()
            dirtyRecords = True
            EnsureView()
        End Sub

        Public Sub UnCheckAllRecords()
            CheckedKeys.Clear()
            RepaintGrid()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            RecordsChanged()
        End Sub

        Friend Sub RecordsChanged()
            dirtyRecords = True
            ViewChanged()
        End Sub

        ''' <summary>Marks the rows for filtering and sorting again; the screen follows once the UI thread is idle.</summary>
        Friend Sub ViewChanged()
            dirtyView = True
            If IsHandleCreated AndAlso Not refreshPending AndAlso Not initializing Then
                refreshPending = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  refreshPending = False
                                                  EnsureView()
                                              End Sub))
            End If
        End Sub

        Friend Sub RepaintGrid()
            Inner.Invalidate()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ViewChanged()
        End Sub

        Private Sub ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            RecordsChanged()
        End Sub

        Private Function ResolveList() As IBindingList
            Dim src = _dataSource
            If TypeOf src Is DataSet AndAlso _dataMember <> "" Then
                Dim ds = DirectCast(src, DataSet)
                If Not ds.Tables.Contains(_dataMember) Then Return Nothing
                src = ds.Tables(_dataMember)
            End If
            If TypeOf src Is DataTable Then Return DirectCast(src, DataTable).DefaultView
            Return TryCast(src, IBindingList)
        End Function

        ''' <summary>Brings records, filter, sort and the screen up to date with the data source.</summary>
        Friend Sub EnsureView()
            If loading OrElse initializing Then Return
            Dim list = ResolveList()
            If list IsNot boundList Then
                If boundList IsNot Nothing Then RemoveHandler boundList.ListChanged, AddressOf ListChanged
                boundList = list
                If list IsNot Nothing Then AddHandler list.ListChanged, AddressOf ListChanged
                dirtyRecords = True
            End If
            If dirtyRecords Then
                dirtyRecords = False
                dirtyView = True
                loading = True
                Try
                    LoadRecords()
                Finally
                    loading = False
                End Try
            End If
            If dirtyView Then
                dirtyView = False
                BuildView()
                FillGrid()
            End If
        End Sub

        Private Sub LoadRecords()
            records = New List(Of GridEXRow)
            If boundList Is Nothing Then Return
            For Each item As Object In boundList
                Dim dr = If(TypeOf item Is DataRowView, DirectCast(item, DataRowView).Row, Nothing)
                Dim r As New GridEXRow(Me, If(dr IsNot Nothing, CObj(dr), item))
                For Each c In _root.Columns
                    Dim v As Object = Nothing
                    If c.Bound AndAlso dr IsNot Nothing AndAlso dr.Table.Columns.Contains(c.DataMember) Then v = dr(c.DataMember)
                    r.Cells.Add(New GridEXCell(r, c, v))
                Next
                RaiseEvent LoadingRow(Me, New RowLoadEventArgs(r))
                records.Add(r)
            Next
        End Sub

        Private Sub BuildView()
            Dim v As New List(Of GridEXRow)
            For Each r In records
                If _root.Filter Is Nothing OrElse _root.Filter.Evaluate(r) Then v.Add(r)
            Next
            Dim order As New Dictionary(Of GridEXRow, Integer)
            For i As Integer = 0 To v.Count - 1
                order(v(i)) = i
            Next
            Dim keys = _root.SortKeys.ToList()
            v.Sort(Function(a, b)
                       For Each k In keys
                           Dim c = GridEXFilterCondition.CompareValues(a.Cells(k.Column.Index).Value, b.Cells(k.Column.Index).Value)
                           If c <> 0 Then Return If(k.SortOrder = SortOrder.Descending, -c, c)
                       Next
                       Return order(a).CompareTo(order(b))
                   End Function)
            For i As Integer = 0 To v.Count - 1
                v(i).Position = i
            Next
            view = v
        End Sub

        Private Sub FillGrid()
            Inner.Rows.Clear()
            If Inner.Columns.Count <> _root.LayoutWidths.Count Then
                Inner.Columns.Clear()
                For Each w In _root.LayoutWidths
                    Inner.Columns.Add(New DataGridViewTextBoxColumn With {.Width = Math.Max(w, 2), .FillWeight = Math.Max(w, 1), .SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
            End If
            Inner.AutoSizeColumnsMode = If(ColumnAutoResize, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            Inner.ColumnHeadersVisible = Inner.ColumnHeadersVisible AndAlso _root.ColumnHeaders
            Inner.ColumnHeadersHeight = Math.Max(Font.Height + 6, _root.HeaderLines * (Font.Height + 4))
            Inner.RowTemplate.Height = Math.Max(_root.RowHeight * _root.SetRowCount, 4)
            If view.Count > 0 AndAlso Inner.Columns.Count > 0 Then Inner.Rows.Add(view.Count)
            Inner.CurrentCell = Nothing
            Inner.ClearSelection()
        End Sub

        Private Function LineHeight() As Integer
            Return Math.Max(Inner.RowTemplate.Height \ Math.Max(_root.SetRowCount, 1), 1)
        End Function

        Private Sub PaintCell(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
            If e.ColumnIndex < 0 Then Return
            Dim g = e.Graphics
            Dim b = e.CellBounds
            If e.RowIndex < 0 Then
                Dim hs = HeaderFormatStyle
                Dim back = If(hs.BackColor.IsEmpty, SystemColors.Control, hs.BackColor)
                Dim grad = If(hs.BackColorGradient.IsEmpty, back, hs.BackColorGradient)
                If b.Width > 0 AndAlso b.Height > 0 Then
                    Using br As New Drawing2D.LinearGradientBrush(b, back, grad, Drawing2D.LinearGradientMode.Vertical)
                        g.FillRectangle(br, b)
                    End Using
                End If
                g.DrawRectangle(SystemPens.ControlDark, b.X, b.Y, b.Width - 1, b.Height - 1)
                Dim hf = New Font(Font.FontFamily, If(hs.FontSize > 0, hs.FontSize, Font.Size), If(hs.FontBold = TriState.False, FontStyle.Regular, FontStyle.Bold))
                Dim caption = ""
                For Each en In _root.Entries
                    If en.Col = e.ColumnIndex Then caption = en.Column.Caption : Exit For
                Next
                Using hf
                    TextRenderer.DrawText(g, caption, hf, b, If(hs.ForeColor.IsEmpty, Color.Black, hs.ForeColor), TextFormatFlags.VerticalCenter Or
                        TextFormatFlags.Left Or If(caption.Contains(" "), TextFormatFlags.WordBreak, TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis))
                End Using
                e.Handled = True
                Return
            End If
            If e.RowIndex >= view.Count Then Return
            Dim row = view(e.RowIndex)
            Dim backColor = Color.White
            ' Format conditions apply only their back colour in this stub, unlike GridEX, which
            ' also applies a condition's fore colour and font.
            For Each fc In _root.FormatConditions
                If Not fc.FormatStyle.BackColor.IsEmpty AndAlso GridEXFilterCondition.Matches(row.Cells(fc.Column.Index).Value, fc.Op, fc.Value1) Then backColor = fc.FormatStyle.BackColor
            Next
            ' Only the back colour of SelectedFormatStyle takes effect in this stub; its fore
            ' colour and font are ignored, unlike GridEX.
            If Inner.Rows(e.RowIndex).Selected AndAlso Not SelectedFormatStyle.BackColor.IsEmpty Then backColor = SelectedFormatStyle.BackColor
            Using br As New SolidBrush(backColor)
                g.FillRectangle(br, b)
            End Using
            Using p As New Pen(Inner.GridColor)
                If GridLines = GridLines.Both OrElse GridLines = GridLines.Vertical Then g.DrawLine(p, b.Right - 1, b.Top, b.Right - 1, b.Bottom - 1)
                If GridLines <> GridLines.None Then g.DrawLine(p, b.Left, b.Bottom - 1, b.Right - 1, b.Bottom - 1)
            End Using
            Dim lh = LineHeight()
            For Each en In _root.Entries
                If en.Col <> e.ColumnIndex Then Continue For
                Dim cell = row.Cells(en.Column.Index)
                Dim r As New Rectangle(b.X + 2, b.Y + en.Row * lh, b.Width - 4, en.RowSpan * lh)
                If en.Column.ActAsSelector OrElse en.Column.ColumnType = ColumnType.CheckBox Then
                    Dim isOn = False
                    Try
                        isOn = cell.Value IsNot Nothing AndAlso Not TypeOf cell.Value Is DBNull AndAlso CBool(cell.Value)
                    Catch ex As InvalidCastException
                    End Try
                    ControlPaint.DrawCheckBox(g, r.X + (r.Width - 13) \ 2, r.Y + (r.Height - 13) \ 2, 13, 13, If(isOn, ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
                ElseIf en.Column.ColumnType = ColumnType.Image Then
                    If cell.Image IsNot Nothing AndAlso cell.Image.Width > 0 AndAlso cell.Image.Height > 0 Then
                        Dim s = Math.Min(Math.Min(r.Width / cell.Image.Width, r.Height / cell.Image.Height), 1.0)
                        Dim w = CInt(cell.Image.Width * s), h = CInt(cell.Image.Height * s)
                        g.DrawImage(cell.Image, r.X, r.Y + (r.Height - h) \ 2, w, h)
                    End If
                Else
                    ' Cell text is always drawn black in the control's font, whatever the format
                    ' styles say, unlike GridEX, where row and condition styles set the text
                    ' colour and font.
                    TextRenderer.DrawText(g, cell.Text, Font, r, Color.Black, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
                End If
            Next
            e.Handled = True
        End Sub

        ''' <summary>A header click sorts on that column (again reverses it); a click on a selector box checks the row.</summary>
        Private Sub InnerMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim hit = Inner.HitTest(e.X, e.Y)
            Dim col = hit.ColumnIndex, rowIndex = hit.RowIndex
            Dim header = hit.Type = DataGridViewHitTestType.ColumnHeader
            If col < 0 OrElse Not header AndAlso hit.Type <> DataGridViewHitTestType.Cell Then Return
            Dim line = If(header, 0, (e.Y - Inner.GetRowDisplayRectangle(rowIndex, False).Top) \ LineHeight())
            For Each en In _root.Entries
                If en.Col <> col OrElse line < en.Row OrElse line >= en.Row + en.RowSpan Then Continue For
                If header Then
                    If _root.SortKeys.Count > 0 AndAlso _root.SortKeys(0).Column Is en.Column Then
                        Dim k = _root.SortKeys(0)
                        _root.SortKeys.Clear()
                        _root.SortKeys.Add(New GridEXSortKey(en.Column, If(k.SortOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)))
                    Else
                        _root.SortKeys.Clear()
                        _root.SortKeys.Add(New GridEXSortKey(en.Column, SortOrder.Ascending))
                    End If
                    EnsureView()
                ElseIf en.Column.ActAsSelector AndAlso rowIndex < view.Count Then
                    Dim r = view(rowIndex)
                    r.IsChecked = Not r.IsChecked
                End If
                Exit For
            Next
        End Sub

        Private Sub InnerDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex >= 0 AndAlso e.RowIndex < view.Count Then RaiseEvent RowDoubleClick(Me, New RowActionEventArgs(view(e.RowIndex)))
        End Sub
    End Class

End Namespace
