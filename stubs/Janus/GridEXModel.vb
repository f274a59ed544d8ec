' Stand-in for the Janus Windows Forms controls: the GridEX object model (table, columns, rows, cells,
' groups, format conditions, value lists, layouts, built-in texts and event arguments).
Imports System.ComponentModel
Imports System.Globalization

Namespace Janus.Windows.GridEX

#Region " Styles and conditions "

    ''' <summary>Colours and font of a cell, header or format condition. Unset values do not override.</summary>
    Public Class GridEXFormatStyle
        Private _fontBold As TriState?

        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property BackColorGradient As Color = Color.Empty
        Public Property BackgroundGradientMode As BackgroundGradientMode = BackgroundGradientMode.None
        Public Property Blend As Single
        ''' <summary>Font size in points; 0 keeps the grid's size.</summary>
        Public Property FontSize As Single

        Public Property FontBold As TriState
            Get
                Return If(_fontBold, TriState.False)
            End Get
            Set(ByVal value As TriState)
                _fontBold = value
            End Set
        End Property

        Friend ReadOnly Property FontBoldSet As TriState?
            Get
                Return _fontBold
            End Get
        End Property

        ''' <summary>Copies onto target the values this style sets.</summary>
        Friend Sub MergeInto(ByVal target As GridEXFormatStyle)
            If ForeColor <> Color.Empty Then target.ForeColor = ForeColor
            If BackColor <> Color.Empty Then target.BackColor = BackColor
            If _fontBold.HasValue Then target.FontBold = _fontBold.Value
            If FontSize > 0 Then target.FontSize = FontSize
        End Sub
    End Class

    Public Class GridEXFormatStyleCollection
        Private ReadOnly _items As New List(Of GridEXFormatStyle)
        Public Sub Clear()
            _items.Clear()
        End Sub
    End Class

    ''' <summary>A row whose Column value equals Value1 takes FormatStyle.</summary>
    Public Class GridEXFormatCondition
        Public Property Key As String
        Public Property Column As GridEXColumn
        ''' <summary>
        ''' In this stub, ConditionOperator is stored but Matches below tests only equality, so
        ''' every condition acts as Equal. Janus applies the chosen operator instead.
        ''' </summary>
        Public Property ConditionOperator As ConditionOperator = ConditionOperator.Equal
        Public Property Value1 As Object
        Public ReadOnly Property FormatStyle As New GridEXFormatStyle

        Friend Function Matches(ByVal row As GridEXRow) As Boolean
            If Column Is Nothing OrElse row.RowType <> RowType.Record Then Return False
            Return GridEXValues.AreEqual(row.ValueOf(Column), Value1)
        End Function
    End Class

    Public Class GridEXFormatConditionCollection
        Implements IEnumerable
        Private ReadOnly _items As New List(Of GridEXFormatCondition)
        Friend Owner As GridEXTable

        Public Sub Add(ByVal condition As GridEXFormatCondition)
            _items.Add(condition)
            Owner?.NotifyChanged(False)
        End Sub
        Public Sub Clear()
            _items.Clear()
            Owner?.NotifyChanged(False)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
        Friend ReadOnly Property Items As List(Of GridEXFormatCondition)
            Get
                Return _items
            End Get
        End Property
    End Class

    ''' <summary>A test on one column's value, as used by GetTotal.</summary>
    Public Class GridEXFilterCondition
        Private ReadOnly _column As GridEXColumn
        ''' <summary>
        ''' The operator is kept, but Matches never reads it, so this stub filters by equality only.
        ''' Janus evaluates the given ConditionOperator.
        ''' </summary>
        Private ReadOnly _operator As ConditionOperator
        Private ReadOnly _value As Object

        Public Sub New(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value1 As Object)
            _column = column
            _operator = conditionOperator
            _value = value1
        End Sub

        Friend Function Matches(ByVal row As GridEXRow) As Boolean
            Return GridEXValues.AreEqual(row.ValueOf(_column), _value)
        End Function
    End Class

#End Region

#Region " Value lists "

    Friend Class GridEXValueListItem
        Public Value As Object
        Public Text As String
    End Class

    ''' <summary>Stored value to shown text, for a column whose EditType is Combo.</summary>
    Public Class GridEXValueListItemCollection
        Private ReadOnly _items As New List(Of GridEXValueListItem)

        Public Sub Add(ByVal value As Object, ByVal text As String)
            _items.Add(New GridEXValueListItem With {.Value = value, .Text = text})
        End Sub
        Public Sub Clear()
            _items.Clear()
        End Sub

        Friend ReadOnly Property Items As List(Of GridEXValueListItem)
            Get
                Return _items
            End Get
        End Property

        Friend Function TextOf(ByVal value As Object) As String
            For Each it As GridEXValueListItem In _items
                If GridEXValues.AreEqual(it.Value, value) Then Return it.Text
            Next
            Return Nothing
        End Function
    End Class

#End Region

#Region " Columns "

    Public Class GridEXColumn
        Private _visible As Boolean = True
        Private _width As Integer = 100
        Private _caption As String = String.Empty
        Private _valueList As GridEXValueListItemCollection
        Friend Table As GridEXTable
        Friend KeyValue As String
        Friend DataMemberValue As String
        ''' <summary>Cells show a small button that raises ColumnButtonClick (layout attribute button="true").</summary>
        Friend HasButton As Boolean

        Friend Sub New(ByVal key As String, ByVal dataMember As String, ByVal caption As String)
            KeyValue = key
            DataMemberValue = If(dataMember, String.Empty)
            _caption = If(caption, key)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return KeyValue
            End Get
        End Property

        Public ReadOnly Property DataMember As String
            Get
                Return DataMemberValue
            End Get
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, String.Empty)
                Table?.NotifyChanged(False)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Table?.NotifyChanged(False)
            End Set
        End Property

        ''' <summary>Place among all the table's columns, hidden ones included (0 = first).</summary>
        Public Property Position As Integer
            Get
                If Table Is Nothing Then Return -1
                Return Table.Columns.Order.IndexOf(Me)
            End Get
            Set(ByVal value As Integer)
                If Table Is Nothing Then Return
                Dim order As List(Of GridEXColumn) = Table.Columns.Order
                order.Remove(Me)
                order.Insert(Math.Max(0, Math.Min(value, order.Count)), Me)
                Table.NotifyChanged(False)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = Math.Max(0, value)
                Table?.NotifyChanged(False)
            End Set
        End Property

        Public Property EditType As EditType = EditType.TextBox
        Public Property AllowRemove As InheritableBoolean = InheritableBoolean.True
        Public Property AllowSize As Boolean = True
        Public Property Selectable As Boolean = True
        Public Property ShowInFieldChooser As Boolean = True
        Public Property CompareTarget As ColumnCompareTarget
        Public Property DefaultGroupInterval As GroupInterval
        Public Property Tag As Object
        Public ReadOnly Property CellStyle As New GridEXFormatStyle

        Public Property HasValueList As Boolean
            Get
                Return _valueList IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso _valueList Is Nothing Then _valueList = New GridEXValueListItemCollection
                If Not value Then _valueList = Nothing
            End Set
        End Property

        ''' <summary>Nothing until HasValueList is set True.</summary>
        Public ReadOnly Property ValueList As GridEXValueListItemCollection
            Get
                Return _valueList
            End Get
        End Property

        ''' <summary>The text a cell of this column shows for value.</summary>
        Friend Function DisplayText(ByVal value As Object) As String
            If _valueList IsNot Nothing Then
                Dim t As String = _valueList.TextOf(value)
                If t IsNot Nothing Then Return t
            End If
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
            If TypeOf value Is Date Then
                Dim d As Date = CDate(value)
                Return If(d.TimeOfDay = TimeSpan.Zero, d.ToString("d", CultureInfo.CurrentCulture), d.ToString("g", CultureInfo.CurrentCulture))
            End If
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function
    End Class

    ''' <summary>Columns by index (order of creation) or by key (case-insensitive); enumerable.</summary>
    Public Class GridEXColumnCollection
        Implements IEnumerable
        Private ReadOnly _items As New List(Of GridEXColumn)
        ''' <summary>The same columns in Position order.</summary>
        Friend ReadOnly Order As New List(Of GridEXColumn)
        Friend Owner As GridEXTable

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return _items(index)
            End Get
        End Property

        ''' <summary>Nothing when no column has that key.</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                For Each c As GridEXColumn In _items
                    If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Public Function Contains(ByVal key As String) As Boolean
            Return Item(key) IsNot Nothing
        End Function

        Public Function GetColumnInPosition(ByVal position As Integer) As GridEXColumn
            If position < 0 OrElse position >= Order.Count Then Return Nothing
            Return Order(position)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.ToArray().GetEnumerator()
        End Function

        Friend Sub Add(ByVal column As GridEXColumn)
            column.Table = Owner
            _items.Add(column)
            Order.Add(column)
        End Sub

        Friend Sub Clear()
            For Each c As GridEXColumn In _items
                c.Table = Nothing
            Next
            _items.Clear()
            Order.Clear()
        End Sub

        ''' <summary>Visible columns in Position order.</summary>
        Friend Function VisibleInOrder() As List(Of GridEXColumn)
            Return Order.FindAll(Function(c) c.Visible)
        End Function
    End Class

#End Region

#Region " Table, groups "

    Public Class GridEXGroup
        Friend Sub New(ByVal column As GridEXColumn, ByVal order As SortOrder)
            Me.Column = column
            Me.SortOrder = order
        End Sub
        Public ReadOnly Property Column As GridEXColumn
        Friend ReadOnly SortOrder As SortOrder
    End Class

    Public Class GridEXGroupCollection
        Friend ReadOnly Items As New List(Of GridEXGroup)
        Friend Owner As GridEXTable

        ''' <summary>Groups the rows by the column with that key (ignored when the table has no such column).</summary>
        Public Sub Add(ByVal columnKey As String, ByVal sortOrder As SortOrder)
            Dim col As GridEXColumn = Owner.Columns(columnKey)
            If col Is Nothing Then Return
            Items.Add(New GridEXGroup(col, sortOrder))
            Owner.NotifyChanged(True)
        End Sub

        Public Sub Clear()
            Items.Clear()
            Owner.NotifyChanged(True)
        End Sub
    End Class

    Public Class GridEXGroupHeaderTotalCollection
        Private ReadOnly _items As New List(Of Object)
        Public Sub Clear()
            _items.Clear()
        End Sub
    End Class

    ''' <summary>The grid's root table: its columns, groups and format conditions.</summary>
    Public Class GridEXTable
        ''' <summary>Called with True when rows must be rebuilt, False when only painting changes.</summary>
        Friend Changed As Action(Of Boolean)
        ''' <summary>Rows show a check box (layout attribute rowCheckBoxes="true").</summary>
        Friend RowCheckBoxes As Boolean

        Friend Sub New()
            Columns.Owner = Me
            Groups.Owner = Me
            FormatConditions.Owner = Me
        End Sub

        Public ReadOnly Property Columns As New GridEXColumnCollection
        Public ReadOnly Property Groups As New GridEXGroupCollection
        Public ReadOnly Property FormatConditions As New GridEXFormatConditionCollection
        Public ReadOnly Property GroupHeaderTotals As New GridEXGroupHeaderTotalCollection

        Friend Sub NotifyChanged(ByVal rowsChanged As Boolean)
            If Changed IsNot Nothing Then Changed(rowsChanged)
        End Sub

        ''' <summary>Back to no columns, groups or conditions.</summary>
        Friend Sub Reset()
            Columns.Clear()
            Groups.Items.Clear()
            FormatConditions.Items.Clear()
            GroupHeaderTotals.Clear()
            RowCheckBoxes = False
        End Sub

        ''' <summary>One column per column of the data table, keyed and bound by its name.</summary>
        Friend Sub BuildFrom(ByVal table As DataTable)
            Reset()
            If table Is Nothing Then Return
            For Each dc As DataColumn In table.Columns
                Columns.Add(New GridEXColumn(dc.ColumnName, dc.ColumnName, dc.Caption))
            Next
        End Sub
    End Class

#End Region

#Region " Rows and cells "

    Public Class GridEXCell
        Private ReadOnly _row As GridEXRow
        Private ReadOnly _dataMember As String
        Private _unboundValue As Object

        Friend Sub New(ByVal row As GridEXRow, ByVal column As GridEXColumn, ByVal dataMember As String)
            _row = row
            Me.Column = column
            _dataMember = dataMember
        End Sub

        Friend ReadOnly Column As GridEXColumn
        Public Property ToolTipText As String

        ''' <summary>The bound field's value (DBNull when empty); setting it writes the DataRow.</summary>
        Public Property Value As Object
            Get
                Dim dr As DataRow = _row.DataRow
                If dr Is Nothing OrElse String.IsNullOrEmpty(_dataMember) OrElse Not dr.Table.Columns.Contains(_dataMember) Then Return _unboundValue
                If dr.RowState = DataRowState.Deleted OrElse dr.RowState = DataRowState.Detached Then Return _unboundValue
                Return dr(_dataMember)
            End Get
            Set(ByVal value As Object)
                Dim dr As DataRow = _row.DataRow
                If dr Is Nothing OrElse String.IsNullOrEmpty(_dataMember) OrElse Not dr.Table.Columns.Contains(_dataMember) Then
                    _unboundValue = value
                Else
                    dr(_dataMember) = If(value Is Nothing, DBNull.Value, value)
                End If
            End Set
        End Property
    End Class

    ''' <summary>A row's cells by column key (case-insensitive); a key that is only a field of the bound table also works.</summary>
    Public Class GridEXCellCollection
        Private ReadOnly _row As GridEXRow
        Private ReadOnly _cells As New Dictionary(Of String, GridEXCell)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal row As GridEXRow)
            _row = row
        End Sub

        Default Public ReadOnly Property Item(ByVal columnKey As String) As GridEXCell
            Get
                Dim cell As GridEXCell = Nothing
                If _cells.TryGetValue(columnKey, cell) Then Return cell
                Dim col As GridEXColumn = _row.Table.Columns(columnKey)
                If col IsNot Nothing Then
                    cell = New GridEXCell(_row, col, col.DataMember)
                ElseIf _row.DataRow IsNot Nothing AndAlso _row.DataRow.Table.Columns.Contains(columnKey) Then
                    cell = New GridEXCell(_row, Nothing, columnKey)
                Else
                    Throw New ArgumentException("The grid has no column '" & columnKey & "'.", NameOf(columnKey))
                End If
                _cells(columnKey) = cell
                Return cell
            End Get
        End Property

        Friend Function CellOf(ByVal column As GridEXColumn) As GridEXCell
            Return Item(column.Key)
        End Function
    End Class

    ''' <summary>A shown row: a data record or, when the table is grouped, a group header.</summary>
    Public Class GridEXRow
        Private _cells As GridEXCellCollection
        Private _groupCaption As String
        Friend Table As GridEXTable
        Friend View As DataRowView
        Friend Index As Integer
        Friend Level As Integer
        ''' <summary>For a group header: its path of group values, which identifies it across rebuilds.</summary>
        Friend GroupKey As String
        ''' <summary>For a group header: the records of the group.</summary>
        Friend Records As List(Of GridEXRow)

        Friend Sub New(ByVal table As GridEXTable, ByVal view As DataRowView)
            Me.Table = table
            Me.View = view
            RowType = RowType.Record
        End Sub

        Friend Sub New(ByVal table As GridEXTable, ByVal group As GridEXGroup, ByVal value As Object, ByVal records As List(Of GridEXRow), ByVal level As Integer)
            Me.Table = table
            RowType = RowType.GroupHeader
            Me.Group = group
            GroupValue = value
            Me.Records = records
            Me.Level = level
            _groupCaption = group.Column.Caption & ": " & group.Column.DisplayText(value)
        End Sub

        Public ReadOnly Property RowType As RowType
        Public ReadOnly Property Group As GridEXGroup
        Public ReadOnly Property GroupValue As Object

        Public Property GroupCaption As String
            Get
                Return _groupCaption
            End Get
            Set(ByVal value As String)
                _groupCaption = value
            End Set
        End Property

        Public ReadOnly Property RowIndex As Integer
            Get
                Return Index
            End Get
        End Property

        Public ReadOnly Property Cells As GridEXCellCollection
            Get
                If _cells Is Nothing Then _cells = New GridEXCellCollection(Me)
                Return _cells
            End Get
        End Property

        ''' <summary>For a group header: the aggregate over the group's records (Count = number of records).</summary>
        Public Function GetSubTotal(ByVal column As GridEXColumn, ByVal aggregateFunction As AggregateFunction) As Object
            ' In this stub, the column and aggregateFunction arguments are ignored. The result is
            ' always the group's record count, or 0 for a row without Records. Janus computes the
            ' requested aggregate over that column's values instead.
            If Records Is Nothing Then Return 0
            Return Records.Count
        End Function

        Friend ReadOnly Property DataRow As DataRow
            Get
                Return If(View Is Nothing, Nothing, View.Row)
            End Get
        End Property

        Friend Function ValueOf(ByVal column As GridEXColumn) As Object
            If column Is Nothing OrElse RowType <> RowType.Record Then Return Nothing
            Return Cells.CellOf(column).Value
        End Function
    End Class

#End Region

#Region " Layouts, texts, event arguments "

    ''' <summary>A saved layout; LayoutString is in the format described in GridEXLayoutFormat.vb.</summary>
    Public Class GridEXLayout
        Public Property Key As String
        Public Property DataSource As Object
        Public Property DataMember As String
        Public Property IsCurrentLayout As Boolean
        Public Property LayoutString As String
    End Class

    Public Class GridEXLayoutCollection
        Private ReadOnly _items As New List(Of GridEXLayout)
        Private ReadOnly _owner As GridEX

        Friend Sub New(ByVal owner As GridEX)
            _owner = owner
        End Sub

        ''' <summary>Adds the layouts; the one marked IsCurrentLayout is applied to the grid.</summary>
        Public Sub AddRange(ByVal layouts() As GridEXLayout)
            _items.AddRange(layouts)
            For Each l As GridEXLayout In layouts
                If l.IsCurrentLayout Then _owner.ApplyLayout(l)
            Next
        End Sub
    End Class

    Public Class GridEXBuiltInTexts
        Private ReadOnly _texts As New Dictionary(Of GridEXBuiltInText, String)
        Private ReadOnly _owner As Control

        Friend Sub New(ByVal owner As Control)
            _owner = owner
        End Sub

        Default Public Property Item(ByVal text As GridEXBuiltInText) As String
            Get
                Dim s As String = Nothing
                If _texts.TryGetValue(text, s) Then Return s
                Select Case text
                    Case GridEXBuiltInText.RecordNavigator : Return "Record:|of"
                    Case Else : Return String.Empty
                End Select
            End Get
            Set(ByVal value As String)
                _texts(text) = value
                _owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class ColumnActionEventArgs
        Inherits EventArgs
        Public Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub
        Public ReadOnly Property Column As GridEXColumn
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs
        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As GridEXRow
    End Class

    Public Class RowActionEventArgs
        Inherits EventArgs
        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As GridEXRow
    End Class

#End Region

    ''' <summary>Value comparison shared by Find, filters, format conditions, value lists and grouping.</summary>
    Friend Module GridEXValues

        Friend Function IsNull(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull
        End Function

        Private Function IsNumber(ByVal v As Object) As Boolean
            If TypeOf v Is [Enum] Then Return True
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        Private Function ToNumber(ByVal v As Object, ByRef result As Double) As Boolean
            If IsNumber(v) Then
                result = Convert.ToDouble(v, CultureInfo.InvariantCulture)
                Return True
            End If
            If TypeOf v Is String Then
                Return Double.TryParse(CStr(v), NumberStyles.Any, CultureInfo.CurrentCulture, result)
            End If
            Return False
        End Function

        ''' <summary>Nulls equal nulls; numbers compare by value (also against numeric text); the rest by text.</summary>
        Friend Function AreEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If IsNull(a) OrElse IsNull(b) Then Return IsNull(a) AndAlso IsNull(b)
            If IsNumber(a) OrElse IsNumber(b) Then
                Dim x, y As Double
                If ToNumber(a, x) AndAlso ToNumber(b, y) Then Return x = y
                Return False
            End If
            Return String.Equals(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal)
        End Function

        ''' <summary>Order for grouping: nulls first, then by value.</summary>
        Friend Function Compare(ByVal a As Object, ByVal b As Object) As Integer
            If IsNull(a) OrElse IsNull(b) Then Return If(IsNull(a), 0, 1) - If(IsNull(b), 0, 1)
            Dim x, y As Double
            If (IsNumber(a) OrElse IsNumber(b)) AndAlso ToNumber(a, x) AndAlso ToNumber(b, y) Then Return x.CompareTo(y)
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return CType(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture)
        End Function

        ''' <summary>The rows of DataSource/DataMember: a DataSet table, a DataTable or a DataView.</summary>
        Friend Function ResolveView(ByVal dataSource As Object, ByVal dataMember As String) As DataView
            If TypeOf dataSource Is DataView Then Return CType(dataSource, DataView)
            Dim table As DataTable = Nothing
            If TypeOf dataSource Is DataTable Then
                table = CType(dataSource, DataTable)
            ElseIf TypeOf dataSource Is DataSet Then
                Dim ds As DataSet = CType(dataSource, DataSet)
                If String.IsNullOrEmpty(dataMember) Then
                    If ds.Tables.Count > 0 Then table = ds.Tables(0)
                ElseIf ds.Tables.Contains(dataMember) Then
                    table = ds.Tables(dataMember)
                End If
            End If
            If table Is Nothing Then Return Nothing
            Return New DataView(table)
        End Function
    End Module

End Namespace
