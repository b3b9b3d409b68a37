' Handles keyboard, mouse and tiling controls for the map view of the tiling form: it scrolls the
' zoomed map image and draws a tile grid with numbered, optionally shaded tiles over it. Input
' handlers move picImage.ScrollPosition through MapMove, which clamps it with MapScrollBounds, and
' then call DrawToBuffer. DrawToBuffer redraws the image, calls DrawGrid on the same buffered
' graphics and invalidates the control. The tile width and height text boxes, the width track bar,
' the tile count labels and lisTiles are kept consistent through SetListTiles. mDrawActive marks a
' redraw in progress and WaitDrawing lets handlers wait briefly for it to clear. Each handler
' routes unexpected exceptions to FatalError and then ends the application.
Imports Cartography
Imports Cartography.Functions
Imports WinForm
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Threading

Partial Class frmMdiMapTiling
    Inherits WinForm.FormPlus

    ''' <summary>
    ''' Tracks whether Alt is held so the view shows a cross cursor while it is down; nothing
    ''' happens until a map file is loaded.
    ''' </summary>
    Private Sub picImage_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) _
        Handles picImage.PreviewKeyDown
        Try
            If mFileNameMap = "" Then Return

            mAlt = e.Alt

            If e.Alt Then
                picImage.Cursor = Cursors.Cross
            Else
                picImage.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Arrow keys scroll the map by cStepMapMove pixels when the picture box has focus and no
    ''' redraw is still running after WaitDrawing. Returning True consumes the key so the form's
    ''' default arrow handling, such as moving focus between controls, does not also run; every
    ''' other key goes to the base implementation.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Try
            If picImage.Focused Then
                If Not WaitDrawing() Then
                    If keyData = Keys.Right Then MapMove(cStepMapMove, 0)
                    If keyData = Keys.Left Then MapMove(-cStepMapMove, 0)
                    If keyData = Keys.Up Then MapMove(0, -cStepMapMove)
                    If keyData = Keys.Down Then MapMove(0, cStepMapMove)
                    If keyData = Keys.Right Or keyData = Keys.Left Or keyData = Keys.Up Or keyData = Keys.Down Then
                        DrawToBuffer(picImage)
                        Return True
                    End If
                End If
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Function

    ''' <summary>
    ''' Clears the Alt flag on any key release; the cursor itself is left as it is.
    ''' </summary>
    Private Sub picImage_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles picImage.KeyUp
        Try
            If mFileNameMap = "" Then Return

            mAlt = False
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking with the left button recentres the view on the last recorded mouse position
    ''' by scrolling by its offset from the view centre, e.g. a click at x=600 in an 800-pixel-wide
    ''' view scrolls 200 pixels right.
    ''' </summary>
    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles picImage.DoubleClick
        Try
            If mFileNameMap = "" Then Return

            If mButton <> Windows.Forms.MouseButtons.Left Then Return
            If WaitDrawing() Then Return

            Dim lImageDimension As Size = picImage.ImageSize
            Dim lSizeOfImage As New Size(lImageDimension.Width, lImageDimension.Height)

            ' lRightEnd and lLocationEndScroll are the visible area's far and near edges in
            ' unzoomed image pixels, so they can be compared with the image size.
            Dim lRightEnd As Size = New Size(CInt((picImage.ScrollPosition.X + picImage.Width + 0.5) / mZoomFact), _
                                                          CInt((picImage.ScrollPosition.Y + picImage.Height + 0.5) / mZoomFact))
            Dim lLocationEndScroll As Point = New Point(CInt(picImage.ScrollPosition.X / mZoomFact), _
                                                        CInt(picImage.ScrollPosition.Y / mZoomFact))
            ' Clicks within 20 pixels of an edge are ignored when the map can still scroll further
            ' in that direction; near an edge the map cannot scroll past, the double click still
            ' recentres.
            If mCurrentMouse.X <= 20 And lLocationEndScroll.X > 0 Or _
               mCurrentMouse.Y <= 20 And lLocationEndScroll.Y > 0 Or _
               mCurrentMouse.X >= picImage.Width - 20 And lSizeOfImage.Width > lRightEnd.Width Or _
               mCurrentMouse.Y >= picImage.Height - 20 And lSizeOfImage.Height > lRightEnd.Height Then Return

            MapMove(mCurrentMouse.X - picImage.Width / 2.0, mCurrentMouse.Y - picImage.Height / 2.0)

            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Taking focus on hover lets arrow keys and wheel events reach the picture box without a click
    ''' first.
    ''' </summary>
    Private Sub picImage_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles picImage.MouseHover
        Try
            If Not picImage.Focused Then
                picImage.Focus()
            End If
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Any positive wheel delta zooms in through the zoom menu handler and any other delta, zero
    ''' included, zooms out. The mouse-move handler is then rerun with the wheel's event data so
    ''' position-dependent state reflects the new zoom.
    ''' </summary>
    Private Sub picImage_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picImage.MouseWheel
        Try
            If mFileNameMap = "" Then Return
            If WaitDrawing() Then Return

            If e.Delta > 0 Then
                mnuZoomInc_Click(mnuZoomInc, New EventArgs)
            Else
                mnuZoomDec_Click(mnuZoomDec, New EventArgs)
            End If

            picImage_MouseMove(picImage, e)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Offsets the scroll position by x and y pixels of the zoomed map and clamps the result to
    ''' mRastMapSizePix, so repeated moves stop at the map edges instead of accumulating past them.
    ''' </summary>
    Private Sub MapMove(ByVal x As Integer, ByVal y As Integer)
        Try
            Dim lMapScrollPosition As Point = New Point(picImage.ScrollPosition.X + x, _
                                                        picImage.ScrollPosition.Y + y)
            picImage.ScrollPosition = MapScrollBounds(lMapScrollPosition, mRastMapSizePix)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' These wrappers convert between view pixels and map meters using the current zoom, scroll
    ''' position and map, so their results change whenever any of these is altered.
    ''' </summary>
    Private Function LPixToDist(ByVal pixel As Point) As Coordinates.CartMeters
        Return PixToDist(mZoomFact, pixel, picImage.ScrollPosition, mMap)
    End Function
    Private Function LDistToPix(ByVal meters As Coordinates.CartMeters) As Point
        Return DistToPix(mZoomFact, meters, picImage.ScrollPosition, mMap)
    End Function

    ''' <summary>
    ''' Clamps a scroll position so the view stays within a map of the given size. The upper bound
    ''' is checked first, so for a map narrower than the view the bound goes negative and the later
    ''' check pins it to 0; e.g. map width 500 with view width 800 gives -300, then 0.
    ''' </summary>
    Private Function MapScrollBounds(ByVal lMapScrollPosition As Point, _
                                     ByVal lMapSize As Size) As Point
        Try
            If lMapScrollPosition.X > lMapSize.Width - picImage.Width Then
                lMapScrollPosition.X = lMapSize.Width - picImage.Width
            End If
            If lMapScrollPosition.X < 0 Then lMapScrollPosition.X = 0

            If lMapScrollPosition.Y > lMapSize.Height - picImage.Height Then
                lMapScrollPosition.Y = lMapSize.Height - picImage.Height
            End If
            If lMapScrollPosition.Y < 0 Then lMapScrollPosition.Y = 0

            Return lMapScrollPosition
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Function

    ''' <summary>
    ''' Redraws the image into the control's buffer, overlays the grid and invalidates the control.
    ''' It returns at once while drawing is disabled during SetListTiles or while mDrawActive is
    ''' set.
    ''' </summary>
    Private Sub DrawToBuffer(ByVal lPicImage As PictureBoxPlus)
        Try
            Try
                If Not mDrawEnabled Then Return
                If mDrawActive Then Return
                mDrawActive = True

                Try
                    ' An InvalidOperationException while clearing is ignored and drawing
                    ' continues.
                    lPicImage.BufferedGraphics.Graphics.Clear(SystemColors.Control)
                Catch ex2 As InvalidOperationException

                End Try
                ' A failure to draw the image is reported to the user and closes the form instead
                ' of ending the application.
                Try
                    lPicImage.DrawImage()
                Catch ev As Exception
                    Cursor = Cursors.Default
                    MessageBox.Show(ev.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Close()
                    Return
                End Try
                DrawGrid(lPicImage.BufferedGraphics.Graphics)

                lPicImage.Invalidate()
            Catch ex2 As InvalidOperationException
                mDrawActive = False
                Return
            Catch ex As Exception
                Dim ep As New ErrorMessage(ex)
                FatalError(ep)
                End
            End Try
        Finally
            ' Runs on every exit path, including the early returns above, so mDrawActive is
            ' cleared whenever this method leaves.
            mDrawActive = False
        End Try
    End Sub

    ''' <summary>
    ''' Polls mDrawActive up to cWaitDrawNum times, sleeping cWaitDrawTime between checks on the
    ''' calling thread. It returns True if drawing is still active afterwards, and callers then skip
    ''' their work.
    ''' </summary>
    Private Function WaitDrawing() As Boolean
        Try
            If mDrawActive Then
                Dim i As Integer
                For i = 1 To cWaitDrawNum
                    Thread.Sleep(cWaitDrawTime)
                    If Not mDrawActive Then Exit For
                Next
            End If
            Return mDrawActive
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Function

    ''' <summary>
    ''' Draws in view coordinates: an image-pixel position p appears at p * mZoomFact minus the
    ''' scroll position. Without a map, or when the tile count exceeds cMaxTiles, only a message on
    ''' a filled background at (30,30) is drawn; with tiles switched off in the view menu nothing is
    ''' drawn.
    ''' </summary>
    Private Sub DrawGrid(ByRef gra As Graphics)
        Try
            If mFileNameMap = "" Then
                Dim Loc As Point = New Point(30, 30)
                Dim lTextSize As SizeF = gra.MeasureString(My.Resources.Messages.LoadAMap, mFontText)
                ' Leaves a 3-pixel margin to the right of the measured text in the filled
                ' background.
                Dim lSize As Size = New Size(lTextSize.Width + 3, lTextSize.Height)
                Dim r As Rectangle = New Rectangle(Loc.X, Loc.Y, lSize.Width, lSize.Height)
                gra.FillRectangle(mBackTextBrush, r)
                gra.DrawString(My.Resources.Messages.LoadAMap, mFontText, mForeTextBrush, Loc.X, Loc.Y)

                Return
            End If

            ' The counts come from the labels maintained by the text-box and track-bar handlers.
            If CInt(lblTilesNumWidth.Text) * CInt(lblTilesNumHeight.Text) > cMaxTiles Then
                Dim Loc As Point = New Point(30, 30)
                Dim lTextSize As SizeF = gra.MeasureString(My.Resources.Messages.TooManyTiles, mFontText)
                Dim lSize As Size = New Size(lTextSize.Width + 3, lTextSize.Height)
                Dim r As Rectangle = New Rectangle(Loc.X, Loc.Y, lSize.Width, lSize.Height)
                gra.FillRectangle(mBackTextBrush, r)
                gra.DrawString(My.Resources.Messages.TooManyTiles, mFontText, mForeTextBrush, Loc.X, Loc.Y)

                Return
            End If

            If Not mnuViewTiles.Checked Then Return

            ' Tile size in image pixels is the entered tile size scaled by 100 over the
            ' image-scale track bar, e.g. a width of 512 at scale 50 gives 1024 image pixels.
            Dim lTileSize As Size = New Size(CInt(CInt(txtWidth.Text) * 100 / trkImgScale.Value), _
                                             CInt(CInt(txtHeight.Text) * 100 / trkImgScale.Value))
            Dim j As Integer
            ' One horizontal line at the top of each tile row and one vertical line at the left of
            ' each tile column; the closing right and bottom borders along the image edge are
            ' drawn after these loops.
            For j = 0 To CInt(lblTilesNumHeight.Text) - 1
                Dim ay As Integer = j * lTileSize.Height
                gra.DrawLine(mGridPen, CInt((0 - picImage.ScrollPosition.X) * mZoomFact), _
                                              0 - picImage.ScrollPosition.Y + CInt(ay * mZoomFact), _
                                              0 - picImage.ScrollPosition.X + CInt(picImage.ImageSize.Width * mZoomFact), _
                                              0 - picImage.ScrollPosition.Y + CInt(ay * mZoomFact))
            Next
            Dim i As Integer
            For i = 0 To CInt(lblTilesNumWidth.Text) - 1
                Dim ax As Integer = i * lTileSize.Width
                gra.DrawLine(mGridPen, 0 - picImage.ScrollPosition.X + CInt(ax * mZoomFact), _
                                        CInt((0 - picImage.ScrollPosition.Y) * mZoomFact), _
                                        0 - picImage.ScrollPosition.X + CInt(ax * mZoomFact), _
                                        0 - picImage.ScrollPosition.Y + CInt(picImage.ImageSize.Height * mZoomFact))
            Next

            ' Draw last right line
            gra.DrawLine(mGridPen, _
                                   0 - picImage.ScrollPosition.X + CInt(picImage.ImageSize.Width * mZoomFact), _
                                   0 - picImage.ScrollPosition.Y, _
                                   0 - picImage.ScrollPosition.X + CInt(picImage.ImageSize.Width * mZoomFact), _
                                   0 - picImage.ScrollPosition.Y + CInt(picImage.ImageSize.Height * mZoomFact))
            gra.DrawLine(mGridPen, _
                                   0 - picImage.ScrollPosition.X, _
                                   0 - picImage.ScrollPosition.Y + CInt(picImage.ImageSize.Height * mZoomFact), _
                                   0 - picImage.ScrollPosition.X + CInt(picImage.ImageSize.Width * mZoomFact), _
                                   0 - picImage.ScrollPosition.Y + CInt(picImage.ImageSize.Height * mZoomFact))
            ' Tiles are numbered from 1 row by row, left to right, which matches the order in
            ' which SetListTiles appends list items, so tile n corresponds to item n-1.
            Dim lTileNum As Integer = 0

            For j = 0 To CInt(lblTilesNumHeight.Text) - 1
                For i = 0 To (CInt(lblTilesNumWidth.Text) - 1)
                    lTileNum += 1
                    Dim ax As Integer = i * lTileSize.Width
                    Dim ay As Integer = j * lTileSize.Height

                    Dim lTileSizeX As Integer = lTileSize.Width
                    Dim lTileSizeY As Integer = lTileSize.Height
                    ' Tiles in the last column or row are cut to the image edge; e.g. image width
                    ' 1000 with 300-pixel tiles gives a fourth column starting at 900 and only 100
                    ' wide.
                    If ax + lTileSizeX > picImage.ImageSize.Width Then
                        lTileSizeX = picImage.ImageSize.Width - ax
                    End If
                    If ay + lTileSizeY > picImage.ImageSize.Height Then
                        lTileSizeY = picImage.ImageSize.Height - ay
                    End If

                    ' Tiles whose list item is unchecked are shaded with the disable brush; tiles
                    ' beyond the list's length are left unshaded.
                    If lTileNum <= lisTiles.Items.Count Then
                        If Not lisTiles.Items(lTileNum - 1).Checked Then

                            Dim rectD As Rectangle = New Rectangle(0 - picImage.ScrollPosition.X + CInt(ax * mZoomFact), _
                                                                    0 - picImage.ScrollPosition.Y + CInt(ay * mZoomFact), _
                                                                    lTileSizeX * mZoomFact, lTileSizeY * mZoomFact)
                            gra.FillRectangle(mBackDisableBrush, rectD)
                        End If
                    End If

                    Dim lTextSize As SizeF = gra.MeasureString(lTileNum.ToString, mFontText)
                    Dim lSize As Size = New Size(lTextSize.Width + 3, lTextSize.Height)

                    ' The number label is centred on the tile's area after clipping to the image
                    ' edge.
                    Dim Loc As Point = New Point(0 - picImage.ScrollPosition.X + (ax + lTileSizeX / 2) * mZoomFact - CInt(lSize.Width / 2), _
                                                 0 - picImage.ScrollPosition.Y + (ay + lTileSizeY / 2) * mZoomFact - CInt(lSize.Height / 2))

                    Dim r As Rectangle = New Rectangle(Loc.X, Loc.Y, lSize.Width, lSize.Height)
                    gra.FillRectangle(mBackTextBrush, r)
                    gra.DrawString(lTileNum.ToString, mFontText, mForeTextBrush, Loc.X, Loc.Y)
                Next
            Next
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Resizes lisTiles to the current tile count, capped at cMaxTiles, by removing items from the
    ''' end or appending new ones. Existing items keep their checked state and appended items start
    ''' checked. Drawing is disabled meanwhile and re-enabled in the Finally block, so a redraw
    ''' triggered during the update does nothing.
    ''' </summary>
    Private Sub SetListTiles()
        Try
            lisTiles.SuspendLayout()
            lisTiles.BeginUpdate()
            mDrawEnabled = False
            Dim lTilesCount As Integer = Min(cMaxTiles, _
                                             CInt(lblTilesNumWidth.Text) * CInt(lblTilesNumHeight.Text))
            If lisTiles.Items.Count > lTilesCount Then
                Dim TilesToDelete As Integer = lisTiles.Items.Count - lTilesCount
                Dim k As Integer
                For k = 1 To TilesToDelete
                    lisTiles.Items.RemoveAt(lisTiles.Items.Count - 1)
                Next
            ElseIf lisTiles.Items.Count < lTilesCount Then
                Dim k As Integer
                For k = lisTiles.Items.Count + 1 To lTilesCount
                    lisTiles.Items.Add(k.ToString)
                    lisTiles.Items(lisTiles.Items.Count - 1).Checked = True
                Next
            End If
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        Finally
            lisTiles.EndUpdate()
            lisTiles.ResumeLayout()
            mDrawEnabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Lets through only the digits 0-9, backspace (8) and Ctrl+X (24); every other typed character
    ''' is discarded.
    ''' </summary>
    Private Sub txtWidth_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtWidth.KeyPress
        Try
            Dim lKey As Integer = Asc(e.KeyChar)
            If (lKey < 48 Or lKey > 57) And lKey <> 24 And lKey <> 8 Then e.Handled = True
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Same digit-only filter for the tile height box.
    ''' </summary>
    Private Sub txtHeight_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtHeight.KeyPress
        Try
            Dim lKey As Integer = Asc(e.KeyChar)
            If (lKey < 48 Or lKey > 57) And lKey <> 24 And lKey <> 8 Then e.Handled = True
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Normalises the tile width, then derives the tile count across as Ceiling(map width / tile
    ''' width), e.g. 1000 / 300 gives 4. Empty or zero becomes 1 and values above the map width are
    ''' capped to it; assigning Text re-raises this handler, which runs to completion with the
    ''' corrected value before this call continues. The track bar is capped at its Maximum while the
    ''' label keeps the uncapped count.
    ''' </summary>
    Private Sub txtWidth_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtWidth.TextChanged
        Try
            If mNoFireEvents Then Return
            If txtWidth.Text = "" OrElse _
               CInt(txtWidth.Text) = 0 Then txtWidth.Text = "1"
            If CInt(txtWidth.Text) > mMapSize.Width Then
                txtWidth.Text = mMapSize.Width.ToString
            End If
            trkWidth.Value = Min(CInt(Ceiling(mMapSize.Width / CInt(txtWidth.Text))), trkWidth.Maximum)
            lblTilesNumWidth.Text = CInt(Ceiling(mMapSize.Width / CInt(txtWidth.Text))).ToString

            SetListTiles()

            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the width handler for heights: empty or zero becomes 1, values are capped at the map
    ''' height, and the row count is Ceiling(map height / tile height).
    ''' </summary>
    Private Sub txtHeight_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHeight.TextChanged
        Try
            If mNoFireEvents Then Return
            If txtHeight.Text = "" OrElse _
               CInt(txtHeight.Text) = 0 Then txtHeight.Text = "1"
            If CInt(txtHeight.Text) > mMapSize.Height Then
                txtHeight.Text = mMapSize.Height.ToString
            End If
            trkHeight.Value = Min(CInt(Ceiling(mMapSize.Height / CInt(txtHeight.Text))), trkHeight.Maximum)
            lblTilesNumHeight.Text = CInt(Ceiling(mMapSize.Height / CInt(txtHeight.Text))).ToString

            SetListTiles()

            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Derives the tile width from the chosen number of columns, e.g. 4 columns over a 1000-pixel
    ''' map gives 250 and 3 columns give 334. When the text changes, txtWidth's TextChanged handler
    ''' recomputes the count, rebuilds the list and redraws before this handler sets the label to
    ''' the track bar value and does both again.
    ''' </summary>
    Private Sub trkWidth_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trkWidth.Scroll
        Try
            If mNoFireEvents Then Return
            txtWidth.Text = Ceiling(mMapSize.Width / CDbl(trkWidth.Value)).ToString
            lblTilesNumWidth.Text = trkWidth.Value.ToString

            SetListTiles()

            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim ep As New ErrorMessage(ex)
            FatalError(ep)
            End
        End Try
    End Sub

End Class
