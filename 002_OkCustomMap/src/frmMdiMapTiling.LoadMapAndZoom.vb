Imports Cartography
Imports Cartography.Coordinates
Imports WinForm
Imports System.Math

Partial Class frmMdiMapTiling
    Inherits WinForm.FormPlus

#Region "Load map"

    ''' <summary>
    ''' Reads the map with the loader of its format, shows its image and sets the tile grid. A
    ''' loader that returns Nothing (cancelled or rejected input) leaves the current map as it is.
    ''' </summary>
    Private Sub LoadMap(ByVal lFilename As String)
        ' Any exception that escapes this method goes to App.FatalError, and End then stops the
        ' program.
        Try
            Dim lMap As XsdMap.map
            ' The extension is lower-cased before matching, so ".TFW" and ".tfw" choose the same
            ' loader. The loaders for ECW, Ozi, CompeGPS and TrackMaker also receive picImageInfo.
            Select Case IO.Path.GetExtension(lFilename).ToLower
                Case App.cExtOkm
                    lMap = LoadMapFromBelriFen(lFilename, Me.Text)
                Case App.cExtEcw
                    lMap = LoadMapFromEcw(lFilename, picImageInfo, Me.Text)
                Case App.cExtTif
                    lMap = LoadMapFromGeoTiff(lFilename, Me.Text)
                ' These world-file extensions are matched as literal strings, and each of them
                ' goes to LoadMapFromWorldFile.
                Case ".gfw", ".jgw", ".pgw", ".tfw", ".bpw"
                    lMap = LoadMapFromWorldFile(lFilename, Me.Text)
                Case App.cExtOziMap
                    lMap = LoadMapFromOzi(lFilename, picImageInfo, Me.Text)
                Case App.cExtCompeMap
                    lMap = LoadMapFromCompeGps(lFilename, picImageInfo, Me.Text)
                Case App.cExtTrackMaker
                    lMap = LoadMapFromTrackMaker(lFilename, picImageInfo, Me.Text)
                Case App.cExtGmi
                    lMap = LoadMapFromGpsTuner(lFilename, Me.Text)
                Case Else
                    ' An unknown extension shows an error and returns before any field of the
                    ' current map is touched.
                    MessageBox.Show(My.Resources.Messages.NoSuppMapType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
            End Select
            If lMap Is Nothing Then Return

            ' The image lies beside the map file, or else in the preferred image folder.
            Dim lFileNameImg As String = DirSlash(New IO.FileInfo(lFilename).DirectoryName) & lMap.filename
            If Not IO.File.Exists(lFileNameImg) AndAlso App.gPreferences.maps.altMapImageDir <> "" Then
                lFileNameImg = DirSlash(App.gPreferences.maps.altMapImageDir) & lMap.filename
            End If

            ' The image is loaded before any m* field is assigned. If LoadImage fails, the earlier
            ' map name, datums and sizes stay set while the picture is cleared.
            Me.Cursor = Cursors.WaitCursor
            Try
                picImage.LoadImage(lFileNameImg)
            Catch ex As Exception
                ' The cursor is reset before the message box. The picture is cleared and the
                ' controls are disabled, except the Preferences menu and button.
                Me.Cursor = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenImgFile.Replace("{0}", lFileNameImg) & vbNewLine & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ClearImage(picImage)
                SetControls(False)
                Me.mnuPreferences.Enabled = True
                Me.btnPreferences.Enabled = True
                DrawToBuffer(picImage)
                Return
            End Try
            Me.Cursor = Cursors.Default

            ' The map state is committed only after its image has loaded.
            mMap = lMap
            mFileNameMap = lFilename
            mFileNameImg = lFileNameImg
            ' Both datums are looked up by name in gDatums. If the alternate grid's datum is not
            ' found, the main datum is used instead, so the status-bar calls below never receive
            ' Nothing for it.
            mMapDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, mMap.datum)
            mMapAltDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, mMap.altGrid.datum)
            If mMapAltDatum Is Nothing Then mMapAltDatum = mMapDatum

            ' Default grid: full scale, tiles as large as a handheld GPS takes.
            mNoFireEvents = True
            ' mNoFireEvents keeps the scale and text handlers from running while these controls
            ' are set together. UpdateTilesCount then runs the width and height handlers once,
            ' with the final values.
            trkImgScale.Value = 100
            lblImgScale.Text = trkImgScale.Value.ToString & "%"
            ' At 100 % the scaled map size equals the image size. A map smaller than
            ' cMaxSizeGarmin on both sides therefore starts as one tile.
            mMapSize = picImage.ImageSize
            txtWidth.Text = Min(cMaxSizeGarmin, mMapSize.Width).ToString
            txtHeight.Text = Min(cMaxSizeGarmin, mMapSize.Height).ToString
            mNoFireEvents = False
            UpdateTilesCount()

            ' ZoomFit divides by ImageSize, so it must run after LoadImage. Through SetZoom it
            ' also sets mRastMapSizePix, which the panning code clamps against.
            ZoomFit()
            SetControls(True)
            StatusbarMapTooltip(mMap)
            StatusBarMapCenterProjection(mMap, mMapDatum, mMapAltDatum)
            ' The cursor readout starts at the origin, so the status bar has values before the
            ' first mouse move.
            StatusBarMapCursor(0, 0, mMap, picImage.ImageSize, New Point(0, 0), mZoomFact, trkImgScale.Value)
            Me.Text = Application.ProductName & " - " & New IO.FileInfo(lFilename).Name
            DrawToBuffer(picImage)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    ''' <summary>
    ''' Tile counts and list from the tile size and the scaled map size, through the tile size
    ''' boxes' own handlers.
    ''' </summary>
    Private Sub UpdateTilesCount()
        ' The handlers are called directly because the Text values were set while events were
        ' suppressed. Each handler rebuilds the tile list and redraws.
        txtWidth_TextChanged(txtWidth, EventArgs.Empty)
        txtHeight_TextChanged(txtHeight, EventArgs.Empty)
    End Sub

#End Region

#Region "Zoom"

    ''' <summary>
    ''' Sets the zoom, keeping the image point at the centre of the view where it was.
    ''' </summary>
    Private Sub SetZoom(ByVal lZoom As Double)
        ' The view centre in image pixels is the scroll offset plus half the box, divided by the
        ' old zoom. For example, scroll 400 in an 800-wide box at zoom 2 gives (400+400)/2 = 400.
        ' At a new zoom of 4, the scroll becomes 400*4-400 = 1200, which is then clamped.
        Dim lCenterX As Double = (picImage.ScrollPosition.X + picImage.Width / 2) / mZoomFact
        Dim lCenterY As Double = (picImage.ScrollPosition.Y + picImage.Height / 2) / mZoomFact
        mZoomFact = lZoom
        picImage.ZoomFactor = lZoom
        ' This is the zoomed map size in screen pixels, the limit that MapScrollBounds applies to
        ' the scroll position.
        mRastMapSizePix = New Size(CInt(picImage.ImageSize.Width * lZoom), CInt(picImage.ImageSize.Height * lZoom))
        picImage.ScrollPosition = MapScrollBounds(New Point(CInt(lCenterX * lZoom - picImage.Width / 2), CInt(lCenterY * lZoom - picImage.Height / 2)), mRastMapSizePix)
        DrawToBuffer(picImage)
        ' The last mouse point is passed so the status bar matches the new zoom without waiting
        ' for a mouse move.
        StatusBarMapCursor(mCurrentMouse.X, mCurrentMouse.Y, mMap, picImage.ImageSize, mCurrentMouse, mZoomFact, trkImgScale.Value)
    End Sub

    ''' <summary>
    ''' Refuses a zoom outside cZoomFactorMin/cZoomFactorMax or past cZoomMaxWidthHeight pixels.
    ''' </summary>
    Private Sub ZoomChecked(ByVal lZoom As Double)
        ' The zoom factor and both zoomed image sides are tested. On a refusal, the zoom stays
        ' unchanged.
        If lZoom < cZoomFactorMin Or lZoom > cZoomFactorMax Or _
           picImage.ImageSize.Width * lZoom > cZoomMaxWidthHeight Or picImage.ImageSize.Height * lZoom > cZoomMaxWidthHeight Then
            MessageBox.Show(My.Resources.Messages.ZoomOutRange, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        SetZoom(lZoom)
    End Sub

    Private Sub ZoomFit()
        ' The smaller of the two ratios makes the whole image fit. For example, an 800×600 box and
        ' a 1600×600 image give Min(0.5, 1) = 0.5. This call goes straight to SetZoom without the
        ' range check.
        SetZoom(Min(picImage.Width / picImage.ImageSize.Width, picImage.Height / picImage.ImageSize.Height))
    End Sub

    Private Sub mnuZoomInc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomInc.Click
        Try
            ' Nothing happens with no map loaded, or while a draw is still active after
            ' WaitDrawing's wait.
            If mFileNameMap = "" OrElse WaitDrawing() Then Return
            ' Zooming in multiplies by the step and zooming out divides by it, so one step in and
            ' one step out return to the same factor.
            ZoomChecked(mZoomFact * cMapZoomFactorStep)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub mnuZoomDec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomDec.Click
        Try
            If mFileNameMap = "" OrElse WaitDrawing() Then Return
            ZoomChecked(mZoomFact / cMapZoomFactorStep)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub mnuZoomFit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomFit.Click
        Try
            If mFileNameMap = "" OrElse WaitDrawing() Then Return
            ZoomFit()
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub mnuZoom100_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoom100.Click
        Try
            If mFileNameMap = "" OrElse WaitDrawing() Then Return
            ' A factor of 1.0 shows one image pixel per screen pixel. It still passes the size
            ' check.
            ZoomChecked(1.0)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

#End Region

#Region "Mouse, tiles, scale"

    ''' <summary>
    ''' A left drag pans the map; the status bar follows the image point under the mouse. It also
    ''' runs on a button press, as the move that Windows sends with it, so the double-click
    ''' handler finds the button in mButton.
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picImage.MouseMove, picImage.MouseDown
        Try
            If mFileNameMap = "" Then Return
            mButton = e.Button
            If e.Button = MouseButtons.Left Then
                picImage.Cursor = App.gCurMove
                ' The pan is the last mouse position minus the current one. Dragging right by 10
                ' gives x = -10, which scrolls the view left so the map follows the pointer.
                MapMove(mCurrentMouse.X - e.X, mCurrentMouse.Y - e.Y)
                DrawToBuffer(picImage)
            ElseIf Not mAlt Then
                picImage.Cursor = Cursors.Default
            End If
            ' The position is stored after the pan, so the next move is measured from here.
            mCurrentMouse = e.Location

            ' A screen point becomes an image pixel by adding the scroll offset, dividing by the
            ' zoom and flooring. For example, x 50 with scroll 150 at zoom 2 gives pixel 100.
            Dim lPixel As New Point(CInt(Floor((e.X + picImage.ScrollPosition.X) / mZoomFact)), CInt(Floor((e.Y + picImage.ScrollPosition.Y) / mZoomFact)))
            StatusBarMapCursor(e.X, e.Y, mMap, picImage.ImageSize, lPixel, mZoomFact, trkImgScale.Value)
            If lPixel.X < 0 Or lPixel.Y < 0 Or lPixel.X >= picImage.ImageSize.Width Or lPixel.Y >= picImage.ImageSize.Height Then
                stsLblLon.Text = My.Resources.Messages.PositionOutMap
                stsLblLat.Text = ""
                stsLblEast.Text = ""
                stsLblNorth.Text = ""
                stsLblZone.Text = ""
                Return
            End If
            ' The inverse projection turns the point's cartesian meters into geographic
            ' coordinates. A Nothing result leaves the coordinate labels as they were.
            Dim lGeo As GeoCoordRad = LPixToDist(e.Location).ProjectionInverse(mMapDatum, mMap.proj)
            If lGeo IsNot Nothing Then StatusBarMapCoordinate(mMap, mMapDatum, mMapAltDatum, lGeo)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub mnuViewTiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewTiles.Click
        Try
            ' The menu item and the toolbar button stay in step. The redraw shows or hides the
            ' grid, since DrawGrid reads mnuViewTiles.Checked.
            mnuViewTiles.Checked = Not mnuViewTiles.Checked
            btnViewTiles.Checked = mnuViewTiles.Checked
            DrawToBuffer(picImage)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub trkImgScale_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trkImgScale.Scroll
        Try
            If mNoFireEvents Then Return
            lblImgScale.Text = trkImgScale.Value.ToString & "%"
            ' The tile counts use the image size scaled by the percentage. For example, 2000
            ' pixels at 50 % gives 1000.
            mMapSize = New Size(CInt(picImage.ImageSize.Width * trkImgScale.Value / 100), CInt(picImage.ImageSize.Height * trkImgScale.Value / 100))
            UpdateTilesCount()
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    ''' <summary>
    ''' Picks the tile size within cMaxSizeGarmin pixels and lowers the image scale until the map
    ''' needs no more than cMaxTilesGarmin tiles.
    ''' </summary>
    Private Sub mnuOptimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptimize.Click
        Try
            If mFileNameMap = "" OrElse WaitDrawing() Then Return
            Dim lScale As Integer = 100
            Do
                ' Max(1, ...) keeps both sides at least 1 pixel at low scales.
                mMapSize = New Size(Max(1, CInt(picImage.ImageSize.Width * lScale / 100)), Max(1, CInt(picImage.ImageSize.Height * lScale / 100)))
                ' The column and row counts assume tiles of the full cMaxSizeGarmin. The loop
                ' lowers the scale by 1 % at a time until the counts fit or the scale reaches the
                ' track bar's Minimum.
                Dim lCols As Integer = CInt(Ceiling(mMapSize.Width / cMaxSizeGarmin))
                Dim lRows As Integer = CInt(Ceiling(mMapSize.Height / cMaxSizeGarmin))
                If lCols * lRows <= cMaxTilesGarmin Or lScale = trkImgScale.Minimum Then
                    ' Tiles as even as the counts allow.
                    mNoFireEvents = True
                    trkImgScale.Value = lScale
                    lblImgScale.Text = lScale.ToString & "%"
                    ' The width is divided evenly among the columns. For example, a width of 1100
                    ' that needs 2 columns gives tiles of 550 instead of one full tile plus a thin
                    ' remainder.
                    txtWidth.Text = CInt(Ceiling(mMapSize.Width / lCols)).ToString
                    txtHeight.Text = CInt(Ceiling(mMapSize.Height / lRows)).ToString
                    mNoFireEvents = False
                    Exit Do
                End If
                lScale -= 1
            Loop
            ' This runs after events are enabled again, so the handlers recompute the counts and
            ' the list from the new size.
            UpdateTilesCount()
            ToolTip1.SetToolTip(pnlControls, My.Resources.Messages.SuppHandheldGps)
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

#End Region

#Region "Generate, Exit"

    Private Sub mnuGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGenerate.Click
        Try
            If mFileNameMap = "" Then Return
            ' The full count is read from the labels because the tile list is capped at cMaxTiles.
            If CInt(lblTilesNumWidth.Text) * CInt(lblTilesNumHeight.Text) > cMaxTiles Then
                MessageBox.Show(My.Resources.Messages.TooManyTiles, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If lisTiles.CheckedItems.Count = 0 Then
                MessageBox.Show(My.Resources.Messages.NoSelectedTiles, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            SaveFileDialog1.Title = My.Resources.Messages.ExportKmzFile
            ' The dialog opens in the last export folder, and the folder is remembered only after
            ' OK.
            SaveFileDialog1.InitialDirectory = App.gInitDirIex
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.DefaultExt = "kmz"
            SaveFileDialog1.Filter = "KMZ (*.kmz)|*.kmz"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.OverwritePrompt = True
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Return
            App.gInitDirIex = New IO.FileInfo(SaveFileDialog1.FileName).DirectoryName
            ' Refresh repaints the form before the long export starts.
            Refresh()

            mStatus = StatusType.Active
            SetControls(False)
            mnuLoadMap.Enabled = False
            btnLoadMap.Enabled = False
            proGenerate.Minimum = 0
            ' The progress bar counts one step per checked tile.
            proGenerate.Maximum = lisTiles.CheckedItems.Count
            proGenerate.Value = 0
            proGenerate.Visible = True
            cmdCancel.Visible = True
            Me.Cursor = Cursors.WaitCursor
            Try
                GenerateKmz(SaveFileDialog1.FileName)
            Finally
                ' This Finally block restores the controls even if GenerateKmz throws. The
                ' exception then reaches the outer Catch, which ends the program.
                Me.Cursor = Cursors.Default
                proGenerate.Visible = False
                cmdCancel.Visible = False
                SetControls(True)
                mnuLoadMap.Enabled = True
                btnLoadMap.Enabled = True
            End Try

            ' GenerateKmz sets Inactive itself on the errors it reports.
            If mStatus = StatusType.Active Then
                MessageBox.Show(My.Resources.Messages.OperationOk, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf mStatus = StatusType.Aborted Then
                MessageBox.Show(My.Resources.Messages.OperationAborted, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' The status is reset to Inactive so the next export starts from a known state.
            mStatus = StatusType.Inactive
        Catch ex As Exception
            App.FatalError(New ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

#End Region

End Class
