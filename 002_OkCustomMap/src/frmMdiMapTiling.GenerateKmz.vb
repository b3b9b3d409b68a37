' Exports the loaded map image as a KMZ package of KML ground overlays, one overlay per tile
' checked in lisTiles. GenerateKmz walks the tile grid row by row and cuts each tile from
' picImage. It rescales the tile and saves it as a JPEG, converts the tile's corners from map
' pixels to geographic coordinates in gStdDatum, and appends a GroundOverlay to an in-memory
' doc.kml. It then saves doc.kml, zips it with the tile folder using an external archiver, and
' copies the archive to the chosen file. The mStatus field is shared with cmdCancel_Click, and the
' loop polls it to stop early. The remaining handlers open dialogs, apply preference changes and
' redraw the image on resize.
Imports System.IO
Imports System.Xml
Imports Cartography.Coordinates
Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports Cartography.Functions
Imports WinForm
Imports WinForm.FunctionsFreeimage
Imports System.Threading

Partial Friend Class frmMdiMapTiling
    Inherits WinForm.FormPlus


#Region "Variabili Membro"

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Reads the target path from SaveFileDialog1.FileName, not from lFilename. Every failure shows
    ''' a message, sets mStatus to Inactive and returns; nothing is copied to the target unless
    ''' every tile, doc.kml and the archive succeed. An abort returns without changing mStatus.
    ''' </summary>
    Private Sub GenerateKmz(ByVal lFilename As String)

        Try

            ' File doc.kml

            Dim lTempFolder As String = Application.UserAppDataPath & App.cDirTemp
            ' The temp folder is emptied first so that doc.kml and the zip from an earlier run
            ' cannot end up in this archive. If a file there is locked, the export stops instead
            ' of mixing old and new files.
            If Directory.Exists(lTempFolder) Then
                Try
                    Directory.Delete(lTempFolder, True)
                Catch ex As Exception
                    MessageBox.Show(My.Resources.Messages.TempFileLocked, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    mStatus = StatusType.Inactive
                    Exit Sub
                End Try
            End If

            ' Tile JPEGs are written here; CreateDirectory does nothing if the folder already
            ' exists.
            Dim lFolder As String = Application.UserAppDataPath & App.cDirTempFiles
            Directory.CreateDirectory(lFolder)

            Dim lFileInfo As New FileInfo(SaveFileDialog1.FileName)

            Dim lFilenameNoExt As String = FilenameNoExt(lFileInfo.Name)
            ' Spaces become underscores because this stem goes into every tile file name and into
            ' the href paths inside doc.kml.
            lFilenameNoExt = lFilenameNoExt.Replace(" ", "_")

            Dim lXml As XmlDocument = Nothing
            Dim lXmlKml As XmlElement = Nothing
            Dim lXmlDocument As XmlElement = Nothing
            Dim lXmlDeclaration As XmlDeclaration
            Dim lXmlName As XmlElement

            ' The KML tree is built in memory and saved only after every tile is done, so an early
            ' exit leaves no doc.kml behind.
            lXml = New XmlDocument()
            lXmlDeclaration = lXml.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            lXml.AppendChild(lXmlDeclaration)

            lXmlKml = lXml.CreateElement("kml")
            lXmlKml.SetAttribute("xmlns", "http://www.opengis.net/kml/2.2")
            lXmlKml.SetAttribute("xmlns:gx", "http://www.google.com/kml/ext/2.2")
            lXmlKml.SetAttribute("xmlns:kml", "http://www.opengis.net/kml/2.2")
            lXmlKml.SetAttribute("xmlns:atom", "http://www.w3.org/2005/Atom")
            lXml.AppendChild(lXmlKml)

            lXmlDocument = lXml.CreateElement("Document")
            lXmlKml.AppendChild(lXmlDocument)

            lXmlName = lXml.CreateElement("name")
            lXmlName.AppendChild(lXml.CreateTextNode("BelriFen"))
            lXmlDocument.AppendChild(lXmlName)


            Dim lProjDefault As Cartography.XsdMap.projType = Cartography.FunctionsMap.SetProjDefault
            ' Double.MinValue is the failure sentinel from GetMapRotation; any other value is the
            ' map rotation in radians, used for every tile.
            Dim lMapRotationRad As Double = Cartography.FunctionsMap.GetMapRotation(mMap, mMapDatum, lProjDefault)
            If lMapRotationRad = Double.MinValue Then
                Me.Cursor = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ErrCoordinate, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mStatus = StatusType.Inactive
                Exit Sub
            End If

            Dim lTile As Integer = 0
            Dim lCol As Integer = 0

            ' The grid size is parsed from the label texts, so a non-numeric label throws and ends
            ' in the outer Catch.
            For r As Integer = 0 To CType(lblTilesNumHeight.Text, Integer) - 1
                For c As Integer = 0 To CType(lblTilesNumWidth.Text, Integer) - 1

                    ' cmdCancel_Click can set Aborted only while DoEvents runs at the end of each
                    ' tile, so the check is made once per tile, before any work on it.
                    If mStatus = StatusType.Aborted Then
                        Exit Sub
                    End If

                    ' lTile counts every grid cell in row-major order, checked or not, so tile
                    ' file names keep their grid position. lisTiles must list its items in that
                    ' same order.
                    lTile = lTile + 1

                    If lisTiles.Items(lTile - 1).Checked = False Then
                        Continue For
                    End If

                    ' lCol counts only exported tiles and drives the progress bar.
                    lCol = lCol + 1
                    ' Tile size in source pixels is the requested output size scaled back by the
                    ' percentage. For example, a width of 500 at a scale of 50 gives 500*100/50 =
                    ' 1000 source pixels.
                    Dim lTileOriginal As New Size(CType(CInt(txtWidth.Text) * 100 / trkImgScale.Value, Integer), CType(CInt(txtHeight.Text) * 100 / trkImgScale.Value, Integer))
                    Dim lXTile As Integer = c * lTileOriginal.Width
                    Dim lYTile As Integer = r * lTileOriginal.Height

                    Dim lWidthTile As Integer
                    Dim lHeightTile As Integer

                    lWidthTile = lTileOriginal.Width
                    ' Edge tiles are clipped to the image. With an image 2500 wide and 1000-pixel
                    ' tiles, column 2 starts at 2000 and keeps only 500 pixels.
                    If lXTile + lWidthTile > picImage.ImageSize.Width Then
                        lWidthTile = picImage.ImageSize.Width - lXTile
                    End If
                    lHeightTile = lTileOriginal.Height
                    If lYTile + lHeightTile > picImage.ImageSize.Height Then
                        lHeightTile = picImage.ImageSize.Height - lYTile
                    End If

                    Dim lTileSize As New Size(CType(lWidthTile * trkImgScale.Value / 100, Integer), CType(lHeightTile * trkImgScale.Value / 100, Integer))

                    Dim lFilenameNoExtTile As String = lFilenameNoExt & "_" & lTile.ToString
                    Dim lFileImgFile As String = lFilenameNoExtTile & App.cExtJpg
                    Dim lFilenameImg As String = lFolder & lFileImgFile

                    Dim lImageFilter As FunctionsFreeimage.ImageFilter = ImageFilter.Box

                    ' "Box" and any unlisted text both leave the filter as Box.
                    Select Case cboResizeFilter.Text
                        Case "Box"
                            lImageFilter = ImageFilter.Box
                        Case "Bilinear"
                            lImageFilter = ImageFilter.Bilinear
                        Case "BSpline"
                            lImageFilter = ImageFilter.Bspline
                        Case "BiCubic"
                            lImageFilter = ImageFilter.Bicubic
                        Case "CatmullRom"
                            lImageFilter = ImageFilter.Catmullrom
                        Case "Lanczos"
                            lImageFilter = ImageFilter.Lanczos3
                    End Select

                    ' Each tile is first cut at full resolution into this single intermediate
                    ' file, which the next tile overwrites, and is then reloaded so the chosen
                    ' filter can do the downscaling.
                    Dim lTempFileJpg As String = Application.UserAppDataPath & App.cDirTemp & "MapTilingTemp.jpg"
                    Try
                        ' A throw here is reported as the tile being too big for the image to
                        ' save.
                        picImage.SaveImage(lXTile, lYTile, lWidthTile, lHeightTile, lTempFileJpg, ImageFilter.Bilinear, 100)
                    Catch ex As Exception
                        MessageBox.Show(My.Resources.Messages.TileImageTooBig, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End Try

                    Dim lImg As ImgFreeimage
                    Try
                        lImg = New ImgFreeimage(lTempFileJpg)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End Try

                    Try
                        ' Rescale takes the trkImgScale percentage, and the user's JPEG quality
                        ' applies only to this final save.
                        lImg.Rescale(trkImgScale.Value, lImageFilter)
                        If Not lImg.Save(lFilenameImg, Convert.ToInt32(numJpegQuality.Value)) Then
                            Me.Cursor = Cursors.Default
                            MessageBox.Show(My.Resources.Messages.UnableSaveImage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            lImg.Dispose()
                            mStatus = StatusType.Inactive
                            Exit Sub
                        End If
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(My.Resources.Messages.UnableSaveImage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        lImg.Dispose()
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End Try
                    lImg.Dispose()


                    ' Corners and centre are in image pixels. The centre uses integer halves, so a
                    ' 501-pixel width gives an offset of 250 (CInt rounds 250.5 to even).
                    Dim lptUlScr As New Point(lXTile, lYTile)
                    Dim lptUrScr As New Point(lXTile + lWidthTile, lYTile)
                    Dim lptLrScr As New Point(lXTile + lWidthTile, lYTile + lHeightTile)
                    Dim lptLlScr As New Point(lXTile, lYTile + lHeightTile)
                    Dim lptCnScr As New Point(lXTile + CInt(lWidthTile / 2), lYTile + CInt(lHeightTile / 2))

                    ' Each pixel point is turned into map metres with PixToDist, using factor 1
                    ' and origin (0,0), before any rotation.
                    Dim lUlPoint As CartMeters = New CartMeters(Cartography.Functions.PixToDist(1, lptUlScr, New Point(0, 0), mMap).X, Cartography.Functions.PixToDist(1, lptUlScr, New Point(0, 0), mMap).Y, 0)
                    Dim lUrPoint As CartMeters = New CartMeters(Cartography.Functions.PixToDist(1, lptUrScr, New Point(0, 0), mMap).X, Cartography.Functions.PixToDist(1, lptUrScr, New Point(0, 0), mMap).Y, 0)
                    Dim lLrPoint As CartMeters = New CartMeters(Cartography.Functions.PixToDist(1, lptLrScr, New Point(0, 0), mMap).X, Cartography.Functions.PixToDist(1, lptLrScr, New Point(0, 0), mMap).Y, 0)
                    Dim lLlPoint As CartMeters = New CartMeters(Cartography.Functions.PixToDist(1, lptLlScr, New Point(0, 0), mMap).X, Cartography.Functions.PixToDist(1, lptLlScr, New Point(0, 0), mMap).Y, 0)
                    Dim lRotCn As CartMeters = New CartMeters(Cartography.Functions.PixToDist(1, lptCnScr, New Point(0, 0), mMap).X, Cartography.Functions.PixToDist(1, lptCnScr, New Point(0, 0), mMap).Y, 0)

                    If IsNothing(lUlPoint) Or IsNothing(lUrPoint) Or IsNothing(lLrPoint) Or IsNothing(lLlPoint) Or IsNothing(lRotCn) Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(My.Resources.Messages.ErrCoordinate, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End If

                    ' The corners are turned back by the map rotation about the tile centre so
                    ' they line up with the north-south axes. The same angle is then written to
                    ' the KML rotation element, so the viewer rotates the box back.
                    lUlPoint = RotatePointMeters(lUlPoint, lRotCn, -lMapRotationRad)
                    lUrPoint = RotatePointMeters(lUrPoint, lRotCn, -lMapRotationRad)
                    lLrPoint = RotatePointMeters(lLrPoint, lRotCn, -lMapRotationRad)
                    lLlPoint = RotatePointMeters(lLlPoint, lRotCn, -lMapRotationRad)

                    If IsNothing(lUlPoint) Or IsNothing(lUrPoint) Or IsNothing(lLrPoint) Or IsNothing(lLlPoint) Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(My.Resources.Messages.ErrCoordinate, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End If

                    ' The projected metres are inverted to latitude and longitude in radians on
                    ' the map's own datum, using the map's projection.
                    Dim lUlPointGeo As GeoCoordRad = lUlPoint.ProjectionInverse(mMapDatum, mMap.proj)
                    Dim lUrPointGeo As GeoCoordRad = lUrPoint.ProjectionInverse(mMapDatum, mMap.proj)
                    Dim lLrPointGeo As GeoCoordRad = lLrPoint.ProjectionInverse(mMapDatum, mMap.proj)
                    Dim lLlPointGeo As GeoCoordRad = lLlPoint.ProjectionInverse(mMapDatum, mMap.proj)

                    If IsNothing(lUlPointGeo) Or IsNothing(lUrPointGeo) Or IsNothing(lLrPointGeo) Or IsNothing(lLlPointGeo) Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show(My.Resources.Messages.ErrCoordinate, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        mStatus = StatusType.Inactive
                        Exit Sub
                    End If

                    ' The corners are moved from the map datum to gStdDatum, so all overlay
                    ' coordinates share one datum whatever datum the map uses.
                    lUlPointGeo = ConvDatum(lUlPointGeo, mMapDatum, gStdDatum)
                    lUrPointGeo = ConvDatum(lUrPointGeo, mMapDatum, gStdDatum)
                    lLrPointGeo = ConvDatum(lLrPointGeo, mMapDatum, gStdDatum)
                    lLlPointGeo = ConvDatum(lLlPointGeo, mMapDatum, gStdDatum)


                    Dim lXmlGroundOverlay As XmlElement
                    ' Each exported tile gets its own GroundOverlay, named after its tile file
                    ' stem.
                    lXmlGroundOverlay = lXml.CreateElement("GroundOverlay")
                    lXmlDocument.AppendChild(lXmlGroundOverlay)

                    Dim lXmlName1 As XmlElement
                    lXmlName1 = lXml.CreateElement("name")
                    lXmlName1.AppendChild(lXml.CreateTextNode(lFilenameNoExtTile))
                    lXmlGroundOverlay.AppendChild(lXmlName1)


                    Dim lXmlDrawOrder As XmlElement
                    lXmlDrawOrder = lXml.CreateElement("drawOrder")
                    ' Every tile gets the same drawOrder from numKmlDrawOrder.
                    lXmlDrawOrder.AppendChild(lXml.CreateTextNode(numKmlDrawOrder.Value.ToString))
                    lXmlGroundOverlay.AppendChild(lXmlDrawOrder)

                    Dim lXmlColor As XmlElement
                    lXmlColor = lXml.CreateElement("color")
                    ' The KML colour has alpha first and then white, so only transparency changes.
                    ' For example, 128 gives "80ffffff", and 10 gives "a", padded to "0affffff".
                    lXmlColor.AppendChild(lXml.CreateTextNode(Hex(numKmlTransparency.Value).ToLower.PadLeft(2, "0"c) & "ffffff"))
                    lXmlGroundOverlay.AppendChild(lXmlColor)

                    Dim lXmlDescription As XmlElement
                    lXmlDescription = lXml.CreateElement("description")
                    lXmlDescription.AppendChild(lXml.CreateTextNode(mMap.metadata.desc))
                    lXmlGroundOverlay.AppendChild(lXmlDescription)

                    Dim lXmlIcon As XmlElement
                    lXmlIcon = lXml.CreateElement("Icon")
                    lXmlGroundOverlay.AppendChild(lXmlIcon)

                    Dim lXmlHref As XmlElement
                    lXmlHref = lXml.CreateElement("href")
                    ' The href is relative to doc.kml, so the archive must keep the tile JPEGs
                    ' under a files folder beside doc.kml.
                    lXmlHref.AppendChild(lXml.CreateTextNode("files/" & lFileImgFile))
                    lXmlIcon.AppendChild(lXmlHref)

                    Dim lWestRad As Double ' Radianti
                    Dim lEastRad As Double ' Radianti
                    Dim lSouthRad As Double ' Radianti
                    Dim lNorthRad As Double ' Radianti

                    ' Each box side is the average of the two corners on that edge. North is the
                    ' larger of the top and bottom edge mean latitudes and south the smaller; east
                    ' and west use the left and right edge mean longitudes in the same way.
                    lNorthRad = Math.Max((lUlPointGeo.Latitude + lUrPointGeo.Latitude) / 2, (lLlPointGeo.Latitude + lLrPointGeo.Latitude) / 2)
                    lSouthRad = Math.Min((lUlPointGeo.Latitude + lUrPointGeo.Latitude) / 2, (lLlPointGeo.Latitude + lLrPointGeo.Latitude) / 2)
                    lEastRad = Math.Max((lUlPointGeo.Longitude + lLlPointGeo.Longitude) / 2, (lUrPointGeo.Longitude + lLrPointGeo.Longitude) / 2)
                    lWestRad = Math.Min((lUlPointGeo.Longitude + lLlPointGeo.Longitude) / 2, (lUrPointGeo.Longitude + lLrPointGeo.Longitude) / 2)

                    Dim lXmlLatLonBox As XmlElement
                    lXmlLatLonBox = lXml.CreateElement("LatLonBox")
                    lXmlGroundOverlay.AppendChild(lXmlLatLonBox)

                    Dim lXmlNorth As XmlElement
                    lXmlNorth = lXml.CreateElement("north")
                    ' Degrees are formatted with gAppCultureInfo rather than the thread culture,
                    ' so the decimal separator does not follow the user's locale.
                    lXmlNorth.AppendChild(lXml.CreateTextNode(RadToDeg(lNorthRad).ToString(gAppCultureInfo)))
                    lXmlLatLonBox.AppendChild(lXmlNorth)

                    Dim lXmlSouth As XmlElement
                    lXmlSouth = lXml.CreateElement("south")
                    lXmlSouth.AppendChild(lXml.CreateTextNode(RadToDeg(lSouthRad).ToString(gAppCultureInfo)))
                    lXmlLatLonBox.AppendChild(lXmlSouth)

                    Dim lXmlEast As XmlElement
                    lXmlEast = lXml.CreateElement("east")
                    lXmlEast.AppendChild(lXml.CreateTextNode(RadToDeg(lEastRad).ToString(gAppCultureInfo)))
                    lXmlLatLonBox.AppendChild(lXmlEast)

                    Dim lXmlWest As XmlElement
                    lXmlWest = lXml.CreateElement("west")
                    lXmlWest.AppendChild(lXml.CreateTextNode(RadToDeg(lWestRad).ToString(gAppCultureInfo)))
                    lXmlLatLonBox.AppendChild(lXmlWest)

                    Dim lXmlRotation As XmlElement
                    lXmlRotation = lXml.CreateElement("rotation")
                    ' This is the single map rotation, not a per-tile value, so all tiles turn by
                    ' the same angle about their own centres.
                    lXmlRotation.AppendChild(lXml.CreateTextNode(RadToDeg(lMapRotationRad).ToString(gAppCultureInfo)))
                    lXmlLatLonBox.AppendChild(lXmlRotation)

                    ' The progress bar counts exported tiles, not grid cells, so unchecked tiles
                    ' do not advance it.
                    proGenerate.Value = lCol

                    ' DoEvents keeps the form responsive between tiles and lets the Cancel click
                    ' run. GC.Collect releases the memory of the image just handled before the
                    ' next one is loaded.
                    GC.Collect()
                    System.Windows.Forms.Application.DoEvents()
                Next
            Next

            Try
                ' doc.kml goes into the temp folder, where the archiver's include switch picks it
                ' up.
                lXml.Save(lTempFolder & "doc.kml")
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show(My.Resources.Messages.FileErrSave.Replace("{0}", lTempFolder & "doc.kml") & ": " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                mStatus = StatusType.Inactive
                Exit Sub
            End Try

            ' Archivio zip
            Dim lZipExe As String = Application.StartupPath & App.c7ZipExe
            ' The archiver is asked to create a zip in the temp folder holding the tile folder
            ' (trailing backslash trimmed) plus doc.kml, with every path quoted so spaces are
            ' allowed.
            Dim arguments As String = "a -tzip """ & lTempFolder & "MapTilingKmlKmz.zip"" """ & lFolder.TrimEnd("\"c) & """ -i!""" & lTempFolder & "doc.kml"""
            Dim proc As System.Diagnostics.Process = New System.Diagnostics.Process()
            proc.StartInfo.FileName = lZipExe
            proc.StartInfo.Arguments = arguments
            proc.StartInfo.UseShellExecute = False
            proc.StartInfo.RedirectStandardError = True
            proc.StartInfo.CreateNoWindow = True

            ' Standard error is read to the end before polling for exit. Because ReadToEnd returns
            ' only when the process closes the stream, a full pipe buffer cannot stall the
            ' archiver.
            proc.Start()

            ' ascolta errore
            Dim mErrors As String = proc.StandardError.ReadToEnd()

            ' poll the process for an exit every 100 milliseconds.
            While Not proc.HasExited
                Thread.Sleep(100)
            End While

            ' A non-zero exit code is treated as failure and shown with the captured error text.
            If proc.ExitCode <> 0 Then
                MessageBox.Show(My.Resources.Messages.ErrZip & " " & proc.ExitCode.ToString & " " & mErrors, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mStatus = StatusType.Inactive
                Exit Sub
            End If


            ' The zip is copied over the chosen path with overwrite on. CopyFile returns False on
            ' failure, and in that case mStatus is reset here.
            If App.CopyFile(lTempFolder & "MapTilingKmlKmz.zip", SaveFileDialog1.FileName, True, Me.Text) = False Then
                mStatus = StatusType.Inactive
                Exit Sub
            End If

        Catch ex As Exception
            ' Any unexpected exception is reported through FatalError, and End then terminates the
            ' application.
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub


    ''' <summary>
    ''' Only sets the flag; GenerateKmz sees it at the start of its next tile.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Try
            mStatus = StatusType.Aborted
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The language is remembered before the dialog opens so AggiornaPreferenze can tell
            ' whether it changed. The same handler runs for both OK and Apply.
            mLanguageOld = gPreferences.general.language
            Dim lFormPreferences As New frmMdiPreferences
            AddHandler lFormPreferences.cmdOk.Click, AddressOf frmMdiPreferences_cmdOk
            AddHandler lFormPreferences.cmdApply.Click, AddressOf frmMdiPreferences_cmdApply
            lFormPreferences.ShowDialog()
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub frmMdiPreferences_cmdOk(sender As Object, e As System.EventArgs)
        Try
            AggiornaPreferenze()
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub
    Private Sub frmMdiPreferences_cmdApply(sender As Object, e As System.EventArgs)
        Try
            AggiornaPreferenze()
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Runs after OK or Apply in the preferences dialog. A changed language can close the form for
    ''' a restart; otherwise the status bar is refreshed so new coordinate settings show at once.
    ''' </summary>
    Private Sub AggiornaPreferenze()
        Try
            Me.Cursor = Cursors.WaitCursor
            If mLanguageOld <> gPreferences.general.language Then
                Dim lRes As DialogResult = MessageBox.Show(My.Resources.Messages.LanguageChanged, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                If lRes = Windows.Forms.DialogResult.Yes Then
                    mRestart = True
                    ' Apply leaves the modal preferences dialog open, and Mono does not close its
                    ' owner under it: it is closed first, as OK does.
                    Application.OpenForms.OfType(Of frmMdiPreferences)().ToList().ForEach(Sub(f) f.Close())
                    Me.Close()
                    ' The method returns only while mRestart is still set after Me.Close();
                    ' otherwise it goes on to refresh the status bar.
                    If mRestart Then Exit Sub
                End If
            End If
            ' Il formato delle coordinate (viewDegree e decimali) vale subito nella barra di stato
            Call StatusbarMapTooltip(mMap)
            ' The map-centre projection display needs a loaded map, so it is skipped when mMap is
            ' Nothing.
            If Not IsNothing(mMap) Then Call StatusBarMapCenterProjection(mMap, mMapDatum, mMapAltDatum)
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub mnuHelpHelp_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpHelp.Click
        Try
            ' The first two characters of the language code replace "##" in the help address. A
            ' code shorter than two characters throws here and ends in FatalError.
            Dim lLng As String = gPreferences.general.language.Substring(0, 2)
            App.OpenUrl("http://www.mapviewer.example/##_help_utymaptiling.asp".Replace("##", lLng))
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub
    Private Sub mnuRegister_Click(sender As System.Object, e As System.EventArgs) Handles mnuRegister.Click
        Try
            Dim lFormDlg As New frmMdiHelpRegister
            lFormDlg.ShowDialog()
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub
    Private Sub mnuAbout_Click(sender As System.Object, e As System.EventArgs) Handles mnuAbout.Click
        Try
            Dim lFormDlg As New frmMdiHelpAbout
            lFormDlg.ShowDialog()
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub

    Private Sub picImage_Resize(sender As Object, e As System.EventArgs) Handles picImage.Resize
        Try
            ' While WaitDrawing returns True, the resize does not redraw the buffer.
            If WaitDrawing() = True Then
                Exit Sub
            End If
            DrawToBuffer(picImage)
        Catch ex As Exception
            Dim lErr As New WinForm.ErrorMessage(ex)
            FatalError(lErr)
            End
        End Try
    End Sub

#End Region

End Class
