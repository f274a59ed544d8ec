' A modal field chooser for a Janus GridEX that lets the user pick which root-table columns are
' shown and in what order. ShowDialog splits every column marked ShowInFieldChooser into a visible
' list and an available list, using each column's current Visible flag. Buttons, double-clicks and
' drag-and-drop then move columns between the lists or reorder the visible one, and both list
' boxes are rebuilt from the lists after each change. The grid is only written in btnOK_Click,
' which hides the available columns and numbers the visible ones 0, 1, 2 in list order.
Imports System.ComponentModel
Imports Janus
Imports Janus.Windows
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls

Public Class ShowFieldsFrm
    ''' <summary>
    ''' Columns the user can add; it is sorted by caption whenever lbAvail is refilled, so list box
    ''' index i always names element i. It is created on first add, so it stays Nothing when no
    ''' column starts hidden.
    ''' </summary>
    Private mAvailableFields As ArrayList 'Of GridEXColumn
    ''' <summary>
    ''' Columns to show, in the order they will take as positions on OK; lbVisible index i shows
    ''' element i.
    ''' </summary>
    Private mVisibleFields As ArrayList 'Of GridEXColumn
    ''' <summary>
    ''' Item pressed at the last MouseDown in either list box; the MouseMove handlers use it to pick
    ''' the dragged column.
    ''' </summary>
    Private indexOfItemUnderMouseToDrag As Integer
    ''' <summary>
    ''' Visible-list row under the cursor at the last DragOver, or ListBox.NoMatches (-1) when the
    ''' cursor is below the last row.
    ''' </summary>
    Private indexOfItemUnderMouseToDrop As Integer
    ''' <summary>
    ''' Rectangle.Empty means no drag is pending; any other value is the box the mouse must leave
    ''' before a drag starts.
    ''' </summary>
    Private dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' Working-area origin taken when a drag starts and subtracted from the mouse position in
    ''' lbVisible_QueryContinueDrag.
    ''' </summary>
    Private screenOffset As Point

#Region " Windows Form Designer generated code "

    Friend Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler lbVisible.MouseDown, AddressOf lbVisible_MouseDown
        ' These two MouseDown handlers are attached here, since their methods carry no Handles
        ' clause.
        AddHandler lbAvail.MouseDown, AddressOf lbAvail_MouseDown
    End Sub

#End Region


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)


    End Sub

    ''' <summary>
    ''' Columns are read by position, not by collection order, so the visible list starts in the
    ''' grid's displayed order. Columns with ShowInFieldChooser False go in neither list, so OK
    ''' leaves them untouched.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal grid As Janus.Windows.GridEX.GridEX, ByVal parent As Form) As System.Windows.Forms.DialogResult
        Dim col As GridEXColumn = Nothing

        ' configure the lists for an object-bound control
        lbAvail.DisplayMember = "Caption"
        lbVisible.DisplayMember = "Caption"

        ' create lists of available and visible columns
        Dim j As Integer = 0
        While j < grid.RootTable.Columns.Count

            col = grid.RootTable.Columns.GetColumnInPosition(j)

            If col.ShowInFieldChooser = True Then
                If col.Visible = True Then
                    ' refresh is False in the loop because both list boxes are filled once, after
                    ' it.
                    AddVisibleField(col, False)
                Else
                    AddAvailableField(col, False)
                End If
            End If
            j += 1
        End While

        FillAvailableList()
        FillVisibleList()


        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub FillAvailableList()
        lbAvail.Items.Clear()
        If Not (mAvailableFields Is Nothing) Then


            ' Re-sorting on every fill puts a column moved back from the visible list at its
            ' caption place. The key is Caption, not the shown name, so a column with an empty
            ' caption sorts first.
            mAvailableFields.Sort(New GridEXColumnComparer(GridEXColumnComparer.CompareTypes.ByCaption))


            For Each col As GridEXColumn In mAvailableFields
                lbAvail.Items.Add(GetColumnFriendlyName(col))
            Next
        End If

        ' Add is only enabled while there is something to add, and the first item is preselected
        ' so it can act at once.
        If lbAvail.Items.Count > 0 Then
            lbAvail.SelectedIndex = 0
            btnAdd.Enabled = True
        Else
            btnAdd.Enabled = False
        End If

    End Sub

    Private Sub FillVisibleList()
        Dim col As GridEXColumn
        lbVisible.Items.Clear()

        If Not (mVisibleFields Is Nothing) Then
            For Each col In mVisibleFields
                lbVisible.Items.Add(GetColumnFriendlyName(col))
            Next
        End If

        If lbVisible.Items.Count > 0 Then
            lbVisible.SelectedIndex = 0
            btnRemove.Enabled = True
        Else
            btnRemove.Enabled = False
        End If

    End Sub

    Private Sub AddAvailableField(ByVal column As GridEXColumn, ByVal refresh As Boolean)
        If (mAvailableFields Is Nothing) Then
            mAvailableFields = New ArrayList
        End If
        mAvailableFields.Add(column)

        If refresh = True Then
            FillAvailableList()
        End If
    End Sub

    Private Sub AddVisibleField(ByVal column As GridEXColumn, ByVal refresh As Boolean)
        If (mVisibleFields Is Nothing) Then
            mVisibleFields = New ArrayList
        End If
        mVisibleFields.Add(column)
        If refresh = True Then
            FillVisibleList()
        End If
    End Sub

    Private Sub AddVisibleField(ByVal column As GridEXColumn, ByVal insertIndex As Int32, ByVal refresh As Boolean)
        If (mVisibleFields Is Nothing) Then
            mVisibleFields = New ArrayList
        End If
        mVisibleFields.Insert(insertIndex, column)
        If refresh = True Then
            FillVisibleList()
        End If
    End Sub


    ''' <summary>
    ''' Shown name falls back from Caption to the Tag text to Key; for example an empty caption, no
    ''' Tag and key "Price" shows as "Price".
    ''' </summary>
    Private Function GetColumnFriendlyName(ByVal column As GridEXColumn) As String
        Dim ret As String

        If column.Caption.Length = 0 Then
            If Not column.Tag Is Nothing Then
                ret = Convert.ToString(column.Tag)
            Else
                ret = column.Key
            End If
        Else
            ret = column.Caption
        End If

        Return ret
    End Function


    Private Sub lbAvail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAvail.DoubleClick
        btnAdd_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lbVisible_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.DoubleClick
        btnRemove_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lbVisible_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.SelectedIndexChanged
        ' Up is off on the first row and Down off on the last; with three rows, row 0 gives Up off
        ' and Down on, row 2 the reverse.
        btnUp.Enabled = (lbVisible.SelectedIndex > 0)
        btnDown.Enabled = (lbVisible.SelectedIndex < lbVisible.Items.Count - 1)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim field As GridEXColumn = Nothing
        Dim availIndex As Integer = 0
        Dim visibleIndex As Integer = 0

        If lbAvail.SelectedIndex <> -1 Then

            availIndex = lbAvail.SelectedIndex
            ' The added column goes in at the selected visible row, or at the top when nothing is
            ' selected there.
            visibleIndex = lbVisible.SelectedIndex
            If visibleIndex < 0 Then
                visibleIndex = 0
            End If

            ' availIndex indexes mAvailableFields directly, which holds because lbAvail was filled
            ' from the list in its sorted order.
            field = CType(mAvailableFields(availIndex), GridEXColumn)
            mAvailableFields.Remove(field)
            FillAvailableList()
            AddVisibleField(field, visibleIndex, True)

            ' After the insert the previously selected column sits one row lower, so the selection
            ' follows it: from A,B,C with B selected, adding X gives A,X,B,C with B selected. Into
            ' an empty list, X goes to row 0 and is selected.
            If visibleIndex + 1 < lbVisible.Items.Count Then
                lbVisible.SelectedIndex = visibleIndex + 1
            Else
                lbVisible.SelectedIndex = lbVisible.Items.Count - 1
            End If

            ' The item below the moved one slides into the same row and is selected; if the last
            ' one moved, the new last is selected, or -1 clears the selection when the list is
            ' empty.
            If availIndex < lbAvail.Items.Count Then
                lbAvail.SelectedIndex = availIndex
            Else
                lbAvail.SelectedIndex = lbAvail.Items.Count - 1
            End If

        End If

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim field As GridEXColumn = Nothing
        Dim visibleIndex As Integer = 0
        Dim availIndex As Integer

        If lbVisible.SelectedIndex <> -1 Then

            visibleIndex = lbVisible.SelectedIndex

            field = CType(mVisibleFields(visibleIndex), GridEXColumn)

            ' A column with AllowRemove False stays visible, and Remove then does nothing.
            If field.AllowRemove = Janus.Windows.GridEX.InheritableBoolean.False Then
                Exit Sub
            End If

            mVisibleFields.Remove(field)
            FillVisibleList()
            ' This refill re-sorts the available list, so IndexOf below finds the column at its
            ' sorted place.
            AddAvailableField(field, True)

            availIndex = mAvailableFields.IndexOf(field)

            If availIndex < lbAvail.Items.Count Then
                lbAvail.SelectedIndex = availIndex
            Else
                lbAvail.SelectedIndex = lbAvail.Items.Count - 1
            End If

            ' The row below slides into the same index and is selected; removing the last row
            ' selects the new last, or -1 when none is left.
            If visibleIndex < lbVisible.Items.Count Then
                lbVisible.SelectedIndex = visibleIndex
            Else
                lbVisible.SelectedIndex = lbVisible.Items.Count - 1
            End If

        End If


    End Sub

    ''' <summary>
    ''' This relies on Up being enabled only for index &gt; 0. Removing and reinserting one row
    ''' higher swaps the column with the one above: A,B,C with C selected becomes A,C,B with row 1
    ''' selected.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim field As GridEXColumn = Nothing
        Dim visibleIndex As Integer = lbVisible.SelectedIndex

        field = CType(mVisibleFields(visibleIndex), GridEXColumn)

        mVisibleFields.Remove(field)
        mVisibleFields.Insert(visibleIndex - 1, field)
        FillVisibleList()
        lbVisible.SelectedIndex = visibleIndex - 1

    End Sub

    ''' <summary>
    ''' This relies on Down being disabled on the last row. After the Remove the list is one
    ''' shorter, so index + 1 is still a valid insert point.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim field As GridEXColumn = Nothing

        Dim visibleIndex As Integer = lbVisible.SelectedIndex

        field = CType(mVisibleFields(visibleIndex), GridEXColumn)

        mVisibleFields.Remove(field)
        mVisibleFields.Insert(visibleIndex + 1, field)
        FillVisibleList()
        lbVisible.SelectedIndex = visibleIndex + 1

    End Sub

    ''' <summary>
    ''' Available columns are hidden first, then visible columns are shown and numbered by list
    ''' order, so a visible list of C,A gives C position 0 and A position 1.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim col As GridEXColumn
        Dim pos As Int32 = 0
        If Not (mAvailableFields Is Nothing) Then
            For Each col In mAvailableFields
                col.Visible = False
            Next
        End If

        If Not (mVisibleFields Is Nothing) Then
            pos = 0
            For Each col In mVisibleFields
                ' show the column
                col.Visible = True
                ' set the position
                col.Position = pos
                pos += 1
            Next
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#Region " Drag and Drop Code "

    Private Sub lbVisible_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetDragBox(lbVisible, e)
    End Sub

    Private Sub lbAvail_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetDragBox(lbAvail, e)
    End Sub

    ''' <summary>
    ''' Records the item under the mouse and a box of the system drag size around the point. The
    ''' MouseMove handlers start the drag once the mouse leaves the box; off any item there is no box.
    ''' </summary>
    Private Sub SetDragBox(ByVal lb As ListBox, ByVal e As System.Windows.Forms.MouseEventArgs)
        indexOfItemUnderMouseToDrag = lb.IndexFromPoint(e.X, e.Y)
        If indexOfItemUnderMouseToDrag = ListBox.NoMatches Then
            dragBoxFromMouseDown = Rectangle.Empty
        Else
            Dim dragSize As Size = SystemInformation.DragSize
            ' The box is centred on the press point; with a 4x4 drag size and a press at (50,20)
            ' it spans (48,18) to (52,22).
            dragBoxFromMouseDown = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
        End If
    End Sub

    Private Sub lbVisible_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbVisible.MouseMove
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            ' The drag starts only while the left button is held, after a press on an item, and
            ' once the mouse has left the drag box.
            If (Me.dragBoxFromMouseDown <> Rectangle.Empty And Not Me.dragBoxFromMouseDown.Contains(e.X, e.Y)) Then
                ' Proceed with the drag and drop, passing in the list item.
                screenOffset = SystemInformation.WorkingArea.Location

                ' The column object itself is the drag data, which the DragOver handlers test for
                ' by type. The returned effect is not used, because a drop on this list reorders
                ' mVisibleFields in lbVisible_DragDrop.
                lbVisible.DoDragDrop(CType(mVisibleFields(indexOfItemUnderMouseToDrag), GridEXColumn), DragDropEffects.Move Or DragDropEffects.Copy)


            End If
        End If
    End Sub

    Private Sub lbVisible_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbVisible.MouseUp
        ' Clearing the box on release keeps a later move without a fresh press from starting a
        ' drag.
        dragBoxFromMouseDown = Rectangle.Empty

    End Sub

    Private Sub lbVisible_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbVisible.DragOver
        If Not e.Data.GetDataPresent(GetType(GridEXColumn)) Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
            ' Drag coordinates are in screen space, so they are converted to list coordinates
            ' before looking up the row.
            indexOfItemUnderMouseToDrop = lbVisible.IndexFromPoint(lbVisible.PointToClient(New Point(e.X, e.Y)))

        End If

    End Sub

    ''' <summary>
    ''' This handles both a reorder inside the visible list and a drop from the available list.
    ''' ArrayList.Remove does nothing when the column is absent, so the same code serves both cases.
    ''' For example, dragging A of A,B,C onto row 2 gives B,C then B,C,A.
    ''' </summary>
    Private Sub lbVisible_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbVisible.DragDrop
        Dim field As GridEXColumn = Nothing
        If e.Data.GetDataPresent(GetType(GridEXColumn)) Then
            If e.Effect = DragDropEffects.Move Then
                field = CType(e.Data.GetData(GetType(GridEXColumn)), GridEXColumn)
                If mVisibleFields Is Nothing Then mVisibleFields = New ArrayList
                mVisibleFields.Remove(field)
                If indexOfItemUnderMouseToDrop <> ListBox.NoMatches Then
                    mVisibleFields.Insert(indexOfItemUnderMouseToDrop, field)
                Else
                    mVisibleFields.Insert(mVisibleFields.Count, field)
                End If
                FillVisibleList()
                ' After a drop past the last row the index is NoMatches (-1), so the column is
                ' appended and the selection is cleared.
                lbVisible.SelectedIndex = indexOfItemUnderMouseToDrop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drags from both lists call lbVisible.DoDragDrop, so this handler runs for both. It cancels
    ''' the drag once the adjusted mouse position leaves the form's desktop bounds.
    ''' </summary>
    Private Sub lbVisible_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles lbVisible.QueryContinueDrag
        Dim lb As ListBox = CType(sender, ListBox)

        If Not (lb Is Nothing) Then
            Dim frm As Form = lb.FindForm()

            ' Has form been dragged? 
            If Control.MousePosition.X - screenOffset.X < frm.DesktopBounds.Left Or Control.MousePosition.X - screenOffset.X > frm.DesktopBounds.Right Or Control.MousePosition.Y - screenOffset.Y < frm.DesktopBounds.Top Or Control.MousePosition.Y - screenOffset.Y > frm.DesktopBounds.Bottom Then

                ' Cancel ends the drag with no drop, so DoDragDrop reports no Move and neither
                ' list changes.
                e.Action = DragAction.Cancel
            End If
        End If

    End Sub

    Private Sub lbVisible_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbVisible.DragEnter


    End Sub

    Private Sub lbVisible_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.DragLeave

    End Sub

    Private Sub lbAvail_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbAvail.MouseMove
        Dim dropEffect As DragDropEffects

        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            If (Me.dragBoxFromMouseDown <> Rectangle.Empty And Not Me.dragBoxFromMouseDown.Contains(e.X, e.Y)) Then
                ' Proceed with the drag and drop, passing in the list item.
                screenOffset = SystemInformation.WorkingArea.Location

                ' DoDragDrop returns only after the drop ends. The effect is Move only for a drop
                ' on lbVisible, because lbAvail_DragOver refuses columns that are not in the
                ' visible list.
                dropEffect = lbVisible.DoDragDrop(CType(mAvailableFields(indexOfItemUnderMouseToDrag), GridEXColumn), DragDropEffects.Move)

                ' lbVisible_DragDrop has already added the column to the visible list; here it is
                ' removed from the available list. The index from MouseDown is still valid,
                ' because nothing touched mAvailableFields during the drag.
                If dropEffect = DragDropEffects.Move Then
                    ' Remove old item from list.
                    mAvailableFields.RemoveAt(indexOfItemUnderMouseToDrag)
                    FillAvailableList()

                    ' The selection moves to the item above the removed one, or to the first item
                    ' when the removed one was at the top.
                    If indexOfItemUnderMouseToDrag > 0 Then
                        lbAvail.SelectedIndex = indexOfItemUnderMouseToDrag - 1
                    Else
                        If lbAvail.Items.Count > 0 Then
                            lbAvail.SelectedIndex = 0
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub lbAvail_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbAvail.MouseUp
        dragBoxFromMouseDown = Rectangle.Empty
    End Sub

    Private Sub lbAvail_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbAvail.DragOver
        If Not e.Data.GetDataPresent(GetType(GridEXColumn)) Then
            e.Effect = DragDropEffects.None
        Else
            ' A column whose AllowRemove is False is refused here, so it can never be dragged back
            ' to the available list; so is one that is not visible, such as an available column
            ' dropped back where it came from.
            Dim col As GridEXColumn = CType(e.Data.GetData(GetType(GridEXColumn)), GridEXColumn)

            ' if not allowed to show in the fieldchooser (i.e. - allowremove is false) then no drop
            If col.AllowRemove = InheritableBoolean.False OrElse mVisibleFields Is Nothing OrElse Not mVisibleFields.Contains(col) Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Move
            End If
        End If

    End Sub

    Private Sub lbAvail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbAvail.DragDrop
        If e.Data.GetDataPresent(GetType(GridEXColumn)) Then
            If e.Effect = DragDropEffects.Move Then
                ' This removes whichever column is selected in lbVisible, not the column carried
                ' in the drag data, and it keeps the AllowRemove check in btnRemove_Click.
                btnRemove_Click(Nothing, EventArgs.Empty)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sorts columns for ArrayList.Sort; only FillAvailableList uses it, always with ByCaption.
    ''' </summary>
    Private Class GridEXColumnComparer
        Implements IComparer
        Public CompareType As CompareTypes = CompareTypes.ByDataMember
        Public Sub New(ByVal compare_type As CompareTypes)
            Me.CompareType = compare_type
        End Sub
        Public Enum CompareTypes As Integer
            ByCaption = 0
            ByDataMember = 1
        End Enum

        ''' <summary>
        ''' String.CompareTo compares by the current culture. With only the two enum values, one of
        ''' the two cases always returns.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim a As GridEXColumn = CType(x, GridEXColumn)
            Dim b As GridEXColumn = CType(y, GridEXColumn)
            Select Case Me.CompareType
                Case CompareTypes.ByDataMember
                    Return a.DataMember.CompareTo(b.DataMember)
                Case CompareTypes.ByCaption
                    Return a.Caption.CompareTo(b.Caption)
            End Select
        End Function
    End Class
End Class
