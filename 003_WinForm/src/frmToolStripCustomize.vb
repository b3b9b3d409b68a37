' A dialog for building an ordered toolbar list by moving entries between an available list
' (lstAvailableItems) and a current list (lstCurrentItems), using buttons, double-clicks or
' drag-and-drop. Entries are moved by inserting a clone in the target list and then removing the
' original. Separator entries are recognised only by their Name matching lSeparatorName. The
' available list keeps its one separator, so each add or drop of it creates a fresh copy in the
' current list. After each change the selection handlers enable or disable the Add, Remove and
' Move buttons.
Imports System.ComponentModel


Class frmToolStripCustomize

#Region "Fields"

    ''' <summary>
    ''' Name marker that identifies separator entries in both lists; add, remove and drop all branch
    ''' on it, so every separator copy must carry this Name.
    ''' </summary>
    Private lSeparatorName As String = "ToolStripSeparator"

#End Region

#Region "Methods"

    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLayout("")
        ' Marks the first available entry as the separator; the drag handler also treats index 0
        ' of the available list as the separator.
        lstAvailableItems.Items(0).Name = lSeparatorName
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing runs whether the dialog ends through OK or Cancel, so SaveLayout is called in
        ' both cases.
        SaveLayout("")
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' On a modal form, setting DialogResult closes the dialog and returns this value to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        Dim lSelItem As ListViewItem = lstCurrentItems.SelectedItems(0)
        Dim lSelItemPosition As Integer = lstCurrentItems.SelectedItems(0).Index
        If lSelItemPosition > 0 Then
            ' Removing and then reinserting the same ListViewItem object at index minus one swaps
            ' it with its upper neighbour; the guard leaves the first item where it is.
            lstCurrentItems.Items.RemoveAt(lSelItemPosition)
            lstCurrentItems.Items.Insert(lSelItemPosition - 1, lSelItem)
        End If
    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        Dim lSelItem As ListViewItem = lstCurrentItems.SelectedItems(0)
        Dim lSelItemPosition As Integer = lstCurrentItems.SelectedItems(0).Index
        ' The upper bound is Count - 1, so the last item is never moved past the end.
        If lSelItemPosition < lstCurrentItems.Items.Count - 1 Then
            lstCurrentItems.Items.RemoveAt(lSelItemPosition)
            lstCurrentItems.Items.Insert(lSelItemPosition + 1, lSelItem)
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If lstAvailableItems.SelectedItems.Count <> 1 Then Exit Sub

        Dim lSelItemPosition As Integer = lstAvailableItems.SelectedItems(0).Index
        Dim lItemPosition As Integer = 0
        ' SelectedItems(0) throws when nothing is selected in the current list; the catch then
        ' appends at the end. Otherwise the new entry goes in front of the selected one.
        Try
            lItemPosition = lstCurrentItems.SelectedItems(0).Index
        Catch ex As Exception
            lItemPosition = lstCurrentItems.Items.Count
        End Try

        ' The separator stays in the available list and a new one is built, so the current list
        ' can hold many separators; other entries are cloned and removed from the available list.
        If lstAvailableItems.SelectedItems(0).Name = lSeparatorName Then
            Dim lNewSeparator As ListViewItem = New ListViewItem
            lNewSeparator.Text = My.Resources.Messages.Separator
            lNewSeparator.Selected = True
            lNewSeparator.Name = lSeparatorName
            lstCurrentItems.Items.Insert(lItemPosition, lNewSeparator)
        Else
            Dim lTmpItem As ListViewItem
            lTmpItem = lstAvailableItems.SelectedItems(0).Clone
            ' Name is set explicitly on the copy so the Name-based separator tests keep working on
            ' it.
            lTmpItem.Name = lstAvailableItems.SelectedItems(0).Name
            lTmpItem.Selected = True
            lstCurrentItems.Items.Insert(lItemPosition, lTmpItem)
            lstAvailableItems.SelectedItems(0).Remove()
        End If

        ' Reselects the same index so repeated adds walk down the list. Example: adding index 2 of
        ' 4 leaves 3 items, and the former index 3 is now selected at 2; if the last item was
        ' taken, the new last item is selected.
        If lstAvailableItems.Items.Count > 0 Then
            If lstAvailableItems.Items.Count > lSelItemPosition Then
                lstAvailableItems.Items(lSelItemPosition).Selected = True
                lstAvailableItems.Focus()
            Else
                lstAvailableItems.Items(lstAvailableItems.Items.Count - 1).Selected = True
                lstAvailableItems.Focus()
            End If
        End If
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        If lstCurrentItems.SelectedItems.Count <> 1 Then Exit Sub

        Dim lSelItemPosition As Integer = lstCurrentItems.SelectedItems(0).Index
        ' The available list already holds its separator, so a removed separator is simply
        ' deleted; other entries are appended to the end of the available list.
        If lstCurrentItems.SelectedItems(0).Name = lSeparatorName Then
            lstCurrentItems.SelectedItems(0).Remove()
        Else
            Dim lTmpItem As ListViewItem
            lTmpItem = lstCurrentItems.SelectedItems(0).Clone
            lTmpItem.Name = lstCurrentItems.SelectedItems(0).Name
            lstAvailableItems.Items.Add(lTmpItem)
            lstCurrentItems.SelectedItems(0).Remove()
        End If

        ' Same reselection rule as in cmdAdd_Click, applied to the current list.
        If lstCurrentItems.Items.Count > 0 Then
            If lstCurrentItems.Items.Count > lSelItemPosition Then
                lstCurrentItems.Items(lSelItemPosition).Selected = True
                lstCurrentItems.Focus()
            Else
                lstCurrentItems.Items(lstCurrentItems.Items.Count - 1).Selected = True
                lstCurrentItems.Focus()
            End If
        End If
    End Sub

    Private Sub ListViewItemDrag( _
            ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs _
            ) Handles lstCurrentItems.ItemDrag, lstAvailableItems.ItemDrag
        ' Dragging index 0 of the available list (the separator) offers Copy; every other drag
        ' offers Move.
        If sender Is lstAvailableItems And DirectCast(e.Item, ListViewItem).Index = 0 Then
            Me.DoDragDrop(e.Item, DragDropEffects.Copy)
        Else
            Me.DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub ListViewDragEnter( _
             ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs _
        ) Handles lstCurrentItems.DragEnter, lstAvailableItems.DragEnter
        ' Both effects are allowed so either kind of drag started above can be dropped on either
        ' list.
        e.Effect = DragDropEffects.Move Or DragDropEffects.Copy
    End Sub

    Private Sub ListViewDragDrop( _
            ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs _
        ) Handles lstCurrentItems.DragDrop, lstAvailableItems.DragDrop
        Dim LView As ListView
        LView = DirectCast(sender, ListView)
        ' Drop coordinates arrive in screen space and are converted to client space for GetItemAt.
        Dim x As Integer = LView.PointToClient(New Point(e.X, e.Y)).X
        Dim y As Integer = LView.PointToClient(New Point(e.X, e.Y)).Y

        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", False) Then
            Dim srcItem As ListViewItem = _
                DirectCast(e.Data.GetData("System.Windows.Forms.ListViewItem"), ListViewItem)
            ' A separator dropped on the current list is cloned at the hit item, or at the end if
            ' no item is hit. The original is removed only when it was already in the current
            ' list, so dragging from the available list keeps its separator.
            If srcItem.Name = lSeparatorName And LView Is lstCurrentItems Then
                Dim dstItem As ListViewItem = DirectCast(sender, ListView).GetItemAt(x, y)
                If dstItem Is Nothing Then
                    Dim lNewSeparator As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                    lNewSeparator.Name = srcItem.Name
                    lNewSeparator.Selected = True
                    LView.Items.Insert(LView.Items.Count, lNewSeparator)
                Else
                    Dim lNewSeparator As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                    lNewSeparator.Name = srcItem.Name
                    lNewSeparator.Selected = True
                    LView.Items.Insert(dstItem.Index, lNewSeparator)
                End If
                ' Example: a separator at index 2 dropped on index 0 has its clone inserted at 0;
                ' the original, now at 3, is removed.
                If lstCurrentItems.Items.Contains(srcItem) And LView Is lstCurrentItems Then
                    srcItem.Remove()
                ElseIf lstAvailableItems.Items.Contains(srcItem) And LView Is lstAvailableItems Then
                    srcItem.Remove()
                End If

                ' The insert pushed dstItem down one slot, so dstItem.Index - 1 is the new clone.
                ' Dropping onto the item itself skips this step.
                If dstItem IsNot Nothing AndAlso dstItem IsNot srcItem Then
                    LView.Items(dstItem.Index - 1).Selected = True
                End If
            ElseIf srcItem.Name = lSeparatorName And LView Is lstAvailableItems Then
                If Not lstAvailableItems.Items.Contains(srcItem) Then
                    srcItem.Remove()
                End If
            Else

                Dim dstItem As ListViewItem = DirectCast(sender, ListView).GetItemAt(x, y)
                ' A drop on empty space appends the clone and exits early, which skips the focus
                ' change and the button refresh below.
                If dstItem Is Nothing Then
                    Dim lTmpItem As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                    lTmpItem.Name = srcItem.Name
                    lTmpItem.Selected = True
                    LView.Items.Insert(LView.Items.Count, lTmpItem)
                    srcItem.Remove()
                    Exit Sub
                End If

                ' Entries returned to the available list are always appended at the end, as in
                ' cmdRemove_Click, whatever item they were dropped on.
                If sender Is lstAvailableItems Then
                    Dim lTmpItem As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                    lTmpItem.Name = srcItem.Name
                    lTmpItem.Selected = True
                    LView.Items.Insert(LView.Items.Count, lTmpItem)
                    LView.Items(LView.Items.Count - 1).Selected = True
                Else

                    If lstCurrentItems.Items.Count = 0 Then
                        Dim lTmpItem As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                        lTmpItem.Name = srcItem.Name
                        LView.Items.Insert(LView.Items.Count, lTmpItem)
                        LView.Items(LView.Items.Count - 1).Selected = True

                    Else
                        ' The clone goes in front of the hit item. Example: a drop on index 3 puts
                        ' the clone at 3, dstItem moves to 4, and index 3 is selected.
                        Dim lTmpItem As ListViewItem = DirectCast(srcItem.Clone, ListViewItem)
                        lTmpItem.Name = srcItem.Name
                        LView.Items.Insert(dstItem.Index, lTmpItem)
                        LView.Items(dstItem.Index - 1).Selected = True
                    End If
                End If
                ' The original is removed only after its clone is in place; within the same list,
                ' removing it from above the target shifts later indexes up by one.
                srcItem.Remove()
            End If
            LView.Focus()
        End If

        ' Refreshes the Move and Remove buttons after the drop has changed the order or the
        ' selection.
        Call lstCurrentItems_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub lstAvailableItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailableItems.DoubleClick
        ' Double-click reuses the Add button logic, including its single-selection guard.
        Call cmdAdd_Click(cmdAdd, New System.EventArgs)
    End Sub

    Private Sub lstCurrentItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCurrentItems.DoubleClick
        ' Double-click reuses the Remove button logic.
        Call cmdRemove_Click(cmdRemove, New System.EventArgs)
    End Sub

    Private Sub lstAvailableItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableItems.SelectedIndexChanged
        ' Add is enabled only while an available entry is selected.
        If lstAvailableItems.SelectedItems.Count = 0 Then
            cmdAdd.Enabled = False
        Else
            cmdAdd.Enabled = True
        End If
    End Sub

    Private Sub lstCurrentItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCurrentItems.SelectedIndexChanged
        If lstCurrentItems.SelectedItems.Count = 0 Then
            cmdMoveUp.Enabled = False
            cmdMoveDown.Enabled = False
            cmdRemove.Enabled = False
        Else
            cmdRemove.Enabled = True
            ' Move Up is disabled on the first item and Move Down on the last, so a single-item
            ' list has both disabled; this matches the bounds checks in the move handlers.
            If lstCurrentItems.SelectedItems(0).Index = 0 Then
                cmdMoveUp.Enabled = False
            Else
                cmdMoveUp.Enabled = True
            End If

            If lstCurrentItems.SelectedItems(0).Index = lstCurrentItems.Items.Count - 1 Then
                cmdMoveDown.Enabled = False
            Else
                cmdMoveDown.Enabled = True
            End If
        End If
    End Sub

#End Region

End Class
