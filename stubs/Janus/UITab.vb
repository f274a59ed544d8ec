' Stand-in for the Janus Windows Forms controls: Janus.Windows.UI.Tab (UITab, UITabPage), a tab control drawn
' on a Windows Forms Control whose pages are panels.
Imports System.ComponentModel

Namespace Janus.Windows.UI.Tab

    Public Class TabCancelEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal page As UITabPage)
            Me.Page = page
        End Sub

        ''' <summary>The page about to be selected.</summary>
        Public ReadOnly Property Page As UITabPage
    End Class

    ''' <summary>A page of a UITab. Visible hides or shows its tab header only: a selected page is always shown.</summary>
    Public Class UITabPage
        Inherits Panel

        Private _tabVisible As Boolean = True
        Friend Owner As UITab

        Public Property Key As String

        Public Shadows Property Visible As Boolean
            Get
                Return _tabVisible
            End Get
            Set(ByVal value As Boolean)
                _tabVisible = value
                If Owner IsNot Nothing Then Owner.Invalidate()
            End Set
        End Property

        Friend Sub SetShown(ByVal shown As Boolean)
            MyBase.Visible = shown
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        ''' <summary>A page always fills its UITab's page area.</summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            If Owner IsNot Nothing Then
                Dim r As Rectangle = Owner.PageBounds
                MyBase.SetBoundsCore(r.X, r.Y, r.Width, r.Height, BoundsSpecified.All)
            Else
                MyBase.SetBoundsCore(x, y, width, height, specified)
            End If
        End Sub
    End Class

    ''' <summary>The pages of a UITab, by key (case-insensitive); enumerable.</summary>
    Public Class UITabPageCollection
        Implements IEnumerable
        Private ReadOnly _owner As UITab
        Friend ReadOnly Items As New List(Of UITabPage)

        Friend Sub New(ByVal owner As UITab)
            _owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UITabPage
            Get
                Return Items.Find(Function(p) String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Sub AddRange(ByVal pages() As UITabPage)
            For Each p As UITabPage In pages
                p.Owner = _owner
                Items.Add(p)
                _owner.Controls.Add(p)
            Next
            _owner.PagesChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToArray().GetEnumerator()
        End Function
    End Class

    ''' <summary>Tab headers (when ShowTabs) over the selected page. Every change of the selected page, by code or
    ''' by a click on a header, raises ChangingSelectedTab first and is dropped when it is cancelled.</summary>
    Public Class UITab
        Inherits Control
        Implements ISupportInitialize

        Private _selected As UITabPage
        Private _showTabs As Boolean = True
        Private _initializing As Boolean
        Private _firstTabOffset As Integer

        Public Event ChangingSelectedTab As EventHandler(Of TabCancelEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            TabPages = New UITabPageCollection(Me)
        End Sub

        Public ReadOnly Property TabPages As UITabPageCollection
        ''' <summary>
        ''' VisualStyle is only stored in this stub and nothing here reads it, so the headers are
        ''' always drawn as plain system-colored boxes, whereas the Janus tab control draws them
        ''' according to its visual style.
        ''' </summary>
        Public Property VisualStyle As TabVisualStyle

        Public Property FirstTabOffset As Integer
            Get
                Return _firstTabOffset
            End Get
            Set(ByVal value As Integer)
                _firstTabOffset = value
                Invalidate()
            End Set
        End Property

        Public Property ShowTabs As Boolean
            Get
                Return _showTabs
            End Get
            Set(ByVal value As Boolean)
                _showTabs = value
                LayoutPages()
                Invalidate()
            End Set
        End Property

        Public Property SelectedTab As UITabPage
            Get
                Return _selected
            End Get
            Set(ByVal value As UITabPage)
                SelectPage(value)
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return TabPages.Items.IndexOf(_selected)
            End Get
            Set(ByVal value As Integer)
                If value >= 0 AndAlso value < TabPages.Items.Count Then SelectPage(TabPages.Items(value))
            End Set
        End Property

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return If(_showTabs, Font.Height + 10, 0)
            End Get
        End Property

        Friend ReadOnly Property PageBounds As Rectangle
            Get
                Return New Rectangle(0, HeaderHeight, Math.Max(0, Width), Math.Max(0, Height - HeaderHeight))
            End Get
        End Property

        Private Sub SelectPage(ByVal page As UITabPage)
            If page Is Nothing OrElse page Is _selected OrElse Not TabPages.Items.Contains(page) Then Return
            If Not _initializing Then
                Dim e As New TabCancelEventArgs(page)
                RaiseEvent ChangingSelectedTab(Me, e)
                If e.Cancel Then Return
            End If
            _selected = page
            ShowSelected()
        End Sub

        Private Sub ShowSelected()
            For Each p As UITabPage In TabPages.Items
                If p IsNot _selected Then p.SetShown(False)
            Next
            If _selected IsNot Nothing Then
                _selected.SetShown(True)
                _selected.BringToFront()
            End If
            Invalidate()
        End Sub

        Friend Sub PagesChanged()
            If _selected Is Nothing AndAlso TabPages.Items.Count > 0 Then _selected = TabPages.Items(0)
            LayoutPages()
            ShowSelected()
        End Sub

        Private Sub LayoutPages()
            Dim r As Rectangle = PageBounds
            For Each p As UITabPage In TabPages.Items
                p.SetBounds(r.X, r.Y, r.Width, r.Height)
            Next
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutPages()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutPages()
        End Sub

        ''' <summary>Header rectangles of the pages whose tab is visible.</summary>
        Private Function HeaderRects() As List(Of KeyValuePair(Of UITabPage, Rectangle))
            Dim list As New List(Of KeyValuePair(Of UITabPage, Rectangle))
            If Not _showTabs Then Return list
            Dim x As Integer = _firstTabOffset
            For Each p As UITabPage In TabPages.Items
                If Not p.Visible Then Continue For
                Dim w As Integer = TextRenderer.MeasureText(If(p.Text, String.Empty), Font).Width + 16
                list.Add(New KeyValuePair(Of UITabPage, Rectangle)(p, New Rectangle(x, 2, w, HeaderHeight - 2)))
                x += w
            Next
            Return list
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not _showTabs Then Return
            Dim g As Graphics = e.Graphics
            g.DrawLine(SystemPens.ControlDark, 0, HeaderHeight - 1, Width, HeaderHeight - 1)
            For Each kv As KeyValuePair(Of UITabPage, Rectangle) In HeaderRects()
                Dim r As Rectangle = kv.Value
                Dim isSel As Boolean = kv.Key Is _selected
                g.FillRectangle(If(isSel, SystemBrushes.Window, SystemBrushes.Control), r)
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - If(isSel, 0, 1))
                Using f As New Font(Font, If(isSel, FontStyle.Bold, FontStyle.Regular))
                    TextRenderer.DrawText(g, kv.Key.Text, f, r, SystemColors.ControlText,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
                End Using
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            For Each kv As KeyValuePair(Of UITabPage, Rectangle) In HeaderRects()
                If kv.Value.Contains(e.Location) Then
                    SelectPage(kv.Key)
                    Exit For
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            PagesChanged()
        End Sub
    End Class

End Namespace
