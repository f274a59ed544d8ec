' Stand-in for the Janus Windows Forms controls: the GridEX grid, a drawn list bound to a DataSet table
' (DataSource/DataMember) that shows, selects, checks, groups, edits and deletes its records.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO

Namespace Janus.Windows.GridEX

    Public Class GridEX
        Inherits Control
        Implements ISupportInitialize

        Private Const CheckWidth As Integer = 20
        Private Const RowHeaderWidth As Integer = 16
        Private Const GroupIndent As Integer = 16
        Private Const ButtonWidth As Integer = 16

        ' Binding
        Private _dataSource As Object
        Private _dataMember As String = String.Empty
        Private _view As DataView
        Private _initializing As Boolean
        Private _pendingLayout As GridEXLayout
        Private _designTimeLayout As GridEXLayout

        ' Rows, current row and column, selection and checks
        Private _rows As New List(Of GridEXRow)
        Private _dirty As Boolean = True
        Private _building As Boolean
        Private _current As Integer = -1
        Private _currentKey As Object
        Private _curCol As GridEXColumn
        Private _anchor As Integer = -1
        Private ReadOnly _selected As New HashSet(Of DataRow)
        Private ReadOnly _checked As New HashSet(Of DataRow)

        ' Display
        Private ReadOnly _vScroll As New VScrollBar With {.Visible = False, .TabStop = False}
        Private ReadOnly _hScroll As New HScrollBar With {.Visible = False, .TabStop = False}
        Private ReadOnly _tip As New ToolTip
        Private _tipText As String = String.Empty
        Private _top As Integer
        Private _cols As New List(Of GridEXColumn)
        Private _colX As New List(Of Integer)
        Private _colW As New List(Of Integer)
        Private _dataRect As Rectangle
        Private _headerRect As Rectangle
        Private _navRect As Rectangle
        Private _indent As Integer
        Private _checkX As Integer = -1
        Private _rowHeaderX As Integer = -1

        ' Editing
        Private _editor As Control
        Private _editCell As GridEXCell
        Private _editColumn As GridEXColumn

        Public Event ColumnButtonClick As EventHandler(Of ColumnActionEventArgs)
        Public Event DeletingRecords As CancelEventHandler
        Public Event FormattingRow As EventHandler(Of RowLoadEventArgs)
        Public Event RowDoubleClick As EventHandler(Of RowActionEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            TabStop = True
            RootTable = New GridEXTable With {.Changed = AddressOf OnTableChanged}
            Layouts = New GridEXLayoutCollection(Me)
            BuiltInTexts = New GridEXBuiltInTexts(Me)
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
            AddHandler _vScroll.ValueChanged, Sub()
                                                  _top = _vScroll.Value
                                                  Invalidate()
                                              End Sub
            AddHandler _hScroll.ValueChanged, Sub() Invalidate()
        End Sub

#Region " Stored settings "

        ''' <summary>
        ''' AutomaticSort, AllowColumnDrag, GroupByBoxVisible and VisualStyle are only stored here.
        ''' This grid never sorts on a header click, never lets columns be dragged, never draws a
        ''' group-by box and never applies a visual style, unlike the Janus grid, which does each of
        ''' these when the setting asks for it.
        ''' </summary>
        Public Property AllowCardSizing As Boolean
        Public Property AllowColumnDrag As Boolean = True
        ''' <summary>True lets the Delete key delete the selected records.</summary>
        Public Property AllowDelete As InheritableBoolean = InheritableBoolean.False
        ''' <summary>False makes every cell read-only.</summary>
        Public Property AllowEdit As InheritableBoolean = InheritableBoolean.True
        Public Property AllowRemoveColumns As InheritableBoolean = InheritableBoolean.False
        Public Property AlternatingColors As Boolean
        Public Property AutomaticSort As Boolean = True
        Public Property CellSelectionMode As CellSelectionMode
        ''' <summary>True stretches the visible columns to the grid's width.</summary>
        Public Property ColumnAutoResize As Boolean
        Public Property ColumnAutoSizeMode As ColumnAutoSizeMode
        Public Property ColumnHeaders As InheritableBoolean = InheritableBoolean.True
        Public Property EmptyRows As Boolean
        Public Property FocusStyle As FocusStyle
        Public Property GridLineStyle As GridLineStyle
        Public Property GridLines As GridLines = GridLines.Both
        Public Property GroupByBoxVisible As Boolean = True
        Public Property HideSelection As HideSelection
        Public Property IncrementalSearchMode As IncrementalSearchMode
        Public Property OfficeCustomColor As Color
        ''' <summary>True shows "Record n of N" under the rows.</summary>
        Public Property RecordNavigator As Boolean
        Public Property RowHeaders As InheritableBoolean = InheritableBoolean.False
        Public Property SearchColumn As GridEXColumn
        Public Property SelectionMode As SelectionMode = SelectionMode.SingleSelection
        Public Property TabKeyBehavior As TabKeyBehavior
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property HeaderFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property FormatStyles As New GridEXFormatStyleCollection
        Public ReadOnly Property BuiltInTexts As GridEXBuiltInTexts
        Public ReadOnly Property Layouts As GridEXLayoutCollection
        Public ReadOnly Property RootTable As GridEXTable

#End Region

#Region " Binding and layouts "

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Rebind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(ByVal value As String)
                _dataMember = If(value, String.Empty)
                Rebind()
            End Set
        End Property

        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            _dataSource = dataSource
            _dataMember = If(dataMember, String.Empty)
            Rebind()
        End Sub

        ''' <summary>Replaces the columns with one per field of the bound table.</summary>
        Public Sub RetrieveStructure()
            RootTable.BuildFrom(If(_view Is Nothing, Nothing, _view.Table))
            _curCol = Nothing
            MarkDirty()
        End Sub

        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return _designTimeLayout
            End Get
            Set(ByVal value As GridEXLayout)
                _designTimeLayout = value
                If value IsNot Nothing Then ApplyLayout(value)
            End Set
        End Property

        Public Sub SaveLayoutFile(ByVal stream As Stream)
            EndEdit(True)
            GridEXLayoutFormat.Write(RootTable, stream)
        End Sub

        Public Sub LoadLayoutFile(ByVal stream As Stream)
            EndEdit(False)
            GridEXLayoutFormat.Read(RootTable, stream)
            _curCol = Nothing
            MarkDirty()
        End Sub

        Friend Sub ApplyLayout(ByVal layout As GridEXLayout)
            If _initializing Then
                _pendingLayout = layout
                Return
            End If
            If Not String.IsNullOrWhiteSpace(layout.LayoutString) Then GridEXLayoutFormat.Read(RootTable, layout.LayoutString)
            If RootTable.Columns.Count = 0 AndAlso _view IsNot Nothing Then RootTable.BuildFrom(_view.Table)
            _curCol = Nothing
            MarkDirty()
        End Sub

        Private Sub Rebind()
            If _initializing Then Return
            EndEdit(False)
            If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf OnListChanged
            _view = GridEXValues.ResolveView(_dataSource, _dataMember)
            If _view IsNot Nothing Then
                AddHandler _view.ListChanged, AddressOf OnListChanged
                If RootTable.Columns.Count = 0 Then RootTable.BuildFrom(_view.Table)
            End If
            _current = -1
            _currentKey = Nothing
            _selected.Clear()
            _top = 0
            MarkDirty()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            If _pendingLayout IsNot Nothing Then
                Dim l As GridEXLayout = _pendingLayout
                _pendingLayout = Nothing
                If Not String.IsNullOrWhiteSpace(l.LayoutString) Then GridEXLayoutFormat.Read(RootTable, l.LayoutString)
            End If
            Rebind()
        End Sub

        Private Sub OnListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            MarkDirty()
        End Sub

        Private Sub OnTableChanged(ByVal rowsChanged As Boolean)
            If rowsChanged Then MarkDirty() Else Invalidate()
        End Sub

        Private Sub MarkDirty()
            _dirty = True
            Invalidate()
        End Sub

#End Region

#Region " Rows "

        ''' <summary>Rebuilds the shown rows (records, and group headers when grouped) if the data or groups changed,
        ''' keeps the current row, then raises FormattingRow for every row.</summary>
        Private Sub EnsureRows()
            If Not _dirty OrElse _building Then Return
            _building = True
            Try
                _dirty = False
                Dim records As New List(Of GridEXRow)
                If _view IsNot Nothing Then
                    For Each drv As DataRowView In _view
                        records.Add(New GridEXRow(RootTable, drv))
                    Next
                End If
                Dim rows As New List(Of GridEXRow)
                If RootTable.Groups.Items.Count = 0 Then
                    rows.AddRange(records)
                Else
                    AddGroups(records, 0, String.Empty, rows)
                End If
                For i As Integer = 0 To rows.Count - 1
                    rows(i).Index = i
                Next
                _rows = rows

                Dim idx As Integer = -1
                If _currentKey IsNot Nothing Then idx = rows.FindIndex(Function(r) KeyOf(r).Equals(_currentKey))
                If idx < 0 Then idx = Math.Min(_current, rows.Count - 1)
                If idx < 0 AndAlso rows.Count > 0 Then idx = 0
                _current = idx
                _currentKey = If(idx >= 0, KeyOf(rows(idx)), Nothing)
                _selected.RemoveWhere(Function(d) d.RowState = DataRowState.Deleted OrElse d.RowState = DataRowState.Detached)
                _checked.RemoveWhere(Function(d) d.RowState = DataRowState.Deleted OrElse d.RowState = DataRowState.Detached)
                If _top >= rows.Count Then _top = Math.Max(0, rows.Count - 1)

                For Each r As GridEXRow In rows
                    RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
                Next
            Finally
                _building = False
            End Try
        End Sub

        Private Sub AddGroups(ByVal records As List(Of GridEXRow), ByVal level As Integer, ByVal prefix As String, ByVal output As List(Of GridEXRow))
            Dim g As GridEXGroup = RootTable.Groups.Items(level)
            Dim keys As New List(Of Object)
            Dim buckets As New List(Of List(Of GridEXRow))
            For Each r As GridEXRow In records
                Dim v As Object = r.ValueOf(g.Column)
                Dim i As Integer = keys.FindIndex(Function(k) GridEXValues.AreEqual(k, v))
                If i < 0 Then
                    keys.Add(v)
                    buckets.Add(New List(Of GridEXRow))
                    i = keys.Count - 1
                End If
                buckets(i).Add(r)
            Next
            Dim order As New List(Of Integer)
            For i As Integer = 0 To keys.Count - 1
                order.Add(i)
            Next
            Dim sign As Integer = If(g.SortOrder = SortOrder.Descending, -1, 1)
            order.Sort(Function(a, b) sign * GridEXValues.Compare(keys(a), keys(b)))
            For Each i As Integer In order
                ' Group rows in this stub are always expanded, and clicking one never hides its
                ' records. In the Janus grid, a group row can be collapsed.
                Dim header As New GridEXRow(RootTable, g, keys(i), buckets(i), level)
                header.GroupKey = prefix & "/" & Convert.ToString(keys(i), CultureInfo.InvariantCulture)
                output.Add(header)
                If level + 1 < RootTable.Groups.Items.Count Then
                    AddGroups(buckets(i), level + 1, header.GroupKey, output)
                Else
                    For Each r As GridEXRow In buckets(i)
                        r.Level = level + 1
                        output.Add(r)
                    Next
                End If
            Next
        End Sub

        Private Shared Function KeyOf(ByVal r As GridEXRow) As Object
            If r.RowType = RowType.Record Then Return r.DataRow
            Return r.GroupKey
        End Function

        Private Function Records() As List(Of GridEXRow)
            EnsureRows()
            Return _rows.FindAll(Function(r) r.RowType = RowType.Record)
        End Function

        ''' <summary>Makes row index the current row and, for a record, the selection.</summary>
        Private Sub SetCurrent(ByVal index As Integer, Optional ByVal extend As Boolean = False, Optional ByVal toggle As Boolean = False)
            EnsureRows()
            If index < 0 OrElse index >= _rows.Count Then Return
            Dim multi As Boolean = SelectionMode = SelectionMode.MultipleSelection
            If extend AndAlso multi AndAlso _anchor >= 0 AndAlso _anchor < _rows.Count Then
                _selected.Clear()
                For i As Integer = Math.Min(_anchor, index) To Math.Max(_anchor, index)
                    If _rows(i).RowType = RowType.Record Then _selected.Add(_rows(i).DataRow)
                Next
            ElseIf toggle AndAlso multi Then
                Dim dr As DataRow = _rows(index).DataRow
                If dr IsNot Nothing AndAlso Not _selected.Remove(dr) Then _selected.Add(dr)
                _anchor = index
            Else
                _selected.Clear()
                If _rows(index).RowType = RowType.Record Then _selected.Add(_rows(index).DataRow)
                _anchor = index
            End If
            _current = index
            _currentKey = KeyOf(_rows(index))
            EnsureVisible(index)
            Invalidate()
        End Sub

        ''' <summary>Rows shown, group headers included.</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                EnsureRows()
                Return _rows.Count
            End Get
        End Property

        ''' <summary>Records (data rows) shown.</summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                Return Records().Count
            End Get
        End Property

        ''' <summary>The current row, or Nothing.</summary>
        Public Function GetRow() As GridEXRow
            EnsureRows()
            If _current < 0 OrElse _current >= _rows.Count Then Return Nothing
            Return _rows(_current)
        End Function

        ''' <summary>The row at that index among the shown rows, or Nothing.</summary>
        Public Function GetRow(ByVal rowIndex As Integer) As GridEXRow
            EnsureRows()
            If rowIndex < 0 OrElse rowIndex >= _rows.Count Then Return Nothing
            Return _rows(rowIndex)
        End Function

        ''' <summary>The top-level rows: the records, or the first-level group headers when grouped.</summary>
        Public Function GetRows() As GridEXRow()
            EnsureRows()
            Return _rows.FindAll(Function(r) r.Level = 0).ToArray()
        End Function

        ''' <summary>Every record, grouped or not.</summary>
        Public Function GetDataRows() As GridEXRow()
            Return Records().ToArray()
        End Function

        ''' <summary>The records whose row check box is ticked.</summary>
        Public Function GetCheckedRows() As GridEXRow()
            Return Records().FindAll(Function(r) _checked.Contains(r.DataRow)).ToArray()
        End Function

        Public Sub CheckAllRecords()
            For Each r As GridEXRow In Records()
                _checked.Add(r.DataRow)
            Next
            Invalidate()
        End Sub

        ''' <summary>Index (Position) of the current column.</summary>
        Public ReadOnly Property Col As Integer
            Get
                Dim c As GridEXColumn = CurrentColumn()
                Return If(c Is Nothing, -1, c.Position)
            End Get
        End Property

        Private Function CurrentColumn() As GridEXColumn
            If _curCol IsNot Nothing AndAlso _curCol.Table Is RootTable AndAlso _curCol.Visible Then Return _curCol
            For Each c As GridEXColumn In RootTable.Columns.VisibleInOrder()
                If c.Selectable Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>Moves to the first record, from startRow (-1 = the first row) in direction (1 or -1), whose
        ''' column value meets the condition; returns whether one was found.</summary>
        Public Function Find(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value As Object,
                             ByVal startRow As Integer, ByVal direction As Integer) As Boolean
            EnsureRows()
            If column Is Nothing OrElse _rows.Count = 0 Then Return False
            Dim stepBy As Integer = If(direction < 0, -1, 1)
            Dim i As Integer = If(startRow < 0, If(stepBy > 0, 0, _rows.Count - 1), startRow)
            While i >= 0 AndAlso i < _rows.Count
                Dim r As GridEXRow = _rows(i)
                If r.RowType = RowType.Record AndAlso GridEXValues.AreEqual(r.ValueOf(column), value) Then
                    SetCurrent(i)
                    Return True
                End If
                i += stepBy
            End While
            Return False
        End Function

        ''' <summary>Moves to the next row; False at the last one.</summary>
        Public Function MoveNext() As Boolean
            EnsureRows()
            If _current + 1 >= _rows.Count Then Return False
            SetCurrent(_current + 1)
            Return True
        End Function

        ''' <summary>Aggregate over the records meeting the filter (Count = how many).</summary>
        Public Function GetTotal(ByVal column As GridEXColumn, ByVal aggregateFunction As AggregateFunction, ByVal filterCondition As GridEXFilterCondition) As Object
            Dim n As Integer = 0
            For Each r As GridEXRow In Records()
                If filterCondition Is Nothing OrElse filterCondition.Matches(r) Then n += 1
            Next
            Return n
        End Function

        ''' <summary>Deletes the selected records (the current one when none is selected) after DeletingRecords.</summary>
        Public Sub Delete()
            EndEdit(True)
            Dim targets As New List(Of DataRow)
            For Each r As GridEXRow In Records()
                If _selected.Contains(r.DataRow) Then targets.Add(r.DataRow)
            Next
            If targets.Count = 0 Then
                Dim cur As GridEXRow = GetRow()
                If cur IsNot Nothing AndAlso cur.RowType = RowType.Record Then targets.Add(cur.DataRow)
            End If
            If targets.Count = 0 Then Return
            Dim e As New CancelEventArgs()
            RaiseEvent DeletingRecords(Me, e)
            If e.Cancel Then Return
            For Each dr As DataRow In targets
                dr.Delete()
            Next
            _selected.Clear()
            MarkDirty()
        End Sub

        ''' <summary>Sets each visible column's width to fit its header and cells.</summary>
        Public Sub AutoSizeColumns()
            Dim rows As List(Of GridEXRow) = Records()
            Dim hdrFont As Font = HeaderFont()
            For Each c As GridEXColumn In RootTable.Columns.VisibleInOrder()
                Dim w As Integer = TextRenderer.MeasureText(c.Caption, hdrFont).Width + 12
                For i As Integer = 0 To Math.Min(rows.Count, 500) - 1
                    w = Math.Max(w, TextRenderer.MeasureText(c.DisplayText(rows(i).ValueOf(c)), Font).Width + 10)
                Next
                If c.HasButton Then w += ButtonWidth
                c.Width = Math.Min(w, 600)
            Next
        End Sub

#End Region

#Region " Geometry "

        Private _boldFont As Font

        Private Function HeaderFont() As Font
            If HeaderFormatStyle.FontBold <> TriState.True Then Return Font
            If _boldFont Is Nothing OrElse Not _boldFont.FontFamily.Equals(Font.FontFamily) OrElse _boldFont.Size <> Font.Size Then _boldFont = New Font(Font, FontStyle.Bold)
            Return _boldFont
        End Function

        Private ReadOnly Property BaseRowHeight As Integer
            Get
                Return Font.Height + 6
            End Get
        End Property

        Private Function RowHeight(ByVal r As GridEXRow) As Integer
            If r.RowType = RowType.Record Then
                Dim st As GridEXFormatStyle = RowStyle(r)
                If st.FontSize > 0 Then
                    Using f As New Font(Font.FontFamily, st.FontSize)
                        Return Math.Max(BaseRowHeight, f.Height + 6)
                    End Using
                End If
            End If
            Return BaseRowHeight
        End Function

        Private Function RowStyle(ByVal r As GridEXRow) As GridEXFormatStyle
            Dim st As New GridEXFormatStyle
            For Each fc As GridEXFormatCondition In RootTable.FormatConditions.Items
                If fc.Matches(r) Then fc.FormatStyle.MergeInto(st)
            Next
            Return st
        End Function

        ''' <summary>Places header, rows, navigator, scroll bars and the visible columns.</summary>
        Private Sub ComputeLayout()
            EnsureRows()
            Dim headerH As Integer = If(ColumnHeaders = InheritableBoolean.False, 0, HeaderFont().Height + 8)
            Dim navH As Integer = If(RecordNavigator, Font.Height + 8, 0)
            _cols = RootTable.Columns.VisibleInOrder()
            _indent = RootTable.Groups.Items.Count * GroupIndent
            Dim fixedW As Integer = _indent + If(RowHeaders = InheritableBoolean.True, RowHeaderWidth, 0) + If(RootTable.RowCheckBoxes, CheckWidth, 0)
            Dim totalW As Integer = 0
            For Each c As GridEXColumn In _cols
                totalW += c.Width
            Next

            Dim client As Rectangle = ClientRectangle
            Dim needV As Boolean = False, needH As Boolean = False
            For pass As Integer = 0 To 1
                Dim w As Integer = client.Width - If(needV, _vScroll.Width, 0)
                Dim h As Integer = client.Height - headerH - navH - If(needH, _hScroll.Height, 0)
                needH = Not ColumnAutoResize AndAlso fixedW + totalW > w
                Dim used As Integer = 0
                For Each r As GridEXRow In _rows
                    used += RowHeight(r)
                    If used > h Then Exit For
                Next
                needV = used > h
            Next
            Dim areaW As Integer = Math.Max(0, client.Width - If(needV, _vScroll.Width, 0))
            Dim areaH As Integer = Math.Max(0, client.Height - headerH - navH - If(needH, _hScroll.Height, 0))
            _headerRect = New Rectangle(0, 0, areaW, headerH)
            _dataRect = New Rectangle(0, headerH, areaW, areaH)
            _navRect = New Rectangle(0, client.Height - navH, client.Width, navH)

            If needV Then
                _vScroll.SetBounds(areaW, 0, _vScroll.Width, headerH + areaH)
                _vScroll.Maximum = Math.Max(0, _rows.Count - 1)
                _vScroll.LargeChange = Math.Max(1, areaH \ BaseRowHeight)
                If _top > _vScroll.Maximum Then _top = _vScroll.Maximum
                If _vScroll.Value <> _top Then _vScroll.Value = _top
            Else
                _top = 0
            End If
            If _vScroll.Visible <> needV Then _vScroll.Visible = needV
            Dim hOffset As Integer = 0
            If needH Then
                _hScroll.SetBounds(0, headerH + areaH, areaW, _hScroll.Height)
                _hScroll.Maximum = fixedW + totalW
                _hScroll.LargeChange = Math.Max(1, areaW)
                If _hScroll.Value > _hScroll.Maximum - _hScroll.LargeChange + 1 Then _hScroll.Value = Math.Max(0, _hScroll.Maximum - _hScroll.LargeChange + 1)
                hOffset = _hScroll.Value
            End If
            If _hScroll.Visible <> needH Then _hScroll.Visible = needH

            Dim x As Integer = -hOffset
            _rowHeaderX = -1
            _checkX = -1
            If RowHeaders = InheritableBoolean.True Then _rowHeaderX = x : x += RowHeaderWidth
            If RootTable.RowCheckBoxes Then _checkX = x : x += CheckWidth
            x += _indent
            _colX = New List(Of Integer)
            _colW = New List(Of Integer)
            Dim avail As Integer = areaW - fixedW
            Dim left As Integer = avail
            For i As Integer = 0 To _cols.Count - 1
                Dim w As Integer = _cols(i).Width
                If ColumnAutoResize AndAlso totalW > 0 Then
                    w = If(i = _cols.Count - 1, left, CInt(Math.Floor(_cols(i).Width * avail / CDbl(totalW))))
                    left -= w
                End If
                _colX.Add(x)
                _colW.Add(Math.Max(0, w))
                x += Math.Max(0, w)
            Next
        End Sub

        ''' <summary>Index of the row at client y, or -1.</summary>
        Private Function RowAt(ByVal y As Integer) As Integer
            If y < _dataRect.Top OrElse y >= _dataRect.Bottom Then Return -1
            Dim top As Integer = _dataRect.Top
            For i As Integer = _top To _rows.Count - 1
                Dim h As Integer = RowHeight(_rows(i))
                If y < top + h Then Return i
                top += h
                If top > _dataRect.Bottom Then Exit For
            Next
            Return -1
        End Function

        Private Function RowTop(ByVal index As Integer) As Integer
            Dim top As Integer = _dataRect.Top
            For i As Integer = _top To index - 1
                top += RowHeight(_rows(i))
            Next
            Return top
        End Function

        Private Function ColumnAt(ByVal x As Integer) As Integer
            For i As Integer = 0 To _cols.Count - 1
                If x >= _colX(i) AndAlso x < _colX(i) + _colW(i) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Scrolls so that row index is shown.</summary>
        Private Sub EnsureVisible(ByVal index As Integer)
            If index < _top Then
                _top = index
                Return
            End If
            ComputeLayout()
            Dim used As Integer = 0
            Dim t As Integer = index
            While t >= 0
                used += RowHeight(_rows(t))
                If used > _dataRect.Height Then Exit While
                t -= 1
            End While
            _top = Math.Max(_top, Math.Min(index, t + 1))
        End Sub

#End Region

#Region " Painting "

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ComputeLayout()
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim lineColor As Color = SystemColors.ControlLight
            Dim hFont As Font = HeaderFont()

            ' Header
            If _headerRect.Height > 0 Then
                g.FillRectangle(SystemBrushes.Control, _headerRect)
                For i As Integer = 0 To _cols.Count - 1
                    Dim r As New Rectangle(_colX(i), 0, _colW(i), _headerRect.Height)
                    TextRenderer.DrawText(g, _cols(i).Caption, hFont, Rectangle.Inflate(r, -3, 0), SystemColors.ControlText,
                                          TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
                    g.DrawLine(SystemPens.ControlDark, r.Right - 1, 2, r.Right - 1, r.Bottom - 3)
                Next
                If _checkX >= 0 Then DrawCheck(g, New Rectangle(_checkX, 0, CheckWidth, _headerRect.Height), AllChecked())
                g.DrawLine(SystemPens.ControlDark, 0, _headerRect.Bottom - 1, _headerRect.Right, _headerRect.Bottom - 1)
            End If

            ' Rows
            g.SetClip(_dataRect)
            Dim y As Integer = _dataRect.Top
            Dim recordNo As Integer = 0
            For i As Integer = 0 To _rows.Count - 1
                Dim row As GridEXRow = _rows(i)
                If row.RowType = RowType.Record Then recordNo += 1
                If i < _top Then Continue For
                If y > _dataRect.Bottom Then Exit For
                Dim h As Integer = RowHeight(row)
                If row.RowType = RowType.GroupHeader Then
                    Dim gx As Integer = If(_checkX >= 0, _checkX, If(_rowHeaderX >= 0, _rowHeaderX, _colX.FirstOrDefault())) + row.Level * GroupIndent
                    Dim r As New Rectangle(0, y, _dataRect.Width, h)
                    g.FillRectangle(If(i = _current AndAlso Focused, SystemBrushes.Highlight, SystemBrushes.Control), r)
                    Using bold As New Font(Font, FontStyle.Bold)
                        TextRenderer.DrawText(g, row.GroupCaption, bold, New Rectangle(gx + 4, y, Math.Max(0, r.Right - gx - 4), h),
                                              If(i = _current AndAlso Focused, SystemColors.HighlightText, SystemColors.ControlText),
                                              TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
                    End Using
                    g.DrawLine(SystemPens.ControlDark, 0, y + h - 1, r.Right, y + h - 1)
                Else
                    DrawRecord(g, row, i, y, h, recordNo, lineColor)
                End If
                y += h
            Next
            g.ResetClip()

            ' Record navigator
            If _navRect.Height > 0 Then
                g.FillRectangle(SystemBrushes.Control, _navRect)
                Dim parts() As String = BuiltInTexts(GridEXBuiltInText.RecordNavigator).Split("|"c)
                Dim cur As GridEXRow = GetRow()
                Dim n As Integer = If(cur Is Nothing OrElse cur.RowType <> RowType.Record, 0, Records().IndexOf(cur) + 1)
                Dim text As String = If(parts.Length >= 2, String.Format("{0} {1} {2} {3}", parts(0), n, parts(1), RecordCount),
                                        String.Format("{0} {1} / {2}", parts(0), n, RecordCount))
                TextRenderer.DrawText(g, text, Font, Rectangle.Inflate(_navRect, -4, 0), SystemColors.ControlText,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawRecord(ByVal g As Graphics, ByVal row As GridEXRow, ByVal index As Integer, ByVal y As Integer, ByVal h As Integer,
                               ByVal recordNo As Integer, ByVal lineColor As Color)
            Dim st As GridEXFormatStyle = RowStyle(row)
            Dim selected As Boolean = _selected.Contains(row.DataRow)
            Dim back As Color = If(AlternatingColors AndAlso recordNo Mod 2 = 0, Color.FromArgb(242, 246, 252), BackColor)
            Dim fore As Color = If(st.ForeColor <> Color.Empty, st.ForeColor, ForeColor)
            Dim style As FontStyle = If(st.FontBoldSet.HasValue AndAlso st.FontBold = TriState.True, FontStyle.Bold, FontStyle.Regular)
            Dim rowFont As Font = If(style = FontStyle.Regular AndAlso st.FontSize <= 0, Font, New Font(Font.FontFamily, If(st.FontSize > 0, st.FontSize, Font.Size), style))
            If _rowHeaderX >= 0 Then
                Dim rh As New Rectangle(_rowHeaderX, y, RowHeaderWidth, h)
                g.FillRectangle(SystemBrushes.Control, rh)
                If index = _current Then g.FillPolygon(SystemBrushes.ControlText, {New Point(rh.Left + 5, rh.Top + h \ 2 - 4), New Point(rh.Left + 5, rh.Top + h \ 2 + 4), New Point(rh.Left + 9, rh.Top + h \ 2)})
            End If
            If _checkX >= 0 Then DrawCheck(g, New Rectangle(_checkX, y, CheckWidth, h), _checked.Contains(row.DataRow))
            Dim cur As GridEXColumn = CurrentColumn()
            For c As Integer = 0 To _cols.Count - 1
                Dim col As GridEXColumn = _cols(c)
                Dim r As New Rectangle(_colX(c), y, _colW(c), h)
                Dim cellBack As Color = back
                If col.CellStyle.BackColor <> Color.Empty Then cellBack = col.CellStyle.BackColor
                If st.BackColor <> Color.Empty Then cellBack = st.BackColor
                Dim cellFore As Color = fore
                If selected Then
                    cellBack = If(Focused, SystemColors.Highlight, Color.FromArgb(204, 218, 238))
                    cellFore = If(Focused, SystemColors.HighlightText, fore)
                End If
                Using b As New SolidBrush(cellBack)
                    g.FillRectangle(b, r)
                End Using
                Dim value As Object = row.ValueOf(col)
                Dim textRect As Rectangle = Rectangle.Inflate(r, -3, 0)
                If col.HasButton Then
                    Dim br As New Rectangle(r.Right - ButtonWidth - 1, y + 1, ButtonWidth, h - 2)
                    ControlPaint.DrawButton(g, br, ButtonState.Normal)
                    TextRenderer.DrawText(g, "...", Font, br, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                    textRect.Width -= ButtonWidth
                End If
                If TypeOf value Is Boolean AndAlso Not col.HasValueList Then
                    DrawCheck(g, r, CBool(value))
                Else
                    Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
                    If IsNumeric(value) AndAlso Not col.HasValueList AndAlso Not TypeOf value Is String Then flags = flags Or TextFormatFlags.Right
                    TextRenderer.DrawText(g, col.DisplayText(value), rowFont, textRect, cellFore, flags)
                End If
                If GridLines <> GridLines.None Then
                    Using p As New Pen(lineColor)
                        g.DrawLine(p, r.Right - 1, y, r.Right - 1, y + h - 1)
                        If GridLines = GridLines.Both Then g.DrawLine(p, r.Left, y + h - 1, r.Right - 1, y + h - 1)
                    End Using
                End If
                If index = _current AndAlso col Is cur AndAlso Focused Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(r, -1, -1))
            Next
            If rowFont IsNot Font Then rowFont.Dispose()
        End Sub

        Private Shared Sub DrawCheck(ByVal g As Graphics, ByVal cell As Rectangle, ByVal isChecked As Boolean)
            Dim box As New Rectangle(cell.Left + (cell.Width - 13) \ 2, cell.Top + (cell.Height - 13) \ 2, 13, 13)
            ControlPaint.DrawCheckBox(g, box, If(isChecked, ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
        End Sub

        Private Function AllChecked() As Boolean
            Dim recs As List(Of GridEXRow) = Records()
            Return recs.Count > 0 AndAlso recs.TrueForAll(Function(r) _checked.Contains(r.DataRow))
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

#Region " Mouse and keyboard "

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If _editor IsNot Nothing Then EndEdit(True)
            If CanFocus Then Focus()
            ComputeLayout()
            MyBase.OnMouseDown(e)
            If e.Y < _headerRect.Bottom Then
                If _checkX >= 0 AndAlso e.X >= _checkX AndAlso e.X < _checkX + CheckWidth Then
                    Dim all As Boolean = AllChecked()
                    For Each r As GridEXRow In Records()
                        If all Then _checked.Remove(r.DataRow) Else _checked.Add(r.DataRow)
                    Next
                    Invalidate()
                End If
                Return
            End If
            Dim index As Integer = RowAt(e.Y)
            If index < 0 Then Return
            Dim row As GridEXRow = _rows(index)
            Dim ci As Integer = ColumnAt(e.X)
            Dim wasCurrent As Boolean = index = _current AndAlso ci >= 0 AndAlso _cols(ci) Is CurrentColumn()
            If _checkX >= 0 AndAlso e.X >= _checkX AndAlso e.X < _checkX + CheckWidth AndAlso row.RowType = RowType.Record Then
                If Not _checked.Remove(row.DataRow) Then _checked.Add(row.DataRow)
            End If
            If e.Button = MouseButtons.Right AndAlso row.DataRow IsNot Nothing AndAlso _selected.Contains(row.DataRow) Then
                _current = index
                _currentKey = KeyOf(row)
                Invalidate()
                Return
            End If
            If ci >= 0 AndAlso _cols(ci).Selectable Then _curCol = _cols(ci)
            SetCurrent(index, (ModifierKeys And Keys.Shift) = Keys.Shift, (ModifierKeys And Keys.Control) = Keys.Control)
            If e.Button <> MouseButtons.Left OrElse ci < 0 OrElse row.RowType <> RowType.Record Then Return
            Dim col As GridEXColumn = _cols(ci)
            If col.HasButton AndAlso e.X >= _colX(ci) + _colW(ci) - ButtonWidth - 1 Then
                RaiseEvent ColumnButtonClick(Me, New ColumnActionEventArgs(col))
            ElseIf wasCurrent AndAlso e.Clicks = 1 Then
                BeginEdit(Nothing)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            ComputeLayout()
            Dim index As Integer = RowAt(e.Y)
            If index >= 0 Then RaiseEvent RowDoubleClick(Me, New RowActionEventArgs(_rows(index)))
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim text As String = String.Empty
            Dim index As Integer = RowAt(e.Y)
            Dim ci As Integer = ColumnAt(e.X)
            If index >= 0 AndAlso ci >= 0 AndAlso _rows(index).RowType = RowType.Record Then
                text = If(_rows(index).Cells.CellOf(_cols(ci)).ToolTipText, String.Empty)
            End If
            If text <> _tipText Then
                _tipText = text
                _tip.SetToolTip(Me, text)
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not _vScroll.Visible Then Return
            _top = Math.Max(0, Math.Min(_vScroll.Maximum, _top - Math.Sign(e.Delta) * 3))
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            EnsureRows()
            Dim page As Integer = Math.Max(1, _dataRect.Height \ BaseRowHeight - 1)
            Select Case e.KeyCode
                Case Keys.Up : MoveTo(_current - 1, e)
                Case Keys.Down : MoveTo(_current + 1, e)
                Case Keys.PageUp : MoveTo(_current - page, e)
                Case Keys.PageDown : MoveTo(_current + page, e)
                Case Keys.Home : MoveTo(0, e)
                Case Keys.End : MoveTo(_rows.Count - 1, e)
                Case Keys.Left, Keys.Right
                    Dim sel As List(Of GridEXColumn) = RootTable.Columns.VisibleInOrder().FindAll(Function(c) c.Selectable)
                    Dim i As Integer = sel.IndexOf(CurrentColumn()) + If(e.KeyCode = Keys.Left, -1, 1)
                    If i >= 0 AndAlso i < sel.Count Then _curCol = sel(i) : Invalidate()
                    e.Handled = True
                Case Keys.F2, Keys.Enter
                    BeginEdit(Nothing)
                    e.Handled = True
                Case Keys.Delete
                    If AllowDelete = InheritableBoolean.True Then Delete() : e.Handled = True
                Case Keys.Space
                    Dim cur As GridEXRow = GetRow()
                    If RootTable.RowCheckBoxes AndAlso cur IsNot Nothing AndAlso cur.RowType = RowType.Record Then
                        If Not _checked.Remove(cur.DataRow) Then _checked.Add(cur.DataRow)
                        Invalidate()
                        e.Handled = True
                    End If
            End Select
        End Sub

        Private Sub MoveTo(ByVal index As Integer, ByVal e As KeyEventArgs)
            If _rows.Count = 0 Then Return
            SetCurrent(Math.Max(0, Math.Min(_rows.Count - 1, index)), e.Shift)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> " "c Then
                BeginEdit(e.KeyChar.ToString())
                e.Handled = _editor IsNot Nothing
            End If
        End Sub

#End Region

#Region " Editing "

        ''' <summary>Opens an editor on the current cell (a drop-down for Combo columns with a value list);
        ''' a Boolean cell is toggled instead.</summary>
        Private Sub BeginEdit(ByVal initialText As String)
            If AllowEdit = InheritableBoolean.False OrElse _editor IsNot Nothing Then Return
            Dim row As GridEXRow = GetRow()
            Dim col As GridEXColumn = CurrentColumn()
            If row Is Nothing OrElse col Is Nothing OrElse row.RowType <> RowType.Record OrElse col.EditType = EditType.NoEdit Then Return
            Dim dr As DataRow = row.DataRow
            If String.IsNullOrEmpty(col.DataMember) OrElse Not dr.Table.Columns.Contains(col.DataMember) Then Return
            Dim dc As DataColumn = dr.Table.Columns(col.DataMember)
            If dc.ReadOnly OrElse dc.Expression <> String.Empty Then Return
            Dim cell As GridEXCell = row.Cells.CellOf(col)
            If dc.DataType Is GetType(Boolean) AndAlso Not col.HasValueList Then
                cell.Value = Not (TypeOf cell.Value Is Boolean AndAlso CBool(cell.Value))
                Return
            End If
            EnsureVisible(_current)
            ComputeLayout()
            Dim ci As Integer = _cols.IndexOf(col)
            If ci < 0 Then Return
            Dim bounds As New Rectangle(_colX(ci), RowTop(_current), _colW(ci), RowHeight(row))
            If col.HasButton Then bounds.Width -= ButtonWidth
            If col.EditType = EditType.Combo AndAlso col.HasValueList Then
                Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Font = Font}
                For Each it As GridEXValueListItem In col.ValueList.Items
                    cb.Items.Add(it.Text)
                Next
                cb.SelectedIndex = col.ValueList.Items.FindIndex(Function(it) GridEXValues.AreEqual(it.Value, cell.Value))
                _editor = cb
            Else
                Dim tb As New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.None, .Font = Font, .MaxLength = If(dc.MaxLength > 0, dc.MaxLength, 32767)}
                tb.Text = If(initialText, EditText(cell.Value))
                tb.SelectionStart = tb.Text.Length
                _editor = tb
            End If
            _editCell = cell
            _editColumn = col
            _editor.Bounds = bounds
            AddHandler _editor.KeyDown, AddressOf EditorKeyDown
            AddHandler _editor.Leave, Sub() EndEdit(True)
            Controls.Add(_editor)
            _editor.Focus()
        End Sub

        Private Shared Function EditText(ByVal value As Object) As String
            If GridEXValues.IsNull(value) Then Return String.Empty
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                EndEdit(True)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                EndEdit(False)
                e.Handled = True
            End If
        End Sub

        ''' <summary>Closes the editor; with commit, writes its value (converted to the field's type) to the cell.
        ''' A value the field cannot take is dropped.</summary>
        Private Sub EndEdit(ByVal commit As Boolean)
            If _editor Is Nothing Then Return
            Dim ed As Control = _editor
            _editor = Nothing
            If commit Then
                Try
                    Dim dr As DataRow = Nothing
                    If TypeOf ed Is ComboBox Then
                        Dim i As Integer = CType(ed, ComboBox).SelectedIndex
                        If i >= 0 Then _editCell.Value = _editColumn.ValueList.Items(i).Value
                    Else
                        Dim cur As GridEXRow = GetRow()
                        Dim dc As DataColumn = cur.DataRow.Table.Columns(_editColumn.DataMember)
                        Dim newValue As Object = ParseValue(ed.Text, dc.DataType)
                        If Not GridEXValues.AreEqual(newValue, _editCell.Value) Then _editCell.Value = newValue
                    End If
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse
                                           TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is NullReferenceException
                End Try
            End If
            Controls.Remove(ed)
            ed.Dispose()
            If CanFocus Then Focus()
            Invalidate()
        End Sub

        Private Shared Function ParseValue(ByVal text As String, ByVal type As Type) As Object
            If text Is Nothing OrElse text.Length = 0 Then Return If(type Is GetType(String), CObj(String.Empty), DBNull.Value)
            If type Is GetType(String) Then Return text
            If type Is GetType(Date) Then Return Date.Parse(text, CultureInfo.CurrentCulture)
            Select Case Type.GetTypeCode(type)
                Case TypeCode.Decimal : Return Decimal.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture)
                Case TypeCode.Double : Return Double.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture)
                Case TypeCode.Single : Return Single.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture)
            End Select
            Return Convert.ChangeType(text, type, CultureInfo.CurrentCulture)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf OnListChanged
                _tip.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

    End Class

End Namespace
