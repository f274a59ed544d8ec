' Stand-in for the Janus Windows Forms controls: Janus.Windows.EditControls (UIButton, UICheckBox, UIComboBox,
' UIGroupBox, UIProgressBar), built on the matching Windows Forms controls.
Imports System.ComponentModel
Imports Janus.Windows.GridEX.EditControls

Namespace Janus.Windows.EditControls

    Public Class UIButton
        Inherits Button
        Public Property ImageHorizontalAlignment As ImageHorizontalAlignment
        ''' <summary>
        ''' Nothing reads VisualStyle, so this button paints as a plain Windows Forms Button. Janus
        ''' renders it in the chosen visual style.
        ''' </summary>
        Public Property VisualStyle As Global.Janus.Windows.UI.VisualStyle
    End Class

    Public Class UICheckBox
        Inherits CheckBox
        Public Property VisualStyle As Global.Janus.Windows.UI.VisualStyle
    End Class

    Public Class UIProgressBar
        Inherits ProgressBar
        ''' <summary>
        ''' ShowPercentage is only stored, and this bar never draws a percentage. Janus prints the
        ''' percentage text on the bar when it is True.
        ''' </summary>
        Public Property ShowPercentage As Boolean
        Public Property VisualStyle As Global.Janus.Windows.UI.VisualStyle
    End Class

    ''' <summary>A GroupBox; BackgroundStyle sets its colour, FrameStyle None leaves the frame and caption out.</summary>
    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Private _backgroundStyle As BackgroundStyle = BackgroundStyle.Panel
        Private _frameStyle As FrameStyle = FrameStyle.Standard

        Public Property VisualStyle As Global.Janus.Windows.UI.Dock.PanelVisualStyle

        Public Property BackgroundStyle As BackgroundStyle
            Get
                Return _backgroundStyle
            End Get
            Set(ByVal value As BackgroundStyle)
                _backgroundStyle = value
                BackColor = If(value = BackgroundStyle.ControlLightLight, SystemColors.ControlLightLight, SystemColors.Control)
            End Set
        End Property

        Public Property FrameStyle As FrameStyle
            Get
                Return _frameStyle
            End Get
            Set(ByVal value As FrameStyle)
                _frameStyle = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If _frameStyle = FrameStyle.None Then
                e.Graphics.Clear(BackColor)
            Else
                MyBase.OnPaint(e)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An entry of a UIComboBox.</summary>
    Public Class UIComboBoxItem
        Friend ReadOnly Entry As ComboBinder.Item

        Friend Sub New(ByVal entry As ComboBinder.Item)
            Me.Entry = entry
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return Entry.Text
            End Get
        End Property
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly _owner As UIComboBox

        Friend Sub New(ByVal owner As UIComboBox)
            _owner = owner
        End Sub

        ''' <summary>Adds an entry showing text and standing for value.</summary>
        Public Sub Add(ByVal text As String, ByVal value As Object)
            _owner.BaseItems.Add(New ComboBinder.Item With {.Text = If(text, String.Empty), .Value = value})
        End Sub

        Public Sub Clear()
            _owner.BaseItems.Clear()
        End Sub
    End Class

    ''' <summary>A ComboBox whose entries are added with Items.Add(text, value) or come from DataSource/DataMember
    ''' (DisplayMember shown, ValueMember stored). A bound list starts with nothing selected.</summary>
    Public Class UIComboBox
        Inherits ComboBox

        Private ReadOnly _binder As ComboBinder
        Private _comboStyle As ComboStyle = ComboStyle.Combo

        Public Sub New()
            _binder = New ComboBinder(Me)
            Items = New UIComboBoxItemCollection(Me)
        End Sub

        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection
        Public Property VisualStyle As Global.Janus.Windows.UI.VisualStyle

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            _binder.EnsureFresh()
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            _binder.PostRefill()
        End Sub

        Friend ReadOnly Property BaseItems As ObjectCollection
            Get
                Return MyBase.Items
            End Get
        End Property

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
                _binder.Bind()
            End Set
        End Property

        Public Shadows Property DataMember As String
            Get
                Return _binder.DataMember
            End Get
            Set(ByVal value As String)
                _binder.DataMember = value
                _binder.Bind()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return _binder.DisplayMember
            End Get
            Set(ByVal value As String)
                _binder.DisplayMember = value
                _binder.Bind()
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return _binder.ValueMember
            End Get
            Set(ByVal value As String)
                _binder.ValueMember = value
                _binder.Bind()
            End Set
        End Property

        ''' <summary>The selected entry, or Nothing.</summary>
        Public Shadows ReadOnly Property SelectedItem As UIComboBoxItem
            Get
                _binder.EnsureFresh()
                Dim it As ComboBinder.Item = TryCast(MyBase.SelectedItem, ComboBinder.Item)
                Return If(it Is Nothing, Nothing, New UIComboBoxItem(it))
            End Get
        End Property

        ''' <summary>The selected entry's value; setting it selects the entry with that value (none if absent).</summary>
        Public Shadows Property SelectedValue As Object
            Get
                _binder.EnsureFresh()
                Dim it As ComboBinder.Item = TryCast(MyBase.SelectedItem, ComboBinder.Item)
                Return If(it Is Nothing, Nothing, it.Value)
            End Get
            Set(ByVal value As Object)
                SelectedIndex = _binder.IndexOfValue(value)
            End Set
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _binder.Unbind()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
