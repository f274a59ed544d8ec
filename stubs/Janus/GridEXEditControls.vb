' Stand-in for the Janus Windows Forms controls: Janus.Windows.GridEX.EditControls (EditBox, NumericEditBox,
' MultiColumnCombo), built on the Windows Forms TextBox and ComboBox.
Imports System.ComponentModel
Imports System.Globalization

Namespace Janus.Windows.GridEX.EditControls

    ''' <summary>A TextBox.</summary>
    Public Class EditBox
        Inherits TextBox

        Private _borderStyle As Global.Janus.Windows.GridEX.BorderStyle = Global.Janus.Windows.GridEX.BorderStyle.FixedSingle
        Private _textAlignment As TextAlignment = TextAlignment.Near

        Public Shadows Property BorderStyle As Global.Janus.Windows.GridEX.BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As Global.Janus.Windows.GridEX.BorderStyle)
                _borderStyle = value
                MyBase.BorderStyle = If(value = Global.Janus.Windows.GridEX.BorderStyle.None, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        ''' <summary>Near = left, Far = right.</summary>
        Public Property TextAlignment As TextAlignment
            Get
                Return _textAlignment
            End Get
            Set(ByVal value As TextAlignment)
                _textAlignment = value
                TextAlign = If(value = TextAlignment.Far, HorizontalAlignment.Right, HorizontalAlignment.Left)
            End Set
        End Property

        ''' <summary>
        ''' ButtonEnabled, ButtonFont, HoverMode, Image and VisualStyle are only stored in this
        ''' stub; no code here draws a button, image, hover effect or visual style from them, unlike
        ''' the library control, which uses them in how it looks.
        ''' </summary>
        Public Property ButtonEnabled As Boolean = True
        Public Property ButtonFont As Font
        Public Property HoverMode As HoverMode
        Public Property Image As Image
        Public Property VisualStyle As VisualStyle
    End Class

    ''' <summary>A TextBox holding a number; Value is a Decimal (0 when the text is empty or not a number).</summary>
    Public Class NumericEditBox
        Inherits TextBox

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
        End Sub

        Public Property FormatMask As NumericEditFormatMask = NumericEditFormatMask.Currency
        ''' <summary>
        ''' VisualStyle is only stored here and changes nothing on screen, unlike the library
        ''' control, where it sets the control's look.
        ''' </summary>
        Public Property VisualStyle As VisualStyle

        Public Property Value As Object
            Get
                Dim d As Decimal
                If Decimal.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return d
                Return 0D
            End Get
            Set(ByVal value As Object)
                Dim d As Decimal = If(GridEXValues.IsNull(value), 0D, Convert.ToDecimal(value, CultureInfo.CurrentCulture))
                ' The setter always formats the number as currency, whatever FormatMask holds.
                ' FormatMask is stored but never read in this stub, unlike the library control,
                ' where it chooses the display format.
                Text = d.ToString("C", CultureInfo.CurrentCulture)
            End Set
        End Property

        ''' <summary>Shows the number in currency format when the box is left.</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            Value = Value
            MyBase.OnLeave(e)
        End Sub
    End Class

    ''' <summary>The drop-down part of a MultiColumnCombo: its columns.</summary>
    Public Class MultiColumnComboDropDownList
        Private ReadOnly _owner As MultiColumnCombo

        Friend Sub New(ByVal owner As MultiColumnCombo)
            _owner = owner
        End Sub

        Public ReadOnly Property Columns As GridEXColumnCollection
            Get
                Return _owner.Table.Columns
            End Get
        End Property

        ''' <summary>Sizes the columns to their captions and values and widens the drop-down to fit them.</summary>
        Public Sub AutoSizeColumns()
            _owner.AutoSizeColumns()
        End Sub
    End Class

    ''' <summary>A ComboBox bound to a table (DataSource/DataMember) that shows DisplayMember in the box and the
    ''' visible layout columns side by side in the list. Value is the selected row's ValueMember field,
    ''' SelectedItem its DataRowView.</summary>
    Public Class MultiColumnCombo
        Inherits ComboBox
        Implements ISupportInitialize

        Private ReadOnly _binder As ComboBinder
        Private _comboStyle As ComboStyle = ComboStyle.Combo
        Private _designTimeLayout As GridEXLayout
        Private _initializing As Boolean
        Private _lastValue As Object
        Friend ReadOnly Table As New GridEXTable

        Public Event ValueChanged As EventHandler

        Public Sub New()
            _binder = New ComboBinder(Me)
            DropDownList = New MultiColumnComboDropDownList(Me)
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        Public ReadOnly Property DropDownList As MultiColumnComboDropDownList
        ''' <summary>
        ''' VisualStyle is only stored in this stub and does not affect the owner-drawn list, unlike
        ''' the library control, where it sets the combo's look.
        ''' </summary>
        Public Property VisualStyle As VisualStyle

        Public Property ComboStyle As ComboStyle
            Get
                Return _comboStyle
            End Get
            Set(ByVal value As ComboStyle)
                _comboStyle = value
                DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return _binder.DataSource
            End Get
            Set(ByVal value As Object)
                _binder.DataSource = value
                Rebind()
            End Set
        End Property

        Public Shadows Property DataMember As String
            Get
                Return _binder.DataMember
            End Get
            Set(ByVal value As String)
                _binder.DataMember = value
                Rebind()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return _binder.DisplayMember
            End Get
            Set(ByVal value As String)
                _binder.DisplayMember = value
                Rebind()
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return _binder.ValueMember
            End Get
            Set(ByVal value As String)
                _binder.ValueMember = value
                Rebind()
            End Set
        End Property

        ''' <summary>The columns of the list, in the layout format of GridEXLayoutFormat.vb.</summary>
        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return _designTimeLayout
            End Get
            Set(ByVal value As GridEXLayout)
                _designTimeLayout = value
                If Not _initializing Then ApplyLayout()
            End Set
        End Property

        ''' <summary>The selected row (a DataRowView), or Nothing.</summary>
        Public Shadows Property SelectedItem As Object
            Get
                _binder.EnsureFresh()
                Dim it As ComboBinder.Item = TryCast(MyBase.SelectedItem, ComboBinder.Item)
                Return If(it Is Nothing, Nothing, it.Row)
            End Get
            Set(ByVal value As Object)
                If value Is Nothing Then
                    SelectedIndex = -1
                Else
                    SelectedIndex = _binder.IndexOfRow(value)
                End If
            End Set
        End Property

        ''' <summary>The selected row's ValueMember field; setting it selects the row holding that value (Nothing clears).</summary>
        Public Property Value As Object
            Get
                _binder.EnsureFresh()
                Dim it As ComboBinder.Item = TryCast(MyBase.SelectedItem, ComboBinder.Item)
                Return If(it Is Nothing, Nothing, it.Value)
            End Get
            Set(ByVal value As Object)
                SelectedIndex = If(GridEXValues.IsNull(value), -1, _binder.IndexOfValue(value))
            End Set
        End Property

        ''' <summary>Opens or closes the list (only while the control is shown).</summary>
        Public Shadows Property DroppedDown As Boolean
            Get
                Return MyBase.DroppedDown
            End Get
            Set(ByVal value As Boolean)
                If value Then _binder.EnsureFresh()
                If Not value OrElse (IsHandleCreated AndAlso Visible) Then MyBase.DroppedDown = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ApplyLayout()
            Rebind()
        End Sub

        Private Sub ApplyLayout()
            If _designTimeLayout IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_designTimeLayout.LayoutString) Then
                GridEXLayoutFormat.Read(Table, _designTimeLayout.LayoutString)
            End If
        End Sub

        Private Sub Rebind()
            If _initializing Then Return
            _binder.Bind()
            If Table.Columns.Count = 0 AndAlso _binder.View IsNot Nothing Then Table.BuildFrom(_binder.View.Table)
        End Sub

        Friend Sub AutoSizeColumns()
            _binder.EnsureFresh()
            Dim total As Integer = 0
            For Each c As GridEXColumn In Table.Columns.VisibleInOrder()
                Dim w As Integer = TextRenderer.MeasureText(c.Caption, Font).Width + 10
                For Each it As ComboBinder.Item In Items
                    w = Math.Max(w, TextRenderer.MeasureText(c.DisplayText(FieldOf(it.Row, c.DataMember)), Font).Width + 10)
                Next
                c.Width = w
                total += w
            Next
            If total > 0 Then DropDownWidth = Math.Max(Width, total + SystemInformation.VerticalScrollBarWidth)
        End Sub

        Private Shared Function FieldOf(ByVal row As DataRowView, ByVal field As String) As Object
            Return ComboBinder.Field(row, field)
        End Function

        ''' <summary>In the list, each visible column side by side; in the box, the DisplayMember text.</summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim it As ComboBinder.Item = TryCast(Items(e.Index), ComboBinder.Item)
                Dim cols As List(Of GridEXColumn) = Table.Columns.VisibleInOrder()
                Dim fore As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, ForeColor)
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
                If it Is Nothing OrElse cols.Count = 0 OrElse (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then
                    TextRenderer.DrawText(e.Graphics, Items(e.Index).ToString(), e.Font, e.Bounds, fore, flags)
                Else
                    Dim x As Integer = e.Bounds.Left
                    For Each c As GridEXColumn In cols
                        TextRenderer.DrawText(e.Graphics, c.DisplayText(FieldOf(it.Row, c.DataMember)), e.Font,
                                              New Rectangle(x + 2, e.Bounds.Top, c.Width - 4, e.Bounds.Height), fore, flags)
                        x += c.Width
                    Next
                End If
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            _binder.EnsureFresh()
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            _binder.PostRefill()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _binder.Refilling Then Return
            Dim v As Object = Value
            If Not GridEXValues.AreEqual(v, _lastValue) Then
                _lastValue = v
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Friend Sub AfterRefill()
            OnSelectedIndexChanged(EventArgs.Empty)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _binder.Unbind()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Fills a ComboBox's items from the rows of DataSource/DataMember and refills them when the rows
    ''' change, keeping the selected value. Shared by MultiColumnCombo and UIComboBox.</summary>
    Friend Class ComboBinder
        ''' <summary>An entry of the list: Text shown, Value stored, Row the bound row (Nothing for added items).</summary>
        Friend Class Item
            Public Text As String
            Public Value As Object
            Public Row As DataRowView
            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

        Private ReadOnly _combo As ComboBox
        Friend DataSource As Object
        Friend DataMember As String = String.Empty
        Friend DisplayMember As String = String.Empty
        Friend ValueMember As String = String.Empty
        Friend View As DataView
        Friend Refilling As Boolean
        Private _stale As Boolean
        Private _posted As Boolean

        Friend Sub New(ByVal combo As ComboBox)
            _combo = combo
        End Sub

        Friend Sub Bind()
            Unbind()
            View = GridEXValues.ResolveView(DataSource, DataMember)
            If View IsNot Nothing Then AddHandler View.ListChanged, AddressOf OnListChanged
            Refill()
        End Sub

        Friend Sub Unbind()
            If View IsNot Nothing Then RemoveHandler View.ListChanged, AddressOf OnListChanged
            View = Nothing
        End Sub

        ' A Fill raises one ListChanged per row, so the list is refilled once afterwards: when the message
        ' loop next runs, or before the selection is next read or set.
        Private Sub OnListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            _stale = True
            PostRefill()
        End Sub

        ''' <summary>Called when the combo gets its window, so a list that changed meanwhile is refilled.</summary>
        Friend Sub PostRefill()
            If _stale AndAlso Not _posted AndAlso _combo.IsHandleCreated Then
                _posted = True
                _combo.BeginInvoke(New Action(AddressOf EnsureFresh))
            End If
        End Sub

        Friend Sub EnsureFresh()
            _posted = False
            If _stale Then Refill()
        End Sub

        ''' <summary>A field of a listed row; Nothing for a row since removed from its table.</summary>
        Friend Shared Function Field(ByVal row As DataRowView, ByVal name As String) As Object
            If row Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Nothing
            Dim dr As DataRow = row.Row
            If dr.RowState = DataRowState.Detached OrElse dr.RowState = DataRowState.Deleted OrElse Not dr.Table.Columns.Contains(name) Then Return Nothing
            Return dr(name)
        End Function

        Private Sub Refill()
            If View Is Nothing Then Return
            Dim selected As Item = TryCast(_combo.SelectedItem, Item)
            Refilling = True
            Try
                _combo.BeginUpdate()
                _combo.Items.Clear()
                For Each drv As DataRowView In View
                    Dim text As Object = Field(drv, DisplayMember)
                    Dim value As Object = Field(drv, ValueMember)
                    _combo.Items.Add(New Item With {.Row = drv, .Value = If(value, drv), .Text = If(GridEXValues.IsNull(text), String.Empty, Convert.ToString(text, CultureInfo.CurrentCulture))})
                Next
                _combo.SelectedIndex = If(selected Is Nothing, -1, FindValue(selected.Value))
                _stale = False
            Finally
                _combo.EndUpdate()
                Refilling = False
            End Try
            Dim mcc As MultiColumnCombo = TryCast(_combo, MultiColumnCombo)
            If mcc IsNot Nothing Then mcc.AfterRefill()
        End Sub

        Friend Function IndexOfValue(ByVal value As Object) As Integer
            EnsureFresh()
            Return FindValue(value)
        End Function

        Private Function FindValue(ByVal value As Object) As Integer
            For i As Integer = 0 To _combo.Items.Count - 1
                Dim it As Item = TryCast(_combo.Items(i), Item)
                If it IsNot Nothing AndAlso GridEXValues.AreEqual(it.Value, value) Then Return i
            Next
            Return -1
        End Function

        Friend Function IndexOfRow(ByVal row As Object) As Integer
            EnsureFresh()
            For i As Integer = 0 To _combo.Items.Count - 1
                Dim it As Item = TryCast(_combo.Items(i), Item)
                If it IsNot Nothing AndAlso (it.Row Is row OrElse (it.Row IsNot Nothing AndAlso TypeOf row Is DataRowView AndAlso it.Row.Row Is CType(row, DataRowView).Row)) Then Return i
            Next
            Return -1
        End Function
    End Class

End Namespace
