' Imports georeferenced maps into XsdMap.map objects from several sources: a native .okm file, ECW
' images, GeoTIFFs, world files, and the Ozi, CompeGps, TrackMaker and GpsTuner formats. Each
' loader reads its source and locates, copies or writes the image file. It then fills in filename,
' size, grids, datum and projection, and adds reference points that pair image pixels with
' longitude and latitude. When the datum or projection cannot be taken from the source, wizard
' forms are shown in turn; they exchange their choices with the loader through shared gTmp
' globals, which the loader seeds before the first page. Every loader except the .okm one finishes
' by calling EvaluateCoeffFor, EvaluateCoeffInv and then EvaluateCoverMap on the new map. Expected
' failures show a message box and return Nothing, while an unexpected exception goes to FatalError
' and the program ends.
Option Explicit On
Option Strict On

Imports OkCustomMap.App
Imports WinForm
Imports System.Windows.Forms
Imports System.IO
Imports Cartography
Imports Cartography.Coordinates
Imports Cartography.XsdMap
Imports Cartography.FunctionsVect

Module FunctionsMapLoad
    ' ####################################################################################################
    '   FUNCTIONS
    ' ####################################################################################################


    ''' <summary>
    ''' Load map with file ending .okm
    ''' </summary>
    ''' <param name="lFilename">Filename of mapfile</param>
    ''' <param name="lCaption">Caption of Message boxes</param>
    ''' <returns>XsdMap.mapType</returns>
    Friend Function LoadMapFromBelriFen(ByVal lFilename As String, ByVal lCaption As String) As XsdMap.map
        ' Reads the map description with App.LoadMap and, when it names an image, checks that the
        ' image exists. The image is looked for first in the folder of the .okm file and then in
        ' altMapImageDir from the preferences. Only existence is tested: the filename stored in
        ' the map is left as read, and the map is returned without any coefficient evaluation.
        ' Nothing means the user has already been told why.
        Dim mMap As XsdMap.map
        Dim mFileInfo As FileInfo
        Dim mFileInfoMap As FileInfo
        Try

            ' The wait cursor stays until a message box is due. Every early exit resets it to
            ' Default first, and the Finally block resets it again on the way out.
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            mMap = New XsdMap.map
            ' A failing App.LoadMap is an expected error. Its message is appended to the
            ' FileOkmNotValid text and the caller gets Nothing, rather than taking the fatal path
            ' in the outer Catch.
            Try
                mMap = App.LoadMap(mFileInfo.FullName)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.FileOkmNotValid.Replace("{0}", lFilename) & vbNewLine & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            ' An empty filename means there is no image to look for, so the map is returned as
            ' loaded.
            If mMap.filename <> "" Then
                mFileInfoMap = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mMap.filename)
                If Not mFileInfoMap.Exists Then
                    ' IIf returns Object and evaluates both arms, hence the ToString. With
                    ' altMapImageDir empty, the second probe repeats the .okm folder; with it set,
                    ' the probe is DirSlash of that folder followed by mMap.filename. The error
                    ' message names the path of this second probe.
                    mFileInfoMap = New FileInfo(DirSlash(IIf(App.gPreferences.maps.altMapImageDir = "", mFileInfo.DirectoryName, App.gPreferences.maps.altMapImageDir).ToString) & mMap.filename)
                    If Not mFileInfoMap.Exists Then
                        Cursor.Current = Cursors.Default
                        MessageBox.Show(My.Resources.Messages.FileNoExists.Replace("{0}", mFileInfoMap.FullName),
                                lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return Nothing
                    End If
                End If

            End If
            Return mMap

        Catch ex As Exception
            ' Anything not caught by the inner handlers is unexpected. ErrorMessage wraps the
            ' exception for FatalError, and End then stops the whole application, so callers never
            ' get a return value from this branch.
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Load map of type ECW
    ''' </summary>
    Friend Function LoadMapFromEcw(ByVal lFilename As String, ByVal lPicImageInfo As PictureBoxPlus, ByVal lCaption As String) As XsdMap.map
        ' Builds a map from the ECW header read through PictureBoxPlus.GetEcwInfo: the image size,
        ' a projection preset found from the header's projection code, a datum found from its
        ' datum name, and two reference points at the image corners. An unknown projection opens a
        ' three-page wizard that also sets the datum. A known projection with an unknown datum
        ' opens a one-page datum wizard. Either wizard ends the load with Nothing unless it was
        ' left with Confirm.
        Dim mFileInfo As FileInfo
        Dim mEcwInfo As PictureBoxPlus.EcwInfo
        Dim mMap As XsdMap.map
        Dim mProjections As XsdProjectionPresets.projectionPresetType
        Dim mMaxX, mMaxY As Double
        Dim mMinX, mMinY As Double
        Dim mGeoCoordRadMaxRad, mGeoCoordRadMinRad As GeoCoordRad
        Dim mMapGref As New XsdMap.grefpntType
        Dim mDatumName As String
        Dim mFarr As Form()
        Dim mCartMetersMaxM, mCartMetersMinM As CartMeters
        Dim mConvUnit As XsdConversionUnits.conversionUnitType


        Try

            ' The cursor is switched back to Default before every message box below and again in
            ' Finally.
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            Try
                ' A header that cannot be read is reported with the underlying exception text, and
                ' the load ends.
                mEcwInfo = lPicImageInfo.GetEcwInfo(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenEcwMap.Replace("{0}", lFilename) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            ' A projection of RAW, in any letter case, is refused with an information message
            ' instead of being looked up as a preset.
            If mEcwInfo.Projection.ToUpper = "RAW" Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.EcwRaw.Replace("{0}", mFileInfo.Name),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return Nothing
            End If

            ' The new map gets the bare file name, the pixel size from the header and the default
            ' grids; projection, datum and reference points are filled in below.
            mMap = New XsdMap.map
            mMap.filename = mFileInfo.Name
            mMap.size.width = mEcwInfo.ImageWidth
            mMap.size.height = mEcwInfo.ImageHeight
            mMap.grid = FunctionsMap.SetGridDefault()
            mMap.altGrid = FunctionsMap.SetAltGridDefault()
            Dim mProjectionName As String = ""
            ' Only codes that start with NUTM or SUTM and continue with a two-character numeric
            ' zone become a preset name. Example: NUTM32 gives Substring(4, 2) = 32 and the name
            ' Universal Transverse Mercator - Zone 32 (N); SUTM32 gives the same name ending in
            ' (S). Any other code leaves the name empty before the lookup.
            If mEcwInfo.Projection.ToUpper.StartsWith("NUTM") AndAlso IsNumeric(mEcwInfo.Projection.Substring(4, 2)) Then mProjectionName = "Universal Transverse Mercator - Zone " & mEcwInfo.Projection.Substring(4, 2) & " (N)"
            If mEcwInfo.Projection.ToUpper.StartsWith("SUTM") AndAlso IsNumeric(mEcwInfo.Projection.Substring(4, 2)) Then mProjectionName = "Universal Transverse Mercator - Zone " & mEcwInfo.Projection.Substring(4, 2) & " (S)"
            ' gProjectionPresets is searched by that name. Nothing sends the user through the
            ' wizard; anything else supplies the projection directly.
            mProjections = Cartography.Functions.GetProjectionPreset(gProjectionPresets, mProjectionName)
            ' projection unknown
            If IsNothing(mProjections) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ProjectionUnknown.Replace("{0}", mEcwInfo.Projection),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' The wizard pages come in this order: projection preset, datum, projection.
                ' Before the first page the shared globals are seeded with the Customized preset
                ' name, the standard datum and the default projection and grids, so the pages
                ' start from those values.
                ReDim mFarr(2)
                mFarr(0) = New frmSelectProjectionPreset
                mFarr(1) = New frmSelectDatum
                mFarr(2) = New frmSelectProjection
                gTmpProjectionPredef = "Customized"
                gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)
                gTmpProjection = FunctionsMap.SetProjDefault
                gTmpGrid = FunctionsMap.SetGridDefault()
                gTmpAltGrid = FunctionsMap.SetAltGridDefault()

                ' This wizard loop is repeated in every loader. Before each page, gTmpOperation is
                ' reset to Cancel, so a page closed without a choice counts as Cancel. gTmpFirst
                ' and gTmpLast tell the page its position: with three pages, i = 0 gives First
                ' True and Last False, and i = 2 gives Last True. PreviousStep and NextStep move
                ' the index. Any other result, Confirm included, leaves the loop with
                ' gTmpOperation still holding it.
                Dim i As Integer = 0
                Do
                    gTmpOperation = eOperation.Cancel
                    gTmpFirst = i = LBound(mFarr)
                    gTmpLast = i = UBound(mFarr)
                    gTmpCancel = True
                    gTmpEnd = True
                    mFarr(i).ShowDialog()
                    If gTmpOperation = eOperation.PreviousStep Then
                        i -= 1
                    ElseIf gTmpOperation = eOperation.NextStep Then
                        i += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' form not completely closed
                If gTmpOperation <> eOperation.Confirm Then Return Nothing
                ' The wizard's projection is copied field by field into mMap.proj. Only the
                ' datum's name is stored in the map; the datum object itself stays in gTmpDatum.
                mMap.projectionPredef = gTmpProjectionPredef
                mMap.proj.name = gTmpProjection.name
                mMap.proj.centerLon = gTmpProjection.centerLon
                mMap.proj.centerLat = gTmpProjection.centerLat
                mMap.proj.scaleX = gTmpProjection.scaleX
                mMap.proj.scaleY = gTmpProjection.scaleY
                mMap.proj.falseNorthing = gTmpProjection.falseNorthing
                mMap.proj.falseEasting = gTmpProjection.falseEasting
                mMap.proj.centerLineAzimuth = gTmpProjection.centerLineAzimuth
                mMap.proj.centerLineBearing = gTmpProjection.centerLineBearing
                mMap.proj.firstStdLat = gTmpProjection.firstStdLat
                mMap.proj.secondStdLat = gTmpProjection.secondStdLat
                mMap.datum = gTmpDatum.name
            Else
                ' With a known preset, the preset name and its projection fields are taken over
                ' directly, and only the datum still has to be resolved.
                mMap.projectionPredef = mProjections.name
                mMap.proj.name = mProjections.projection.name
                mMap.proj.centerLon = mProjections.projection.centerLon
                mMap.proj.centerLat = mProjections.projection.centerLat
                mMap.proj.scaleX = mProjections.projection.scaleX
                mMap.proj.scaleY = mProjections.projection.scaleY
                mMap.proj.falseNorthing = mProjections.projection.falseNorthing
                mMap.proj.falseEasting = mProjections.projection.falseEasting
                mMap.proj.centerLineAzimuth = mProjections.projection.centerLineAzimuth
                mMap.proj.centerLineBearing = mProjections.projection.centerLineBearing
                mMap.proj.firstStdLat = mProjections.projection.firstStdLat
                mMap.proj.secondStdLat = mProjections.projection.secondStdLat


                ' The wait cursor is shown again for the datum search after the preset handling.
                Cursor.Current = Cursors.WaitCursor
                ' some datums in ECW maps are named differently
                mDatumName = mEcwInfo.Datum
                ' Example: an ECW datum of WGS84 or RAW is looked up in gDatums as World Geodetic
                ' 1984 (WGS84). Any other name is looked up unchanged, and Nothing means it is not
                ' in the list.
                If mDatumName = "WGS84" Or mDatumName = "RAW" Then mDatumName = "World Geodetic 1984 (WGS84)"
                gTmpDatum = Cartography.Functions.GetDatum(gDatums, mDatumName)
                ' datum unknown
                If IsNothing(gTmpDatum) Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.DatumUnknown.Replace("{0}", mEcwInfo.Datum),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' The datum wizard has a single page, so gTmpFirst and gTmpLast are both True
                    ' for it. The datum is again seeded from gStdDatum before the page opens.
                    ReDim mFarr(0)
                    mFarr(0) = New frmSelectDatum
                    gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)

                    Dim i As Integer = 0
                    Do
                        gTmpOperation = eOperation.Cancel
                        gTmpFirst = i = LBound(mFarr)
                        gTmpLast = i = UBound(mFarr)
                        gTmpCancel = True
                        gTmpEnd = True
                        mFarr(i).ShowDialog()
                        If gTmpOperation = eOperation.PreviousStep Then
                            i -= 1
                        ElseIf gTmpOperation = eOperation.NextStep Then
                            i += 1
                        Else
                            Exit Do
                        End If
                    Loop
                    ' form not completely closed
                    If gTmpOperation <> eOperation.Confirm Then Return Nothing
                End If

                ' gTmpDatum is now either the list entry found by name or the one confirmed in the
                ' wizard. The map keeps only its name, which the meter and foot branches below use
                ' to look the datum up again.
                mMap.datum = gTmpDatum.name
            End If

            Cursor.Current = Cursors.WaitCursor
            ' The extent is the origin plus the pixel count times the cell increment. Example:
            ' OriginX 500000, ImageWidth 1000 and CellIncrementX 2 give MaxX 502000. OriginY
            ' 5000000, ImageHeight 500 and CellIncrementY -2 give MaxY 4999000, so the max value
            ' can be the smaller one when an increment is negative.
            mMinX = mEcwInfo.OriginX
            mMinY = mEcwInfo.OriginY
            mMaxX = mMinX + (mEcwInfo.ImageWidth * mEcwInfo.CellIncrementX)
            mMaxY = mMinY + (mEcwInfo.ImageHeight * mEcwInfo.CellIncrementY)

            ' Both corners start as Nothing, so a cell-unit value that no Case below matches is
            ' caught by the check after the Select.
            mGeoCoordRadMinRad = Nothing
            mGeoCoordRadMaxRad = Nothing
            Select Case mEcwInfo.GetCellUnits
                Case PictureBoxPlus.GetCellUnitsEnum.ECW_CELL_UNITS_INVALID
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.InvalidCellUnits.Replace("{0}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                ' Degree units need no projection: the corner values are taken as longitude and
                ' latitude and only converted to radians.
                Case PictureBoxPlus.GetCellUnitsEnum.ECW_CELL_UNITS_DEGREES
                    mGeoCoordRadMinRad = New GeoCoordRad(DegToRad(mMinX), DegToRad(mMinY))
                    mGeoCoordRadMaxRad = New GeoCoordRad(DegToRad(mMaxX), DegToRad(mMaxY))
                Case PictureBoxPlus.GetCellUnitsEnum.ECW_CELL_UNITS_METERS
                    mCartMetersMinM = New CartMeters(mMinX, mMinY)
                    mCartMetersMaxM = New CartMeters(mMaxX, mMaxY)
                    ' Meter corners are inverse-projected with the datum looked up again by the
                    ' name just stored in mMap.datum, and with mMap.proj. Both branches above must
                    ' therefore have set them before this point.
                    mGeoCoordRadMinRad = mCartMetersMinM.ProjectionInverse(GetDatum(gDatums, mMap.datum), mMap.proj)
                    mGeoCoordRadMaxRad = mCartMetersMaxM.ProjectionInverse(GetDatum(gDatums, mMap.datum), mMap.proj)
                Case PictureBoxPlus.GetCellUnitsEnum.ECW_CELL_UNITS_FEET
                    mConvUnit = GetConversionUnit(gConversionUnits, "Foot")
                    ' Foot values are multiplied by the "Foot" unit scale (meters per foot) to get
                    ' meters. The meter branch applies no scale.
                    mCartMetersMinM = New CartMeters(mMinX * mConvUnit.scale, mMinY * mConvUnit.scale)
                    mCartMetersMaxM = New CartMeters(mMaxX * mConvUnit.scale, mMaxY * mConvUnit.scale)
                    ' After scaling to meters, the foot corners go through the same inverse
                    ' projection as the meter branch.
                    mGeoCoordRadMinRad = mCartMetersMinM.ProjectionInverse(GetDatum(gDatums, mMap.datum), mMap.proj)
                    mGeoCoordRadMaxRad = mCartMetersMaxM.ProjectionInverse(GetDatum(gDatums, mMap.datum), mMap.proj)
            End Select


            ' This check catches cell units that matched no Case. It shows ErrCoordinate and ends
            ' the load.
            If IsNothing(mGeoCoordRadMinRad) Or IsNothing(mGeoCoordRadMaxRad) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ErrCoordinate, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            ' Two reference points tie pixel (0, 0) to the min corner and pixel (ImageWidth,
            ' ImageHeight) to the max corner. Each is stored in degrees as Decimal. Example: a
            ' 1000 by 500 image gets points at (0, 0) and (1000, 500).
            mMapGref = New XsdMap.grefpntType
            mMapGref.x = 0
            mMapGref.y = 0
            mMapGref.lon = CType(Cartography.Functions.RadToDeg(mGeoCoordRadMinRad.Longitude), Decimal)
            mMapGref.lat = CType(Cartography.Functions.RadToDeg(mGeoCoordRadMinRad.Latitude), Decimal)
            mMap.gref.grefpntCollection.Add(mMapGref)
            mMapGref = New XsdMap.grefpntType
            mMapGref.x = mEcwInfo.ImageWidth
            mMapGref.y = mEcwInfo.ImageHeight
            mMapGref.lon = CType(Cartography.Functions.RadToDeg(mGeoCoordRadMaxRad.Longitude), Decimal)
            mMapGref.lat = CType(Cartography.Functions.RadToDeg(mGeoCoordRadMaxRad.Latitude), Decimal)
            mMap.gref.grefpntCollection.Add(mMapGref)

            Try
                ' Both coefficient sets are derived from the reference points just added. If
                ' either evaluation throws, its message is shown and the half-built map is
                ' dropped.
                Cartography.Functions.EvaluateCoeffFor(mMap)
                Cartography.Functions.EvaluateCoeffInv(mMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            ' EvaluateCoverMap is reached only after both coefficient evaluations have succeeded.
            Cartography.Functions.EvaluateCoverMap(mMap)

            Return mMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Load map of type GEOTIFF
    ''' </summary>
    Friend Function LoadMapFromGeoTiff(ByVal lFilename As String, ByVal lCaption As String) As XsdMap.map
        ' Georeferences a GeoTIFF by running the external listing program twice. The first run
        ' uses -tfw and is expected to leave a world file next to the image; the second, without
        ' it, captures the text listing shown on the wizard's first page. After the five-page
        ' wizard is confirmed, the world file is parsed. Its affine parameters, scaled by the
        ' chosen unit, are inverse-projected with the chosen datum and projection into two or four
        ' reference points.
        Dim mResultListGeo As String
        Dim mFileInfo As FileInfo
        Dim mFileInfoTmp As FileInfo
        Dim mTmpMap As XsdMap.map

        Try
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            ' The world file name is the GeoTIFF's base name plus cExtTfw, in the GeoTIFF's own
            ' folder. Example: for area.tif the name is area followed by cExtTfw.
            Dim mTfwFile As String = App.FilenameNoExt(mFileInfo.Name) & App.cExtTfw

            mFileInfoTmp = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mTfwFile)
            ' The -tfw run is expected to write this world file, so an existing one is only
            ' replaced after the user answers Yes. No ends the load.
            If mFileInfoTmp.Exists Then
                Cursor.Current = Cursors.Default
                If MessageBox.Show(My.Resources.Messages.FileExists.Replace("{0}", mFileInfoTmp.FullName),
                        lCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return Nothing
                End If
            End If

            ' The program path is the application's startup folder joined with cListGeoExe. The
            ' image path is quoted so that a name containing spaces reaches the program as one
            ' argument.
            Dim mProgramName As String = System.Windows.Forms.Application.StartupPath & App.cListGeoExe,
            mArguments As String = """" & lFilename & """ -tfw"

            Dim mProcess As System.Diagnostics.Process =
               New System.Diagnostics.Process()
            mProcess.StartInfo.FileName = mProgramName
            mProcess.StartInfo.Arguments = mArguments
            ' UseShellExecute must be False for standard error to be redirected; CreateNoWindow
            ' keeps the console window hidden.
            mProcess.StartInfo.UseShellExecute = False
            mProcess.StartInfo.RedirectStandardError = True
            mProcess.StartInfo.CreateNoWindow = True

            'Start the listgeo.exe program.
            mProcess.Start()
            ' Standard error is read to its end before waiting for the exit, and HasExited is then
            ' polled every 100 ms. Any non-zero exit code shows the collected error text and ends
            ' the load.
            mResultListGeo = mProcess.StandardError.ReadToEnd
            Do While Not mProcess.HasExited
                System.Threading.Thread.Sleep(100)
            Loop
            If mProcess.ExitCode <> 0 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(mResultListGeo, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return Nothing
            End If

            ' A zero exit code alone is not relied on: the world file must now exist, or
            ' OpenErrGeoTiffFile is shown and the load ends.
            mFileInfoTmp = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mTfwFile)
            If Not mFileInfoTmp.Exists Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.OpenErrGeoTiffFile.Replace("{0}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            Dim mTempDir As String = System.Windows.Forms.Application.UserAppDataPath & App.cDirTemp
            Dim mDirInfo As New DirectoryInfo(mTempDir)
            If Not mDirInfo.Exists Then Directory.CreateDirectory(mTempDir)
            Dim mLogFile As String = App.FilenameNoExt(mFileInfo.Name) & App.cExtLog

            ' read the GeoTIFF information
            mArguments = """" & mFileInfo.FullName & """"

            ' A fresh Process object serves the second run. Standard output is redirected as well,
            ' because the listing arrives there.
            mProcess = New System.Diagnostics.Process()
            mProcess.StartInfo.FileName = mProgramName
            mProcess.StartInfo.Arguments = mArguments
            mProcess.StartInfo.UseShellExecute = False
            mProcess.StartInfo.RedirectStandardError = True
            mProcess.StartInfo.RedirectStandardOutput = True
            mProcess.StartInfo.CreateNoWindow = True

            ' The second run, without -tfw, prints the GeoTIFF listing on standard output. It is
            ' read while standard error is read, so a long listing cannot fill its pipe and block
            ' the child.
            mProcess.Start()
            Dim mListGeoOutput As System.Threading.Tasks.Task(Of String) = mProcess.StandardOutput.ReadToEndAsync
            mResultListGeo = mProcess.StandardError.ReadToEnd
            Do While Not mProcess.HasExited
                System.Threading.Thread.Sleep(100)
            Loop
            ' As in the first run, a non-zero exit code shows standard error and ends the load.
            ' The listing task is only awaited after this check.
            If mProcess.ExitCode <> 0 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(mResultListGeo, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return Nothing
            End If
            ' The listing is shown on the first wizard page via gTmpInformation.
            Dim mListGeoInfo As String = mListGeoOutput.Result


            ' The default cursor is restored so the wizard dialogs are not shown under the wait
            ' cursor.
            Cursor.Current = Cursors.Default

            ' Five wizard pages: information, units, projection preset, datum, projection.
            ' gTmpInformation carries the listing into the first page and gTmpMetricUnit starts as
            ' Meter; the other globals are seeded as in the other wizards.
            Dim mFarr As Form() = New Form() {New frmShowInformation, New frmSelectUnits, New frmSelectProjectionPreset, New frmSelectDatum, New frmSelectProjection}
            gTmpInformation = mListGeoInfo
            gTmpMetricUnit = "Meter"
            gTmpProjectionPredef = "Customized"
            gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)
            gTmpProjection = FunctionsMap.SetProjDefault
            gTmpGrid = FunctionsMap.SetGridDefault()
            gTmpAltGrid = FunctionsMap.SetAltGridDefault()

            Dim i As Integer = 0
            Do
                gTmpOperation = eOperation.Cancel
                gTmpFirst = i = LBound(mFarr)
                gTmpLast = i = UBound(mFarr)
                gTmpCancel = True
                ' Unlike the other wizards, gTmpEnd is False only on the information page: i = 0
                ' gives False, and pages 1 to 4 give True.
                gTmpEnd = i <> 0
                mFarr(i).ShowDialog()
                If gTmpOperation = eOperation.PreviousStep Then
                    i -= 1
                ElseIf gTmpOperation = eOperation.NextStep Then
                    i += 1
                Else
                    Exit Do
                End If
            Loop
            ' Only Confirm continues. Cancel, or a page closed without a choice, ends the load
            ' with Nothing.
            If gTmpOperation <> eOperation.Confirm Then Return Nothing
            Cursor.Current = Cursors.WaitCursor
            Dim mUnitConversion As XsdConversionUnits.conversionUnitType
            mUnitConversion = Nothing
            ' The unit chosen on the units page, defaulting to "Meter", scales the world-file
            ' numbers below.
            mUnitConversion = GetConversionUnit(gConversionUnits, gTmpMetricUnit)

            Dim mFwParam As FunctionsWorldFile

            Try
                ' The world file written by the first run is parsed here, and its six numbers
                ' drive every reference point below.
                mFwParam = New FunctionsWorldFile(mFileInfoTmp.FullName)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenWorldFile.Replace("{0}", lFilename) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try


            mTmpMap = New XsdMap.map
            ' The stored file name is the GeoTIFF's own, extension included.
            mTmpMap.filename = mFileInfo.Name

            Dim mImgFreeimage As ImgFreeimage
            Dim mImgSize As Drawing.Size

            mImgSize = Nothing
            Try
                ' FreeImage is used only to learn the pixel size; the image object is released
                ' once GetSize has returned.
                mImgFreeimage = New ImgFreeimage(mFileInfo.FullName)
                mImgSize = mImgFreeimage.GetSize
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenWorldFileMap.Replace("{0}", DirSlash(mFileInfoTmp.DirectoryName) & mTmpMap.filename) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            mImgFreeimage.Dispose()


            ' The size comes from the image, while the grids, preset name, datum name and
            ' projection come from the wizard globals.
            mTmpMap.size.width = mImgSize.Width
            mTmpMap.size.height = mImgSize.Height
            mTmpMap.grid = gTmpGrid
            mTmpMap.altGrid = gTmpAltGrid
            mTmpMap.projectionPredef = gTmpProjectionPredef
            mTmpMap.datum = gTmpDatum.name
            mTmpMap.proj = gTmpProjection


            Dim mMapGref As XsdMap.grefpntType
            Dim mCoordMeters As CartMeters
            Dim mGeoCoordRad As GeoCoordRad
            Dim mCoordXImage As Integer
            Dim mCoordYImage As Integer

            ' first reference point upper left
            mMapGref = New XsdMap.grefpntType
            ' At pixel (0, 0) the transform reduces to CoordinateX and CoordinateY times the unit
            ' scale.
            mCoordXImage = 0
            mCoordYImage = 0

            ' World-file transform: easting = (x * PixelSizeX + y * RotationX + CoordinateX) *
            ' scale, and northing = (y * PixelSizeY + x * RotationY + CoordinateY) * scale. All six
            ' numbers are in the file's unit, so the whole sum is multiplied by the unit scale. Example
            ' with scale 1, PixelSizeX 2, RotationX 0 and CoordinateX 500000: x 0 gives 500000 and
            ' x 1000 gives 502000.
            mCoordMeters = New CartMeters(((mCoordXImage * mFwParam.PixelSizeX) + (mCoordYImage * mFwParam.RotationX) + mFwParam.CoordinateX) * mUnitConversion.scale,
                ((mCoordYImage * mFwParam.PixelSizeY) + (mCoordXImage * mFwParam.RotationY) + mFwParam.CoordinateY) * mUnitConversion.scale)

            ' The projected meters are turned back into geographic radians with the wizard's datum
            ' and projection, then stored in degrees.
            mGeoCoordRad = mCoordMeters.ProjectionInverse(gTmpDatum, gTmpProjection)

            mMapGref.x = mCoordXImage
            mMapGref.y = mCoordYImage
            mMapGref.lon = CType(RadToDeg(mGeoCoordRad.Longitude), Decimal)
            mMapGref.lat = CType(RadToDeg(mGeoCoordRad.Latitude), Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            ' second reference point lower right
            mMapGref = New XsdMap.grefpntType
            ' The second point uses the full width and height, the corner just past the last
            ' pixel. Example: width 1000, PixelSizeX 2 and CoordinateX 500000 give an easting of
            ' 502000 before scaling.
            mCoordXImage = mImgSize.Width
            mCoordYImage = mImgSize.Height

            mCoordMeters = New CartMeters(((mCoordXImage * mFwParam.PixelSizeX) + (mCoordYImage * mFwParam.RotationX) + mFwParam.CoordinateX) * mUnitConversion.scale,
                ((mCoordYImage * mFwParam.PixelSizeY) + (mCoordXImage * mFwParam.RotationY) + mFwParam.CoordinateY) * mUnitConversion.scale)

            mGeoCoordRad = mCoordMeters.ProjectionInverse(gTmpDatum, gTmpProjection)

            mMapGref.x = mCoordXImage
            mMapGref.y = mCoordYImage
            mMapGref.lon = CType(RadToDeg(mGeoCoordRad.Longitude), Decimal)
            mMapGref.lat = CType(RadToDeg(mGeoCoordRad.Latitude), Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            ' additional reference points for rotated maps
            If mFwParam.RotationX <> 0 Or mFwParam.RotationY <> 0 Then
                mMapGref = New XsdMap.grefpntType
                mCoordXImage = CType(mImgSize.Width * 3 / 4, Integer)
                mCoordYImage = CType(mImgSize.Height / 4, Integer)
                Dim mCartMetersM As CartMeters
                mCartMetersM = New CartMeters(((mCoordXImage * mFwParam.PixelSizeX) + (mCoordYImage * mFwParam.RotationX) + mFwParam.CoordinateX) * mUnitConversion.scale,
                    ((mCoordYImage * mFwParam.PixelSizeY) + (mCoordXImage * mFwParam.RotationY) + mFwParam.CoordinateY) * mUnitConversion.scale)
                Dim mGeoCoordRadT As GeoCoordRad
                mGeoCoordRadT = mCartMetersM.ProjectionInverse(gTmpDatum, gTmpProjection)
                mMapGref.x = mCoordXImage
                mMapGref.y = mCoordYImage
                mMapGref.lon = CType(RadToDeg(mGeoCoordRadT.Longitude), Decimal)
                mMapGref.lat = CType(RadToDeg(mGeoCoordRadT.Latitude), Decimal)
                mTmpMap.gref.grefpntCollection.Add(mMapGref)

                mMapGref = New XsdMap.grefpntType
                mCoordXImage = CType(mImgSize.Width / 4, Integer)
                mCoordYImage = CType(mImgSize.Height * 3 / 4, Integer)
                mCartMetersM = New CartMeters(((mCoordXImage * mFwParam.PixelSizeX) + (mCoordYImage * mFwParam.RotationX) + mFwParam.CoordinateX) * mUnitConversion.scale,
                        ((mCoordYImage * mFwParam.PixelSizeY) + (mCoordXImage * mFwParam.RotationY) + mFwParam.CoordinateY) * mUnitConversion.scale)
                mGeoCoordRadT = mCartMetersM.ProjectionInverse(gTmpDatum, gTmpProjection)
                mMapGref.x = mCoordXImage
                mMapGref.y = mCoordYImage
                mMapGref.lon = CType(RadToDeg(mGeoCoordRadT.Longitude), Decimal)
                mMapGref.lat = CType(RadToDeg(mGeoCoordRadT.Latitude), Decimal)
                mTmpMap.gref.grefpntCollection.Add(mMapGref)
            End If

            Try
                ' Coefficients and coverage are evaluated as in the ECW loader; a coefficient
                ' failure shows its message and returns Nothing.
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Cartography.Functions.EvaluateCoverMap(mTmpMap)

            Return mTmpMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Load map from a world file
    ''' </summary>
    Friend Function LoadMapFromWorldFile(ByVal lFilename As String, ByVal lCaption As String) As XsdMap.map

        ' Georeferences an image from its world file. The four-page wizard runs first, because the
        ' coordinate system chosen there decides how the world-file numbers are read. In a metric
        ' unit they are scaled and inverse-projected; otherwise they are taken as degrees. The
        ' image is expected beside the world file, named by the world file's base name and an
        ' extension derived from the world-file extension.
        Try
            ' search image corresponding to worldfile


            Dim mFarr As Form() = New Form() {New frmSelectCoordSystem, New frmSelectProjectionPreset, New frmSelectDatum, New frmSelectProjection}
            ' gTmpCoordSystem is seeded with the default coordinate system so that the first page
            ' has a starting choice. The other globals are seeded as in the other wizards.
            gTmpCoordSystem = FunctionsMap.SetCoordSystemDefault()
            gTmpProjectionPredef = "Customized"
            gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)
            gTmpProjection = FunctionsMap.SetProjDefault
            gTmpGrid = FunctionsMap.SetGridDefault()
            gTmpAltGrid = FunctionsMap.SetAltGridDefault()

            Dim i As Integer = 0
            Do
                gTmpOperation = eOperation.Cancel
                gTmpFirst = i = LBound(mFarr)
                gTmpLast = i = UBound(mFarr)
                gTmpCancel = True
                gTmpEnd = True
                mFarr(i).ShowDialog()
                If gTmpOperation = eOperation.PreviousStep Then
                    i -= 1
                ElseIf gTmpOperation = eOperation.NextStep Then
                    i += 1
                Else
                    Exit Do
                End If
            Loop
            ' Only Confirm continues past the wizard; any other ending returns Nothing.
            If gTmpOperation <> eOperation.Confirm Then Return Nothing
            Cursor.Current = Cursors.WaitCursor
            Dim mUnitConversion As XsdConversionUnits.conversionUnitType
            mUnitConversion = Nothing
            ' The conversion unit is looked up only for a metric coordinate system, and it is read
            ' only inside the meter branches below. In degree mode it stays Nothing.
            If gTmpCoordSystem.coordUnit = coordUnitType.meter Then mUnitConversion = GetConversionUnit(gConversionUnits, gTmpCoordSystem.metricUnit)

            Dim mFwParam As FunctionsWorldFile

            Try
                ' The world file is parsed after the wizard, so a file that cannot be read is
                ' reported only once the user has confirmed.
                mFwParam = New FunctionsWorldFile(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenWorldFile.Replace("{0}", lFilename) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Dim mFileInfoWorldFile As New FileInfo(lFilename)


            ' find extension of maptype
            Dim mImgExtension As String = FunctionsMap.GetImgFromWorldFileExtension(mFileInfoWorldFile.Extension.ToLower)
            If mImgExtension = "" Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.NoSuppImageType.Replace("{0}", mFileInfoWorldFile.Extension).Replace("{1}", lFilename),
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If


            Dim mTmpMap As New XsdMap.map
            mTmpMap.filename = App.FilenameNoExt(mFileInfoWorldFile.Name) & mImgExtension
            Dim mFileInfoMap As New FileInfo(DirSlash(mFileInfoWorldFile.DirectoryName) & mTmpMap.filename)

            Dim mImgFreeimage As ImgFreeimage
            Dim mImgSize As Drawing.Size

            mImgSize = Nothing
            Try
                ' The image is opened from the world file's folder only to read its pixel size,
                ' then disposed. A failure names the full image path.
                mImgFreeimage = New ImgFreeimage(DirSlash(mFileInfoWorldFile.DirectoryName) & mTmpMap.filename)
                mImgSize = mImgFreeimage.GetSize
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenWorldFileMap.Replace("{0}", DirSlash(mFileInfoWorldFile.DirectoryName) & mTmpMap.filename) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            mImgFreeimage.Dispose()


            ' The size comes from the image; the grids, preset name, datum name and projection
            ' come from the wizard globals.
            mTmpMap.size.width = mImgSize.Width
            mTmpMap.size.height = mImgSize.Height
            mTmpMap.grid = gTmpGrid
            mTmpMap.altGrid = gTmpAltGrid
            mTmpMap.projectionPredef = gTmpProjectionPredef
            mTmpMap.datum = gTmpDatum.name
            mTmpMap.proj = gTmpProjection


            Dim mMapGref As XsdMap.grefpntType
            Dim mCoordMeters As CartMeters
            Dim mGeoCoordRad As GeoCoordRad
            Dim mCoordXImage As Integer
            Dim mCoordYImage As Integer

            ' first reference point upper left
            mMapGref = New XsdMap.grefpntType
            mCoordXImage = 0
            mCoordYImage = 0
            ' Meter branch example: unit scale 1, CoordinateX 500000 and CoordinateY 5000000 give
            ' CartMeters (500000, 5000000) at pixel (0, 0). ProjectionInverse then turns this into
            ' radians with the wizard's datum and projection.
            If gTmpCoordSystem.coordUnit = coordUnitType.meter Then
                mCoordMeters = New CartMeters((mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                  mFwParam.CoordinateX) * mUnitConversion.scale,
                                              (mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                  mFwParam.CoordinateY) * mUnitConversion.scale)
                mGeoCoordRad = mCoordMeters.ProjectionInverse(gTmpDatum, gTmpProjection)
            Else
                ' Geographic world files skip projection. The origin and the pixel terms are all in
                ' degrees, and their sum is converted to radians.
                mGeoCoordRad = New GeoCoordRad(DegToRad(mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                   mFwParam.CoordinateX),
                                               DegToRad(mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                   mFwParam.CoordinateY))
            End If

            mMapGref.x = mCoordXImage
            mMapGref.y = mCoordYImage
            mMapGref.lon = CType(RadToDeg(mGeoCoordRad.Longitude), Decimal)
            mMapGref.lat = CType(RadToDeg(mGeoCoordRad.Latitude), Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            ' second reference point lower right
            mMapGref = New XsdMap.grefpntType
            ' The second point lies at the full width and height, past the last pixel, and uses
            ' the same unit branch as the first.
            mCoordXImage = mImgSize.Width
            mCoordYImage = mImgSize.Height
            If gTmpCoordSystem.coordUnit = coordUnitType.meter Then
                mCoordMeters = New CartMeters((mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                  mFwParam.CoordinateX) * mUnitConversion.scale,
                                              (mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                  mFwParam.CoordinateY) * mUnitConversion.scale)
                mGeoCoordRad = mCoordMeters.ProjectionInverse(gTmpDatum, gTmpProjection)
            Else
                ' Degree branch example: PixelSizeX 0.001, RotationX 0 and CoordinateX 10 with a
                ' width of 1000 give 11 degrees. DegToRad and then RadToDeg return this as a
                ' longitude of 11 in the reference point.
                mGeoCoordRad = New GeoCoordRad(DegToRad(mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                   mFwParam.CoordinateX),
                                               DegToRad(mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                   mFwParam.CoordinateY))
            End If

            mMapGref.x = mCoordXImage
            mMapGref.y = mCoordYImage
            mMapGref.lon = CType(RadToDeg(mGeoCoordRad.Longitude), Decimal)
            mMapGref.lat = CType(RadToDeg(mGeoCoordRad.Latitude), Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            ' additional reference points for rotated maps
            If mFwParam.RotationX <> 0 Or mFwParam.RotationY <> 0 Then
                mMapGref = New XsdMap.grefpntType
                mCoordXImage = CType(mImgSize.Width * 3 / 4, Integer)
                mCoordYImage = CType(mImgSize.Height / 4, Integer)
                Dim mGeoCoordRadT As GeoCoordRad
                If gTmpCoordSystem.coordUnit = coordUnitType.meter Then
                    Dim mCartMetersM As CartMeters
                    mCartMetersM = New CartMeters((mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                      mFwParam.CoordinateX) * mUnitConversion.scale,
                                                  (mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                      mFwParam.CoordinateY) * mUnitConversion.scale)
                    mGeoCoordRadT = mCartMetersM.ProjectionInverse(gTmpDatum, gTmpProjection)
                Else
                    mGeoCoordRadT = New GeoCoordRad(DegToRad(mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                        mFwParam.CoordinateX),
                                                    DegToRad(mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                        mFwParam.CoordinateY))
                End If

                mMapGref.x = mCoordXImage
                mMapGref.y = mCoordYImage
                mMapGref.lon = CType(RadToDeg(mGeoCoordRadT.Longitude), Decimal)
                mMapGref.lat = CType(RadToDeg(mGeoCoordRadT.Latitude), Decimal)
                mTmpMap.gref.grefpntCollection.Add(mMapGref)

                mMapGref = New XsdMap.grefpntType
                mCoordXImage = CType(mImgSize.Width / 4, Integer)
                mCoordYImage = CType(mImgSize.Height * 3 / 4, Integer)
                If gTmpCoordSystem.coordUnit = coordUnitType.meter Then
                    Dim mCartMetersM As CartMeters
                    mCartMetersM = New CartMeters((mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                      mFwParam.CoordinateX) * mUnitConversion.scale,
                                                  (mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                      mFwParam.CoordinateY) * mUnitConversion.scale)
                    mGeoCoordRadT = mCartMetersM.ProjectionInverse(gTmpDatum, gTmpProjection)
                Else
                    mGeoCoordRadT = New GeoCoordRad(DegToRad(mCoordXImage * mFwParam.PixelSizeX + mCoordYImage * mFwParam.RotationX +
                                                        mFwParam.CoordinateX),
                                                    DegToRad(mCoordYImage * mFwParam.PixelSizeY + mCoordXImage * mFwParam.RotationY +
                                                        mFwParam.CoordinateY))
                End If

                mMapGref.x = mCoordXImage
                mMapGref.y = mCoordYImage
                mMapGref.lon = CType(RadToDeg(mGeoCoordRadT.Longitude), Decimal)
                mMapGref.lat = CType(RadToDeg(mGeoCoordRadT.Latitude), Decimal)
                mTmpMap.gref.grefpntCollection.Add(mMapGref)

            End If

            Try
                ' Coefficients and coverage follow the same order as in the other loaders; a
                ' coefficient failure returns Nothing.
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Cartography.Functions.EvaluateCoverMap(mTmpMap)

            Return mTmpMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Load map of type OZI
    ''' </summary>
    Friend Function LoadMapFromOzi(ByVal lFilename As String, ByVal lPicImageInfo As PictureBoxPlus, ByVal lCaption As String) As XsdMap.map
        ' Builds a map from an Ozi file read by FunctionsOzi.OziMaps. The projection must pass
        ' IsValidProjection, and the image must be an ECW or have an extension FreeImage can load.
        ' The image is looked for at the stored path and then in the Ozi file's folder. One found
        ' elsewhere is copied into the Ozi file's folder, and that copy is the one measured. Each
        ' reference point is converted to longitude and latitude according to its own coordinate
        ' kind and zone.
        Dim mTmpMap As XsdMap.map
        Dim mFileInfo As FileInfo
        Dim mOziInfo As FunctionsOzi.OziMaps
        Dim mFileInfoImg As FileInfo
        Dim mFileInfoNew As FileInfo

        Try
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            Try
                ' Parsing errors in the Ozi file are reported with the exception text and end the
                ' load.
                mOziInfo = New FunctionsOzi.OziMaps(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenOziFile.Replace("{0}", lFilename) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try


            ' A projection name that IsValidProjection rejects ends the load before any image is
            ' looked up.
            If Not IsValidProjection(mOziInfo.OziProjectionName) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ProjNotSupp.Replace("{0}", mOziInfo.OziProjectionName).Replace("{1}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            ' ECW images skip the extension check. Other extensions are compared, lowercased and
            ' without the dot, against the FreeImage load list. Example: .PNG is tested as png.
            mFileInfoImg = New FileInfo(mOziInfo.OziImageFileName)
            If mFileInfoImg.Extension.ToLower <> cExtEcw Then
                ' all extensions supported by freeimage
                Dim mExtensions As String() = FunctionsFreeimage.GetLoadExtensions(True)
                If Array.IndexOf(mExtensions, mFileInfoImg.Extension.ToLower.Replace(".", "")) < 0 Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.NoSuppImageType.Replace("{0}", mFileInfoImg.Extension).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' find image file to import
            ' does image exists under the same path?
            If Not mFileInfoImg.Exists Then
                ' try to find image in path of selected ozi file
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                ' The fallback keeps only the image's file name and looks for it next to the Ozi
                ' file. If it is missing there too, both the probed path and the Ozi file are
                ' named in the message.
                If Not mFileInfoImg.Exists Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.ImgNoExists.Replace("{0}", mFileInfoImg.FullName).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' The datum named in the Ozi file is looked up in gDatums. An unknown name opens the
            ' one-page datum wizard, seeded with the standard datum.
            gTmpDatum = Cartography.Functions.GetDatum(gDatums, mOziInfo.OziDatum)
            ' datum unknown
            If IsNothing(gTmpDatum) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.DatumUnknown.Replace("{0}", mOziInfo.OziDatum),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim mFarr As Form() = New Form() {New frmSelectDatum}
                gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)

                Dim i As Integer = 0
                Do
                    gTmpOperation = eOperation.Cancel
                    gTmpFirst = i = LBound(mFarr)
                    gTmpLast = i = UBound(mFarr)
                    gTmpCancel = True
                    gTmpEnd = True
                    ' Same wizard loop as in the ECW loader with a single page; only Confirm lets
                    ' the load continue.
                    mFarr(i).ShowDialog()
                    If gTmpOperation = eOperation.PreviousStep Then
                        i -= 1
                    ElseIf gTmpOperation = eOperation.NextStep Then
                        i += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' form not completely closed
                If gTmpOperation <> eOperation.Confirm Then Return Nothing
            End If

            Cursor.Current = Cursors.WaitCursor
            mTmpMap = New XsdMap.map

            ' copy image to the path of the map to be imported if they are not the same
            If Not mFileInfoImg.Exists Then
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            End If

            ' copy image to path of selected ozi file
            If mFileInfo.DirectoryName <> mFileInfoImg.DirectoryName Then
                ' When the image lies in another folder, it is copied next to the Ozi file. An
                ' existing file of that name is only replaced after a Yes, and No is the default
                ' button. A No or a failed CopyFile ends the load.
                If IO.File.Exists(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name) Then
                    Cursor.Current = Cursors.Default
                    If MessageBox.Show(My.Resources.Messages.FileExists.Replace("{0}", DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name),
                            lCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                            MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                            Return Nothing
                        End If
                    Else
                        Return Nothing
                    End If
                Else
                    If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                        Return Nothing
                    End If
                End If
            End If

            ' From here on, the image is addressed in the Ozi file's folder, whether it was
            ' already there or was just copied.
            mFileInfoNew = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            Dim mImgWidth As Integer = 0
            Dim mImgHeight As Integer = 0


            ' ECW images are measured through the ECW header and all others through FreeImage.
            ' Either failure ends the load with the matching message.
            If mFileInfoNew.Extension.ToLower = cExtEcw Then
                Dim mEcwInfo As PictureBoxPlus.EcwInfo
                Try
                    mEcwInfo = lPicImageInfo.GetEcwInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenEcwMap.Replace("{0}", mFileInfoImg.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgWidth = mEcwInfo.ImageWidth
                mImgHeight = mEcwInfo.ImageHeight
            Else
                Dim mImgFreeimage As ImgFreeimage
                Dim mImgSize As Drawing.Size

                mImgSize = Nothing
                Try
                    mImgFreeimage = New ImgFreeimage(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                    mImgSize = mImgFreeimage.GetSize
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenImgFile.Replace("{0}", mFileInfoImg.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgFreeimage.Dispose()
                mImgWidth = mImgSize.Width
                mImgHeight = mImgSize.Height
            End If

            ' A new projection is built from the Ozi values, with azimuth and bearing set to zero;
            ' scaleX and scaleY both take OziProjScaleX. It is kept in gTmpProjection because the
            ' point conversions below read it from there.
            gTmpProjection = New XsdMap.projType
            gTmpProjection.name = mOziInfo.OziProjectionName
            gTmpProjection.falseEasting = mOziInfo.OziProjFalseEasting
            gTmpProjection.falseNorthing = mOziInfo.OziProjFalseNorthing
            gTmpProjection.centerLon = mOziInfo.OziProjCenterLon
            gTmpProjection.centerLat = mOziInfo.OziProjCenterLat
            gTmpProjection.scaleX = mOziInfo.OziProjScaleX
            gTmpProjection.scaleY = mOziInfo.OziProjScaleX
            gTmpProjection.centerLineAzimuth = 0
            gTmpProjection.centerLineBearing = 0
            gTmpProjection.firstStdLat = mOziInfo.OziProjFirstStdLat
            gTmpProjection.secondStdLat = mOziInfo.OziProjSecondStdLat


            ' The map gets the Customized preset name, the default grids and the datum name from
            ' the lookup or the wizard.
            mTmpMap.filename = mFileInfoImg.Name
            mTmpMap.size.width = mImgWidth
            mTmpMap.size.height = mImgHeight
            mTmpMap.grid = FunctionsMap.SetGridDefault()
            mTmpMap.altGrid = FunctionsMap.SetAltGridDefault()
            mTmpMap.projectionPredef = "Customized"
            mTmpMap.datum = gTmpDatum.name
            mTmpMap.proj = gTmpProjection

            Dim mMapGref As XsdMap.grefpntType
            Dim mCoordCartM As CartMeters
            Dim mCoordGeoUtm As GeoCoordUTM

            ' Each Ozi point is handled by kind. L copies longitude and latitude. Otherwise, a
            ' numeric zone means UTM, a letter zone means a grid square of the original
            ' projection, and an empty zone means plain projected coordinates.
            For i = 0 To mOziInfo.OziGrefPntCollection.Length - 1

                mMapGref = New XsdMap.grefpntType
                mMapGref.x = mOziInfo.OziGrefPntCollection(i).x
                mMapGref.y = mOziInfo.OziGrefPntCollection(i).y

                If mOziInfo.OziGrefPntCollection(i).latlonUtm = "L" Then
                    mMapGref.lon = mOziInfo.OziGrefPntCollection(i).lon
                    mMapGref.lat = mOziInfo.OziGrefPntCollection(i).lat
                Else
                    If mOziInfo.OziGrefPntCollection(i).zone <> "" Then
                        If IsNumeric(mOziInfo.OziGrefPntCollection(i).zone) Then
                            ' UTM points use the integer zone, the zoneNS hemisphere and the
                            ' easting and northing, converted with the chosen datum. ToGeoCoordRad
                            ' is called once for the longitude and once for the latitude.
                            mCoordGeoUtm = New GeoCoordUTM(CType(mOziInfo.OziGrefPntCollection(i).zone, Integer),
                                mOziInfo.OziGrefPntCollection(i).zoneNS,
                                Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordX),
                                Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordY))
                            mMapGref.lon = CType(RadToDeg(mCoordGeoUtm.ToGeoCoordRad(gTmpDatum).Longitude), Decimal)
                            mMapGref.lat = CType(RadToDeg(mCoordGeoUtm.ToGeoCoordRad(gTmpDatum).Latitude), Decimal)
                        Else
                            ' Letter zones are resolved by the original projection name. Only the
                            ' two grids named below are handled; anything else ends the load with
                            ' NotSuppZone.
                            Select Case mOziInfo.OziOriginalProjectionName
                                Case "(BNG) British National Grid"
                                    ' The letters, upper-cased, pick an offset that is added to
                                    ' the in-square coordinates before inverse projection.
                                    ' Example: zone tq with coordX 30000 and coordY 80000 becomes
                                    ' X 530000 and Y 180000.
                                    mCoordCartM = New CartMeters(Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordX),
                                    Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordY))
                                    Select Case mOziInfo.OziGrefPntCollection(i).zone.ToUpper
                                        ' Rows of the table share one northing offset, from
                                        ' 1200000 in the first row down to 0 in the last, in steps
                                        ' of 100000. Within a row, the easting offset grows from 0
                                        ' to 600000 in steps of 100000.
                                        Case "HL"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 1200000
                                        Case "HM"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 1200000
                                        Case "HN"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 1200000
                                        Case "HO"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 1200000
                                        Case "HP"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 1200000
                                        Case "JL"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 1200000
                                        Case "JM"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 1200000
                                        Case "HQ"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 1100000
                                        Case "HR"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 1100000
                                        Case "HS"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 1100000
                                        Case "HT"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 1100000
                                        Case "HU"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 1100000
                                        Case "JQ"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 1100000
                                        Case "JR"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 1100000
                                        Case "HV"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 1000000
                                        Case "HW"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 1000000
                                        Case "HX"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 1000000
                                        Case "HY"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 1000000
                                        Case "HZ"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 1000000
                                        Case "JV"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 1000000
                                        Case "JW"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 1000000
                                        Case "NA"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 900000
                                        Case "NB"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 900000
                                        Case "NC"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 900000
                                        Case "ND"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 900000
                                        Case "NE"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 900000
                                        Case "OA"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 900000
                                        Case "OB"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 900000
                                        Case "NF"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 800000
                                        Case "NG"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 800000
                                        Case "NH"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 800000
                                        Case "NJ"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 800000
                                        Case "NK"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 800000
                                        Case "OF"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 800000
                                        Case "OG"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 800000
                                        Case "NL"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 700000
                                        Case "NM"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 700000
                                        Case "NN"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 700000
                                        Case "NO"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 700000
                                        Case "NP"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 700000
                                        Case "OL"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 700000
                                        Case "OM"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 700000
                                        Case "NQ"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 600000
                                        Case "NR"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 600000
                                        Case "NS"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 600000
                                        Case "NT"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 600000
                                        Case "NU"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 600000
                                        Case "OQ"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 600000
                                        Case "OR"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 600000
                                        Case "NV"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 500000
                                        Case "NW"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 500000
                                        Case "NX"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 500000
                                        Case "NY"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 500000
                                        Case "NZ"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 500000
                                        Case "OV"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 500000
                                        Case "OW"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 500000
                                        Case "SA"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 400000
                                        Case "SB"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 400000
                                        Case "SC"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 400000
                                        Case "SD"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 400000
                                        Case "SE"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 400000
                                        Case "TA"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 400000
                                        Case "TB"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 400000
                                        Case "SF"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 300000
                                        Case "SG"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 300000
                                        Case "SH"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 300000
                                        Case "SJ"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 300000
                                        Case "SK"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 300000
                                        Case "TF"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 300000
                                        Case "TG"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 300000
                                        Case "SL"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 200000
                                        Case "SM"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 200000
                                        Case "SN"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 200000
                                        Case "SO"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 200000
                                        Case "SP"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 200000
                                        Case "TL"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 200000
                                        Case "TM"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 200000
                                        Case "SQ"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 100000
                                        Case "SR"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 100000
                                        Case "SS"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 100000
                                        Case "ST"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 100000
                                        Case "SU"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 100000
                                        Case "TQ"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 100000
                                        Case "TR"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 100000
                                        Case "SV"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 0
                                        Case "SW"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 0
                                        Case "SX"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 0
                                        Case "SY"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 0
                                        Case "SZ"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 0
                                        Case "TV"
                                            mCoordCartM.X += 500000
                                            mCoordCartM.Y += 0
                                        Case "TW"
                                            mCoordCartM.X += 600000
                                            mCoordCartM.Y += 0
                                        ' A letter pair missing from the table aborts the whole
                                        ' load, not just this point.
                                        Case Else
                                            Cursor.Current = Cursors.Default
                                            MessageBox.Show(My.Resources.Messages.NotSuppZone,
                                                lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Return Nothing
                                    End Select
                                    ' The full grid coordinates are inverse-projected with the Ozi
                                    ' projection and the chosen datum.
                                    Dim mGeoCoord As GeoCoordRad = mCoordCartM.ProjectionInverse(gTmpDatum, gTmpProjection)
                                    mMapGref.lon = CType(RadToDeg(mGeoCoord.Longitude), Decimal)
                                    mMapGref.lat = CType(RadToDeg(mGeoCoord.Latitude), Decimal)
                                Case "(IG) Irish Grid"
                                    mCoordCartM = New CartMeters(Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordX),
                                    Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordY))
                                    Select Case mOziInfo.OziGrefPntCollection(i).zone.ToUpper
                                        Case "A"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 400000
                                        Case "B"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 400000
                                        Case "C"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 400000
                                        Case "D"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 400000
                                        Case "E"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 400000
                                        Case "F"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 300000
                                        Case "G"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 300000
                                        Case "H"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 300000
                                        Case "J"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 300000
                                        Case "K"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 300000
                                        Case "L"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 200000
                                        Case "M"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 200000
                                        Case "N"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 200000
                                        Case "O"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 200000
                                        Case "P"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 200000
                                        Case "Q"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 100000
                                        Case "R"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 100000
                                        Case "S"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 100000
                                        Case "T"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 100000
                                        Case "U"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 100000
                                        Case "V"
                                            mCoordCartM.X += 0
                                            mCoordCartM.Y += 0
                                        Case "W"
                                            mCoordCartM.X += 100000
                                            mCoordCartM.Y += 0
                                        Case "X"
                                            mCoordCartM.X += 200000
                                            mCoordCartM.Y += 0
                                        Case "Y"
                                            mCoordCartM.X += 300000
                                            mCoordCartM.Y += 0
                                        Case "Z"
                                            mCoordCartM.X += 400000
                                            mCoordCartM.Y += 0
                                        Case Else
                                            Cursor.Current = Cursors.Default
                                            MessageBox.Show(My.Resources.Messages.NotSuppZone,
                                                lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Return Nothing
                                    End Select
                                    Dim mGeoCoord As GeoCoordRad = mCoordCartM.ProjectionInverse(gTmpDatum, gTmpProjection)
                                    mMapGref.lon = CType(RadToDeg(mGeoCoord.Longitude), Decimal)
                                    mMapGref.lat = CType(RadToDeg(mGeoCoord.Latitude), Decimal)
                                ' A letter zone under any other original projection name ends the
                                ' load with NotSuppZone.
                                Case Else
                                    Cursor.Current = Cursors.Default
                                    MessageBox.Show(My.Resources.Messages.NotSuppZone,
                                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Return Nothing
                            End Select
                        End If
                    Else
                        ' With no zone, the coordinates are taken as meters in the Ozi projection
                        ' and inverse-projected directly.
                        Dim mCoordCartMeters As New CartMeters(Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordX),
                            Convert.ToDouble(mOziInfo.OziGrefPntCollection(i).coordY))
                        Dim mGeoCoord As GeoCoordRad

                        mGeoCoord = mCoordCartMeters.ProjectionInverse(gTmpDatum, gTmpProjection)
                        mMapGref.lon = CType(RadToDeg(mGeoCoord.Longitude), Decimal)
                        mMapGref.lat = CType(RadToDeg(mGeoCoord.Latitude), Decimal)
                    End If
                End If
                ' Points are added in the order the Ozi file lists them.
                mTmpMap.gref.grefpntCollection.Add(mMapGref)
            Next

            Try
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            Cartography.Functions.EvaluateCoverMap(mTmpMap)

            Return mTmpMap
        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Function

    ''' <summary>
    ''' Load map of type COMPEGPS
    ''' </summary>
    Friend Function LoadMapFromCompeGps(ByVal lFilename As String, ByVal lPicImageInfo As PictureBoxPlus, ByVal lCaption As String) As XsdMap.map
        ' Builds a map from a CompeGps file read by FunctionsCompeGps.CompeGpsMaps. It follows the
        ' Ozi loader for the projection check, image lookup, datum choice, copying and measuring.
        ' The coordinate kind is set once for the whole file rather than per point. LatLon copies
        ' coordX as longitude and coordY as latitude, UTM requires a numeric zone, and anything
        ' else is inverse-projected as meters.
        Dim mTmpMap As XsdMap.map
        Dim mFileInfo As FileInfo
        Dim mCompeInfo As FunctionsCompeGps.CompeGpsMaps
        Dim mFileInfoImg As FileInfo
        Dim mFileInfoNew As FileInfo

        Try
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            Try
                ' Parsing errors are reported with the exception text and end the load.
                mCompeInfo = New FunctionsCompeGps.CompeGpsMaps(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenCompeGpsFile.Replace("{0}", lFilename) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            ' The same IsValidProjection gate as in the Ozi loader applies before the image is
            ' looked up.
            If Not IsValidProjection(mCompeInfo.CompeProjectionName) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ProjNotSupp.Replace("{0}", mCompeInfo.CompeProjectionName).Replace("{1}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            ' CompeBitmap names the image. The extension test and the two-step lookup match the
            ' Ozi loader.
            mFileInfoImg = New FileInfo(mCompeInfo.CompeBitmap)
            If mFileInfoImg.Extension.ToLower <> cExtEcw Then
                ' all extensions supported by freeimage
                Dim mExtensions As String() = FunctionsFreeimage.GetLoadExtensions(True)
                If Array.IndexOf(mExtensions, mFileInfoImg.Extension.ToLower.Replace(".", "")) < 0 Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.NoSuppImageType.Replace("{0}", mFileInfoImg.Extension).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' find image file to import
            ' does image exists under the same path?
            If Not mFileInfoImg.Exists Then
                ' try to find image in path of selected file
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                If Not mFileInfoImg.Exists Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.ImgNoExists.Replace("{0}", mFileInfoImg.FullName).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' An unknown datum name opens the one-page datum wizard seeded with the standard
            ' datum; only Confirm continues.
            gTmpDatum = Cartography.Functions.GetDatum(gDatums, mCompeInfo.CompeDatum)
            ' datum unknown
            If IsNothing(gTmpDatum) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.DatumUnknown.Replace("{0}", mCompeInfo.CompeDatum),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Dim mFarr As Form() = New Form() {New frmSelectDatum}
                gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)

                Dim i As Integer = 0
                Do
                    gTmpOperation = eOperation.Cancel
                    gTmpFirst = i = LBound(mFarr)
                    gTmpLast = i = UBound(mFarr)
                    gTmpCancel = True
                    gTmpEnd = True
                    mFarr(i).ShowDialog()
                    If gTmpOperation = eOperation.PreviousStep Then
                        i -= 1
                    ElseIf gTmpOperation = eOperation.NextStep Then
                        i += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' form not completely closed
                If gTmpOperation <> eOperation.Confirm Then Return Nothing
            End If

            Cursor.Current = Cursors.WaitCursor
            mTmpMap = New XsdMap.map

            ' copy image to the path of the map to be imported if they are not the same
            If Not mFileInfoImg.Exists Then
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            End If

            ' copy image to path of selected file
            If mFileInfo.DirectoryName <> mFileInfoImg.DirectoryName Then
                ' An existing target is overwritten only after Yes, with No as the default button.
                ' No, or a failed copy, ends the load.
                If IO.File.Exists(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name) Then
                    Cursor.Current = Cursors.Default
                    If MessageBox.Show(My.Resources.Messages.FileExists.Replace("{0}", DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name),
                            lCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                            MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                            Return Nothing
                        End If
                    Else
                        Return Nothing
                    End If
                Else
                    If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                        Return Nothing
                    End If
                End If
            End If

            mFileInfoNew = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            Dim mImgWidth As Integer = 0
            Dim mImgHeight As Integer = 0


            ' The copied or in-place image is measured through the ECW header or FreeImage, chosen
            ' by extension.
            If mFileInfoNew.Extension.ToLower = cExtEcw Then
                Dim mEcwInfo As PictureBoxPlus.EcwInfo
                Try
                    mEcwInfo = lPicImageInfo.GetEcwInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenEcwMap.Replace("{0}", mFileInfoImg.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgWidth = mEcwInfo.ImageWidth
                mImgHeight = mEcwInfo.ImageHeight
            Else
                Dim mImgFreeimage As ImgFreeimage
                Dim mImgSize As Drawing.Size

                mImgSize = Nothing
                Try
                    mImgFreeimage = New ImgFreeimage(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                    mImgSize = mImgFreeimage.GetSize
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenImgFile.Replace("{0}", mFileInfoImg.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgFreeimage.Dispose()
                mImgWidth = mImgSize.Width
                mImgHeight = mImgSize.Height
            End If

            ' Projection fields come from the CompeGps file, with azimuth and bearing set to zero;
            ' both scales take CompeProjScaleX.
            gTmpProjection = New XsdMap.projType
            gTmpProjection.name = mCompeInfo.CompeProjectionName
            gTmpProjection.falseEasting = mCompeInfo.CompeProjFalseEasting
            gTmpProjection.falseNorthing = mCompeInfo.CompeProjFalseNorthing
            gTmpProjection.centerLon = mCompeInfo.CompeProjCenterLon
            gTmpProjection.centerLat = mCompeInfo.CompeProjCenterLat
            gTmpProjection.scaleX = mCompeInfo.CompeProjScaleX
            gTmpProjection.scaleY = mCompeInfo.CompeProjScaleX
            gTmpProjection.centerLineAzimuth = 0
            gTmpProjection.centerLineBearing = 0
            gTmpProjection.firstStdLat = mCompeInfo.CompeProjFirstStdLat
            gTmpProjection.secondStdLat = mCompeInfo.CompeProjSecondStdLat


            mTmpMap.filename = mFileInfoImg.Name
            mTmpMap.size.width = mImgWidth
            mTmpMap.size.height = mImgHeight
            mTmpMap.grid = FunctionsMap.SetGridDefault()
            mTmpMap.altGrid = FunctionsMap.SetAltGridDefault()
            mTmpMap.projectionPredef = "Customized"
            mTmpMap.datum = gTmpDatum.name
            mTmpMap.proj = gTmpProjection

            Dim mMapGref As XsdMap.grefpntType
            Dim mCoordGeoUtm As GeoCoordUTM

            For i = 0 To mCompeInfo.CompeGrefPntCollection.Length - 1

                mMapGref = New XsdMap.grefpntType
                ' Convert.ToInt32 turns the stored pixel positions into the integer x and y of the
                ' reference point.
                mMapGref.x = Convert.ToInt32(mCompeInfo.CompeGrefPntCollection(i).x)
                mMapGref.y = Convert.ToInt32(mCompeInfo.CompeGrefPntCollection(i).y)

                If mCompeInfo.CompeCoordinates = FunctionsCompeGps.CompeGpsMaps.CompeCoordinatesType.LatLon Then
                    mMapGref.lon = mCompeInfo.CompeGrefPntCollection(i).coordX
                    mMapGref.lat = mCompeInfo.CompeGrefPntCollection(i).coordY
                Else
                    ' A UTM point with a non-numeric zone ends the load with NotSuppZone, because
                    ' letter grids are not handled in this loader.
                    If mCompeInfo.CompeCoordinates = FunctionsCompeGps.CompeGpsMaps.CompeCoordinatesType.UTM Then
                        If Not IsNumeric(mCompeInfo.CompeGrefPntCollection(i).zone) Then
                            Cursor.Current = Cursors.Default
                            MessageBox.Show(My.Resources.Messages.NotSuppZone,
                                lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return Nothing
                        Else
                            ' The numeric zone, the hemisphere and the coordinates are converted
                            ' with the chosen datum, once for longitude and once for latitude.
                            mCoordGeoUtm = New GeoCoordUTM(CType(mCompeInfo.CompeGrefPntCollection(i).zone, Integer),
                                mCompeInfo.CompeGrefPntCollection(i).zoneNS,
                                Convert.ToDouble(mCompeInfo.CompeGrefPntCollection(i).coordX),
                                Convert.ToDouble(mCompeInfo.CompeGrefPntCollection(i).coordY))
                            mMapGref.lon = CType(RadToDeg(mCoordGeoUtm.ToGeoCoordRad(gTmpDatum).Longitude), Decimal)
                            mMapGref.lat = CType(RadToDeg(mCoordGeoUtm.ToGeoCoordRad(gTmpDatum).Latitude), Decimal)
                        End If
                    Else
                        ' Other coordinate kinds are taken as meters in the file's projection and
                        ' inverse-projected.
                        Dim mCoordCartMeters As New CartMeters(Convert.ToDouble(mCompeInfo.CompeGrefPntCollection(i).coordX),
                            Convert.ToDouble(mCompeInfo.CompeGrefPntCollection(i).coordY))
                        Dim mGeoCoord As GeoCoordRad

                        mGeoCoord = mCoordCartMeters.ProjectionInverse(gTmpDatum, gTmpProjection)
                        mMapGref.lon = CType(RadToDeg(mGeoCoord.Longitude), Decimal)
                        mMapGref.lat = CType(RadToDeg(mGeoCoord.Latitude), Decimal)
                    End If
                End If
                mTmpMap.gref.grefpntCollection.Add(mMapGref)
            Next

            Try
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Cartography.Functions.EvaluateCoverMap(mTmpMap)

            Return mTmpMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Function

    ''' <summary>
    ''' Load map of type TRACKMAKER
    ''' </summary>
    Friend Function LoadMapFromTrackMaker(ByVal lFilename As String, ByVal lPicImageInfo As PictureBoxPlus, ByVal lCaption As String) As XsdMap.map
        ' Builds a map from a TrackMaker file whose image is embedded in the file itself. When
        ' there are several maps, the user picks one by number. The chosen image is written next
        ' to the file under its stored name, and the map's two reference points come from the
        ' image's geographic position and extent. The projection comes from the file's grid data
        ' and must pass IsValidProjection.
        Dim mFileInfoReading As FileInfo
        Dim mTrackMakerInfo As FunctionsTrackMaker.TrackMakerMaps
        Dim mFileInfo As FileInfo
        Dim mMstr As MemoryStream
        Dim mCount As Integer
        Dim mString As String
        Dim mTmpMap As XsdMap.map
        Dim mImage As Image
        Dim mMapGref As XsdMap.grefpntType

        Try
            Cursor.Current = Cursors.WaitCursor
            mFileInfoReading = New FileInfo(lFilename)

            Try
                ' Parsing errors are reported with the exception text and end the load.
                mTrackMakerInfo = New FunctionsTrackMaker.TrackMakerMaps(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenTrackMakerFile.Replace("{0}", lFilename) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            ' The header must flag a map and report at least one; otherwise there is no image to
            ' extract.
            If Not (mTrackMakerInfo.Header.map AndAlso mTrackMakerInfo.Header.n_maps > 0) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.NoImageInFile.Replace("{0}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            If Not IsValidProjection(mTrackMakerInfo.ProjectionName) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.ProjNotSupp.Replace("{0}", mTrackMakerInfo.ProjectionName).Replace("{1}", lFilename),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If

            mCount = 0
            mString = ""
            ' With several maps, the user types a number from a list of "1 - name" lines. An empty
            ' answer, including Cancel, ends the load; a non-number or a number outside 1 to
            ' n_maps prompts again. Example: with three maps, 2 selects index 1 and 5 asks again.
            ' With a single map, index 0 is used without asking.
            If mTrackMakerInfo.Header.map AndAlso mTrackMakerInfo.Header.n_maps > 1 Then
                Dim mMapSelect As String
                mMapSelect = My.Resources.Messages.ChooseMap & vbNewLine
                For i = 0 To mTrackMakerInfo.Header.n_maps - 1
                    mMapSelect = mMapSelect & (i + 1).ToString & " - " & mTrackMakerInfo.Images(i).name_map & vbNewLine
                Next

                Do
                    mString = InputBox(mMapSelect, lCaption, "1")
                    If mString = "" Then Return Nothing
                    Dim mMapNumber As Integer = 0
                    If Not Integer.TryParse(mString, mMapNumber) Then Continue Do
                    If (mMapNumber < 1) Or (mMapNumber > mTrackMakerInfo.Header.n_maps) Then Continue Do
                    ' no map selected
                    If mMapNumber = 0 Then Return Nothing
                    mCount = mMapNumber - 1
                    Exit Do
                Loop
            End If


            ' image file in the folder of the selected file
            mFileInfo = New FileInfo(DirSlash(mFileInfoReading.DirectoryName) & Path.GetFileName(mTrackMakerInfo.Images(mCount).name_map))
            ' all extensions supported by freeimage
            If mFileInfo.Extension.ToLower <> cExtEcw Then
                ' Only the file name of name_map is kept, placed in the TrackMaker file's folder.
                ' Its extension must be ECW or one FreeImage can load.
                Dim mExtensions As String() = FunctionsFreeimage.GetLoadExtensions(True)
                If Array.IndexOf(mExtensions, mFileInfo.Extension.ToLower.Replace(".", "")) < 0 Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.NoSuppImageType.Replace("{0}", mFileInfo.Extension).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' An existing file at that path is overwritten only after Yes, with No as the default
            ' button.
            If mFileInfo.Exists Then
                If MessageBox.Show(My.Resources.Messages.FileExists.Replace("{0}", mFileInfo.FullName),
                        lCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return Nothing
                End If
            End If

            ' write embedded image to file
            mMstr = New MemoryStream(mTrackMakerInfo.ImagesBytes(mCount).ImageContents)
            ' The embedded bytes are decoded and saved to that path before the datum is resolved,
            ' so the image is written even if the datum wizard is then cancelled.
            mImage = Image.FromStream(mMstr)
            mImage.Save(mFileInfo.FullName)
            ' The datum name stored in the file is looked up in gDatums; an unknown one opens the
            ' one-page datum wizard.
            gTmpDatum = Cartography.Functions.GetDatum(gDatums, mTrackMakerInfo.DatumName)
            ' datum unknown
            If IsNothing(gTmpDatum) Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.DatumUnknown.Replace("{0}", mTrackMakerInfo.DatumName),
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Dim mFarr As Form() = New Form() {New frmSelectDatum}
                gTmpDatum = CType(ObjectCopy(gStdDatum), XsdDatums.datumType)

                Dim i As Integer = 0
                Do
                    gTmpOperation = eOperation.Cancel
                    gTmpFirst = i = LBound(mFarr)
                    gTmpLast = i = UBound(mFarr)
                    gTmpCancel = True
                    gTmpEnd = True
                    mFarr(i).ShowDialog()
                    If gTmpOperation = eOperation.PreviousStep Then
                        i -= 1
                    ElseIf gTmpOperation = eOperation.NextStep Then
                        i += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' form not completely closed
                If gTmpOperation <> eOperation.Confirm Then Return Nothing
            End If


            Cursor.Current = Cursors.WaitCursor
            mTmpMap = New XsdMap.map

            Dim mImgWidth As Integer = 0
            Dim mImgHeight As Integer = 0

            ' The written image is measured through the ECW header or FreeImage, chosen by
            ' extension, from the TrackMaker file's folder.
            If mFileInfo.Extension.ToLower = cExtEcw Then
                Dim mEcwInfo As PictureBoxPlus.EcwInfo
                Try
                    mEcwInfo = lPicImageInfo.GetEcwInfo(DirSlash(mFileInfoReading.DirectoryName) & mFileInfo.Name)
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenEcwMap.Replace("{0}", mFileInfo.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgWidth = mEcwInfo.ImageWidth
                mImgHeight = mEcwInfo.ImageHeight
            Else
                Dim mImgFreeimage As ImgFreeimage
                Dim mImgSize As Drawing.Size

                mImgSize = Nothing
                Try
                    mImgFreeimage = New ImgFreeimage(DirSlash(mFileInfoReading.DirectoryName) & mFileInfo.Name)
                    mImgSize = mImgFreeimage.GetSize
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.CannotOpenImgFile.Replace("{0}", mFileInfo.Name) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End Try
                mImgFreeimage.Dispose()
                mImgWidth = mImgSize.Width
                mImgHeight = mImgSize.Height
            End If

            ' Projection values come from the file's Grids record and ProjectionCenterLat. Both
            ' scales take scale1, and both standard latitudes, the azimuth and the bearing are set
            ' to zero.
            gTmpProjection = New XsdMap.projType
            gTmpProjection.name = mTrackMakerInfo.ProjectionName
            gTmpProjection.falseEasting = CType(mTrackMakerInfo.Grids.falseeast, Decimal)
            gTmpProjection.falseNorthing = CType(mTrackMakerInfo.Grids.falsenorthing, Decimal)
            gTmpProjection.centerLon = CType(mTrackMakerInfo.Grids.origin, Decimal)
            gTmpProjection.centerLat = CType(mTrackMakerInfo.ProjectionCenterLat, Decimal)
            gTmpProjection.scaleX = CType(mTrackMakerInfo.Grids.scale1, Decimal)
            gTmpProjection.scaleY = CType(mTrackMakerInfo.Grids.scale1, Decimal)
            gTmpProjection.centerLineAzimuth = 0
            gTmpProjection.centerLineBearing = 0
            gTmpProjection.firstStdLat = 0
            gTmpProjection.secondStdLat = 0


            mTmpMap.filename = mFileInfo.Name
            ' The chosen image's comments become the map description.
            mTmpMap.metadata.desc = mTrackMakerInfo.Images(mCount).comments
            mTmpMap.size.width = mImgWidth
            mTmpMap.size.height = mImgHeight
            mTmpMap.grid = FunctionsMap.SetGridDefault()
            mTmpMap.altGrid = FunctionsMap.SetAltGridDefault()
            mTmpMap.projectionPredef = "Customized"
            mTmpMap.datum = gTmpDatum.name
            mTmpMap.proj = gTmpProjection

            ' Pixel (0, 0) takes gposx and gposy as longitude and latitude. Pixel (width, height)
            ' adds gwidth to the longitude and subtracts gheight from the latitude. Example: gposx
            ' 10, gposy 50, gwidth 2 and gheight 1 give (12, 49) at the lower right.
            mMapGref = New XsdMap.grefpntType
            mMapGref.x = 0
            mMapGref.y = 0
            mMapGref.lon = CType(mTrackMakerInfo.Images(mCount).gposx, Decimal)
            mMapGref.lat = CType(mTrackMakerInfo.Images(mCount).gposy, Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            mMapGref = New XsdMap.grefpntType
            mMapGref.x = mTmpMap.size.width
            mMapGref.y = mTmpMap.size.height
            mMapGref.lon = CType(mTrackMakerInfo.Images(mCount).gposx + mTrackMakerInfo.Images(mCount).gwidth, Decimal)
            mMapGref.lat = CType(mTrackMakerInfo.Images(mCount).gposy - mTrackMakerInfo.Images(mCount).gheight, Decimal)
            mTmpMap.gref.grefpntCollection.Add(mMapGref)

            Try
                ' Two reference points are enough for the coefficient evaluation here; a failure
                ' shows its message and returns Nothing.
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Cartography.Functions.EvaluateCoverMap(mTmpMap)
            Return mTmpMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Function

    ''' <summary>
    ''' Load map of type GPSTUNER
    ''' </summary>
    Friend Function LoadMapFromGpsTuner(ByVal lFilename As String, ByVal lCaption As String) As XsdMap.map
        ' Builds a map from a GpsTuner file whose reference points already hold longitude and
        ' latitude, so no projection or datum is asked for. The map takes the standard datum's
        ' name and the default projection. Image lookup and copying follow the Ozi loader, but the
        ' size is always read through FreeImage.
        Dim mGpsTunerInfo As FunctionsGpsTuner.GpsTunerMaps
        Dim mFileInfo As FileInfo
        Dim mFileInfoImg As FileInfo
        Dim mFileInfoNew As FileInfo

        Try
            Cursor.Current = Cursors.WaitCursor
            mFileInfo = New FileInfo(lFilename)

            Try
                ' Parsing errors are reported with the exception text and end the load.
                mGpsTunerInfo = New FunctionsGpsTuner.GpsTunerMaps(lFilename)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenGpsTunerFile.Replace("{0}", lFilename) & " - " & ex.Message,
                        lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try


            ' The image named in the file must be ECW or have an extension FreeImage can load,
            ' compared lowercased and without the dot.
            mFileInfoImg = New FileInfo(mGpsTunerInfo.GpsTunerImageFileName)
            If mFileInfoImg.Extension.ToLower <> cExtEcw Then
                ' all extensions supported by freeimage
                Dim mExtensions As String() = FunctionsFreeimage.GetLoadExtensions(True)
                If Array.IndexOf(mExtensions, mFileInfoImg.Extension.ToLower.Replace(".", "")) < 0 Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.NoSuppImageType.Replace("{0}", mFileInfoImg.Extension).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If

            ' find image file to import
            ' does image exists under the same path?
            If Not mFileInfoImg.Exists Then
                ' try to find image in path of selected file
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                If Not mFileInfoImg.Exists Then
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(My.Resources.Messages.ImgNoExists.Replace("{0}", mFileInfoImg.FullName).Replace("{1}", lFilename),
                            lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
            End If


            ' The map object is created before the copy step and is filled only once the image has
            ' been measured.
            Dim mTmpMap As New XsdMap.map

            ' copy image to the path of the map to be imported if they are not the same
            If Not mFileInfoImg.Exists Then
                mFileInfoImg = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            End If

            ' copy image to path of selected file
            If mFileInfo.DirectoryName <> mFileInfoImg.DirectoryName Then
                ' An existing image of the same name next to the GpsTuner file is overwritten only
                ' after Yes, with No as the default. No, or a failed copy, ends the load.
                If IO.File.Exists(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name) Then
                    Cursor.Current = Cursors.Default
                    If MessageBox.Show(My.Resources.Messages.FileExists.Replace("{0}", DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name),
                            lCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                            MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                            Return Nothing
                        End If
                    Else
                        Return Nothing
                    End If
                Else
                    If Not CopyFile(mFileInfoImg.FullName, DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name, True, lCaption) Then
                        Return Nothing
                    End If
                End If
            End If


            mFileInfoNew = New FileInfo(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
            Dim mImgFreeimage As ImgFreeimage
            Dim mImgSize As Drawing.Size

            mImgSize = Nothing
            Try
                ' The image is opened from the GpsTuner file's folder only to read its size, then
                ' disposed.
                mImgFreeimage = New ImgFreeimage(DirSlash(mFileInfo.DirectoryName) & mFileInfoImg.Name)
                mImgSize = mImgFreeimage.GetSize
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(My.Resources.Messages.CannotOpenImgFile.Replace("{0}", mFileInfoImg.Name) & " - " & ex.Message,
                    lCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            mImgFreeimage.Dispose()

            mTmpMap.filename = mFileInfoImg.Name
            mTmpMap.size.width = mImgSize.Width
            mTmpMap.size.height = mImgSize.Height
            mTmpMap.grid = FunctionsMap.SetGridDefault()
            mTmpMap.altGrid = FunctionsMap.SetAltGridDefault()
            ' The points below are copied without conversion; the map still gets the standard
            ' datum's name and the default projection.
            mTmpMap.datum = gStdDatum.name
            mTmpMap.proj = FunctionsMap.SetProjDefault()

            Dim mMapGref As XsdMap.grefpntType
            ' Each point keeps its pixel position and its longitude and latitude exactly as read,
            ' in file order.
            For i = 0 To mGpsTunerInfo.GpsTunerGrefPntCollection.Length - 1
                mMapGref = New XsdMap.grefpntType
                mMapGref.x = mGpsTunerInfo.GpsTunerGrefPntCollection(i).x
                mMapGref.y = mGpsTunerInfo.GpsTunerGrefPntCollection(i).y
                mMapGref.lon = mGpsTunerInfo.GpsTunerGrefPntCollection(i).lon
                mMapGref.lat = mGpsTunerInfo.GpsTunerGrefPntCollection(i).lat
                mTmpMap.gref.grefpntCollection.Add(mMapGref)
            Next

            Try
                ' Coefficients and coverage are evaluated in the same order as in the other
                ' loaders; a coefficient failure returns Nothing.
                Cartography.Functions.EvaluateCoeffFor(mTmpMap)
                Cartography.Functions.EvaluateCoeffInv(mTmpMap)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, lCaption,
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try

            Cartography.Functions.EvaluateCoverMap(mTmpMap)

            Return mTmpMap

        Catch ex As Exception
            Dim mErr As New ErrorMessage(ex)

            FatalError(mErr)
            End
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Function


End Module
