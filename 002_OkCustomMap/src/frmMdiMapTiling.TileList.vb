' Event handlers that respond to the tile-height slider and to the tile check boxes by refreshing
' the tile list and redrawing the preview into picImage through DrawToBuffer. The select-all and
' unselect-all commands share mDrawEnabled so that their many check changes end in one redraw. Any
' exception is reported through App.FatalError and the program then ends.
Option Explicit On

Imports System.Drawing.Drawing2D

Imports Draw = System.Drawing


Partial Class frmMdiMapTiling
    Inherits WinForm.FormPlus

    Enum StatusType
        Active
        Inactive
        Aborted
    End Enum

    Private Sub trkHeight_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkHeight.Scroll
        Try
            If mNoFireEvents Then
                Exit Sub
            End If

            ' The slider value is the number of tiles down the map, and the text box gets the
            ' pixel height of each tile, rounded up so the tiles cover the whole map; for example,
            ' a height of 1000 with 3 tiles gives 334.
            txtHeight.Text = Math.Ceiling(mMapSize.Height / trkHeight.Value).ToString
            lblTilesNumHeight.Text = trkHeight.Value.ToString

            ' The tile list is rebuilt before drawing so that the preview shows the new split.
            Me.SetListTiles()

            Me.DrawToBuffer(Me.picImage)
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub
    Private Sub lisTiles_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lisTiles.ItemChecked
        Try
            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub
    Private Sub mnuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Try
            ' Cleared while each item is checked because every change raises ItemChecked and its
            ' redraw; Finally restores it and draws once.
            mDrawEnabled = False

            For Each lst As System.Windows.Forms.ListViewItem In lisTiles.Items
                lst.Checked = True
            Next

        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        Finally
            mDrawEnabled = True
            DrawToBuffer(picImage)
        End Try
    End Sub
    Private Sub mnuUnselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnselectAll.Click
        Try
            mDrawEnabled = False

            For Each lst As System.Windows.Forms.ListViewItem In lisTiles.Items
                lst.Checked = False
            Next
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        Finally
            mDrawEnabled = True
            DrawToBuffer(picImage)
        End Try
    End Sub

End Class
