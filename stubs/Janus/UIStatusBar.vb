' Stand-in for the Janus Windows Forms controls: Janus.Windows.UI.StatusBar (UIStatusBar and its panels), a
' status bar drawn on a Windows Forms Control docked at the bottom of its form.
Imports System.ComponentModel

Namespace Janus.Windows.UI.StatusBar

    Public Class StatusBarEventArgs
        Inherits EventArgs

        Public Sub New(ByVal panel As UIStatusBarPanel)
            Me.Panel = panel
        End Sub

        Public ReadOnly Property Panel As UIStatusBarPanel
    End Class

    ''' <summary>A panel: icon and text; AutoSize Contents fits the text, Spring takes the room left, None keeps Width.</summary>
    Public Class UIStatusBarPanel
        Private _text As String = String.Empty
        Private _visible As Boolean = True
        Private _width As Integer = 100
        Friend Owner As UIStatusBar

        Public Property Key As String
        Public Property Alignment As HorizontalAlignment = HorizontalAlignment.Left
        Public Property AutoSize As StatusBarPanelAutoSize = StatusBarPanelAutoSize.None
        Public Property BorderColor As Color = Color.Empty
        Public Property Icon As Icon
        Public Property ProgressBarValue As Integer
        Public Property ToolTipText As String

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, String.Empty)
                Owner?.Invalidate()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Owner?.Invalidate()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>The panels by key (case-insensitive).</summary>
    Public Class UIStatusBarPanelCollection
        Private ReadOnly _owner As UIStatusBar
        Friend ReadOnly Items As New List(Of UIStatusBarPanel)

        Friend Sub New(ByVal owner As UIStatusBar)
            _owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UIStatusBarPanel
            Get
                Return Items.Find(Function(p) String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Sub AddRange(ByVal panels() As UIStatusBarPanel)
            For Each p As UIStatusBarPanel In panels
                p.Owner = _owner
                Items.Add(p)
            Next
            _owner.Invalidate()
        End Sub
    End Class

    Public Class UIStatusBar
        Inherits Control

        Private ReadOnly _tip As New ToolTip
        Private _tipText As String = String.Empty

        ''' <summary>Raised when a panel is clicked.</summary>
        Public Event PanelClick As EventHandler(Of StatusBarEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Dock = DockStyle.Bottom
            Panels = New UIStatusBarPanelCollection(Me)
        End Sub

        Public ReadOnly Property Panels As UIStatusBarPanelCollection
        Public Property PanelsBorderColor As Color = SystemColors.ControlDark
        ''' <summary>
        ''' VisualStyle is only stored in this stub and nothing here reads it, so the bar is always
        ''' painted in the system colors, whereas the Janus control draws its look from its visual
        ''' style.
        ''' </summary>
        Public Property VisualStyle As Global.Janus.Windows.UI.VisualStyle

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(200, 23)
            End Get
        End Property

        Private Function PanelRects() As List(Of KeyValuePair(Of UIStatusBarPanel, Rectangle))
            Dim shown As List(Of UIStatusBarPanel) = Panels.Items.FindAll(Function(p) p.Visible)
            Dim widths As New List(Of Integer)
            Dim fixedTotal As Integer = 0, springs As Integer = 0
            For Each p As UIStatusBarPanel In shown
                Dim w As Integer = p.Width
                If p.AutoSize = StatusBarPanelAutoSize.Contents Then
                    w = TextRenderer.MeasureText(p.Text, Font).Width + If(p.Icon IsNot Nothing, 20, 0) + 8
                ElseIf p.AutoSize = StatusBarPanelAutoSize.Spring Then
                    w = 0
                    springs += 1
                End If
                widths.Add(w)
                fixedTotal += w
            Next
            Dim spare As Integer = Math.Max(0, Width - fixedTotal - 2 * shown.Count)
            Dim list As New List(Of KeyValuePair(Of UIStatusBarPanel, Rectangle))
            Dim x As Integer = 0
            For i As Integer = 0 To shown.Count - 1
                Dim w As Integer = widths(i)
                If shown(i).AutoSize = StatusBarPanelAutoSize.Spring Then w = spare \ Math.Max(1, springs)
                list.Add(New KeyValuePair(Of UIStatusBarPanel, Rectangle)(shown(i), New Rectangle(x + 1, 2, w, Height - 4)))
                x += w + 2
            Next
            Return list
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(SystemColors.Control)
            For Each kv As KeyValuePair(Of UIStatusBarPanel, Rectangle) In PanelRects()
                Dim p As UIStatusBarPanel = kv.Key
                Dim r As Rectangle = kv.Value
                Using pen As New Pen(If(p.BorderColor <> Color.Empty, p.BorderColor, PanelsBorderColor))
                    g.DrawRectangle(pen, r.X, r.Y, Math.Max(0, r.Width - 1), Math.Max(0, r.Height - 1))
                End Using
                Dim textRect As Rectangle = Rectangle.Inflate(r, -3, 0)
                If p.Icon IsNot Nothing Then
                    g.DrawIcon(p.Icon, New Rectangle(r.X + 2, r.Y + (r.Height - 16) \ 2, 16, 16))
                    textRect = New Rectangle(r.X + 20, r.Y, Math.Max(0, r.Width - 22), r.Height)
                End If
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
                If p.Alignment = HorizontalAlignment.Center Then flags = flags Or TextFormatFlags.HorizontalCenter
                If p.Alignment = HorizontalAlignment.Right Then flags = flags Or TextFormatFlags.Right
                TextRenderer.DrawText(g, p.Text, Font, textRect, ForeColor, flags)
            Next
        End Sub

        Private Function PanelAt(ByVal pt As Point) As UIStatusBarPanel
            For Each kv As KeyValuePair(Of UIStatusBarPanel, Rectangle) In PanelRects()
                If kv.Value.Contains(pt) Then Return kv.Key
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim p As UIStatusBarPanel = PanelAt(e.Location)
            If p IsNot Nothing Then RaiseEvent PanelClick(Me, New StatusBarEventArgs(p))
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim p As UIStatusBarPanel = PanelAt(e.Location)
            Dim text As String = If(p Is Nothing, String.Empty, If(p.ToolTipText, String.Empty))
            If text <> _tipText Then
                _tipText = text
                _tip.SetToolTip(Me, text)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
