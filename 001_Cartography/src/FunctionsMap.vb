' Creates default objects for map metadata, grids, datums, projections, coordinate systems and
' theme attributes, and it derives and reports facts about a georeferenced map. GetMapInformation
' builds a multi-section text report from a map and its datums, and it calls GetMapRotation and
' GetMapMtPixel for the derived figures. Both of those pick their formula from the number of
' forward coefficients in the map's gref, which is either 4 or 6. GetMapRotation returns
' Double.MinValue when it cannot compute, and the report checks for that value before printing.
' Two string helpers map between image file extensions and world file extensions.
#Region "Imports"

Imports System.Windows.Forms
Imports System.String
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Net.Mime.MediaTypeNames
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports System.Text.RegularExpressions.Regex

#End Region

#Region "FunctionsMap Module"

''' <summary>
''' Stateless helpers: every function builds its result only from its arguments and the App
''' constants, so calls can be made in any order.
''' </summary>
Public Module FunctionsMap


#Region "Global Defaults"

    ''' <summary>
    ''' Returns metadata whose bounds cover the whole globe, from -180 to 180 longitude and -90 to
    ''' 90 latitude; other metadata members keep the values the constructor gives them.
    ''' </summary>
    Public Function SetMetadataDefault() As XsdMap.metadataType

        Dim vBnd As XsdMap.boundsType

        ' In VB, assigning to the function name sets the return value, so the object is built in
        ' place and returned when the function ends.
        SetMetadataDefault = New XsdMap.metadataType
        vBnd = New XsdMap.boundsType
        With vBnd
            .minlon = -180.0
            .minlat = -90.0
            .maxlon = 180.0
            .maxlat = 90.0
        End With
        SetMetadataDefault.bounds = vBnd

    End Function


    ''' <summary>
    ''' Returns a grid with the same increment of 36000 on both axes; the report prints these
    ''' increments followed by a double-quote character.
    ''' </summary>
    Public Function SetGridDefault() As XsdMap.gridType

        SetGridDefault = New XsdMap.gridType
        With SetGridDefault
            .lonIncrement = 36000
            .latIncrement = 36000
        End With

    End Function


    ''' <summary>
    ''' Returns an alternate grid with zero increments and no projection, preset or datum, so a
    ''' caller must fill proj before code that reads altGrid.proj.name.
    ''' </summary>
    Public Function SetAltGridDefault() As XsdMap.altGridType

        SetAltGridDefault = New XsdMap.altGridType
        With SetAltGridDefault
            .eastIncrement = 0
            .northIncrement = 0
            .projectionPredef = Nothing
            .proj = Nothing
            .datum = Nothing
        End With

    End Function


    ''' <summary>
    ''' Copies every standard datum parameter from the App constants, so changing those constants
    ''' changes every default datum built here.
    ''' </summary>
    Public Function SetDatumDefault() As XsdDatums.datumType

        SetDatumDefault = New XsdDatums.datumType
        With SetDatumDefault
            .name = App.cDatumStd
            .ellipsoid = App.cDatumStdEllipsoid
            .rMajor = App.cDatumStdRMajor
            .rMinor = App.cDatumStdRMinor
            .invFlattening = App.cDatumStdInvFlattening
            .flattening = App.cDatumStdFlattening
            .eccentricity = App.cDatumStdEccentricity
            .eccentricitySec = App.cDatumStdEccentricitySec
            .centerX = App.cDatumStdCenterX
            .centerY = App.cDatumStdCenterY
            .centerZ = App.cDatumStdCenterZ
        End With

    End Function


    ''' <summary>
    ''' Returns the identity projection named "Longitude/Latitude": zero offsets, zero centre and
    ''' standard parallels, and unit scale on both axes.
    ''' </summary>
    Public Function SetProjDefault() As XsdMap.projType

        SetProjDefault = New XsdMap.projType
        With SetProjDefault
            .name = "Longitude/Latitude"
            .falseEasting = 0
            .falseNorthing = 0
            .centerLon = 0
            .centerLat = 0
            .scaleX = 1
            .scaleY = 1
            .centerLineAzimuth = 0
            .centerLineBearing = 0
            .firstStdLat = 0
            .secondStdLat = 0
        End With

    End Function

    ''' <summary>
    ''' Defaults to latitude/longitude coordinates, with "Meter" as the metric unit name.
    ''' </summary>
    Public Function SetCoordSystemDefault() As FunctionsVect.CoordSystemType

        SetCoordSystemDefault = New FunctionsVect.CoordSystemType
        With SetCoordSystemDefault
            .coordUnit = FunctionsVect.coordUnitType.LatLon
            .metricUnit = "Meter"
        End With

    End Function


    ''' <summary>
    ''' Makes both shapes and labels visible and leaves line, fill and text styles unset; only the
    ''' description comes from the caller.
    ''' </summary>
    Public Function SetThemeAttribDefault(ByVal themeDesc As String) As FunctionsVect.ThemeAttribType

        SetThemeAttribDefault = New FunctionsVect.ThemeAttribType
        With SetThemeAttribDefault
            .desc = themeDesc
            .shapevis = True
            .labelvis = True
            .line = Nothing
            .fill = Nothing
            .text = Nothing
        End With

    End Function

#End Region


#Region "Map Methods"

    ''' <summary>
    ''' Returns the map's rotation in radians as half the difference between the axis angles of the
    ''' x and y directions. Double.MinValue means the angle could not be found, either because the
    ''' coefficient count is not 4 or 6 or because a step threw. When lProjection is given, the
    ''' 6-coefficient path first recomputes the coefficients for that projection.
    ''' </summary>
    Public Function GetMapRotation(ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType, _
                                   Optional ByVal lProjection As XsdMap.projType = Nothing) As Double

        Dim angleXavg, angleYavg As Double

        Dim testMap As XsdMap.map
        Dim CornerTL, CornerTR, CornerBL As Drawing.Point
        Dim TLMeter, TRMeter, BLMeter As Coordinates.CartMeters
        Dim TLGeoRad, TRGeoRad, BLGeoRad As Coordinates.GeoCoordRad

        ' The count of forward coefficients selects the model. With 6, the angles come from the
        ' coefficients directly; with 4, they come from projecting three image corners back to
        ' geographic coordinates.
        Select Case (lMap.gref.forCoeffCollection.Count)

            Case 6

                ' The trial projection and coefficient recomputation are applied to testMap, the
                ' object that ObjectCopy returns, not to lMap. The angle calculation below also
                ' reads testMap, so it uses the recomputed coefficients.
                testMap = CType(ObjectCopy(lMap), XsdMap.map)

                ' If needed, update the map projection and coefficients
                If Not IsNothing(lProjection) Then
                    testMap.proj = lProjection
                    ' If EvaluateCoeffFor throws for the trial projection, the sentinel is
                    ' returned and no angle is computed.
                    Try
                        EvaluateCoeffFor(testMap)
                    Catch ex As Exception
                        GetMapRotation = Double.MinValue
                        Exit Function
                    End Try
                End If


                ' Guards against division by zero. When coefficient 0 is zero, the angle is set to
                ' plus or minus PI/2 from the sign of coefficient 1, which is the limit Atan would
                ' approach; for example, c0 = 0 and c1 = -3 give -PI/2.
                If testMap.gref.forCoeffCollection(0) = 0 Then
                    angleXavg = Sign(testMap.gref.forCoeffCollection(1)) * PI / 2
                Else
                    angleXavg = Atan(testMap.gref.forCoeffCollection(1) / testMap.gref.forCoeffCollection(0))
                End If
                ' Same guard for the y axis, here using coefficient 4 as the divisor and
                ' coefficient 3 for the sign.
                If testMap.gref.forCoeffCollection(4) = 0 Then
                    angleYavg = Sign(testMap.gref.forCoeffCollection(3)) * PI / 2
                Else
                    angleYavg = Atan(testMap.gref.forCoeffCollection(3) / testMap.gref.forCoeffCollection(4))
                End If

                ' Example: c0 = 1, c1 = 0.1, c3 = -0.1 and c4 = 1 give angleX = Atan(0.1) ≈ 0.0997
                ' and angleY = Atan(-0.1) ≈ -0.0997. The result is (0.0997 + 0.0997) / 2 ≈ 0.0997
                ' rad, about 5.71°. Averaging the two axes smooths a small skew between them.
                GetMapRotation = (angleXavg - angleYavg) / 2

            Case 4

                With lMap
                    ' The corners are taken 5 pixels inside the image edges (top-left, top-right
                    ' and bottom-left), so the points lie within the image size given by the map.
                    CornerTL = New Drawing.Point(5, 5)
                    CornerTR = New Drawing.Point(.size.width - 5, 5)
                    CornerBL = New Drawing.Point(5, .size.height - 5)
                End With
                Try
                    ' PixToDist is called twice per corner, once for X and once for Y, with the
                    ' same arguments each time. The values become projected metres with a zero
                    ' third component.
                    TLMeter = New Coordinates.CartMeters(PixToDist(1, CornerTL, New Drawing.Point(0, 0), lMap).X, _
                                                         PixToDist(1, CornerTL, New Drawing.Point(0, 0), lMap).Y, 0)
                    TRMeter = New Coordinates.CartMeters(PixToDist(1, CornerTR, New Drawing.Point(0, 0), lMap).X, _
                                                         PixToDist(1, CornerTR, New Drawing.Point(0, 0), lMap).Y, 0)
                    BLMeter = New Coordinates.CartMeters(PixToDist(1, CornerBL, New Drawing.Point(0, 0), lMap).X, _
                                                         PixToDist(1, CornerBL, New Drawing.Point(0, 0), lMap).Y, 0)
                    ' Each corner is taken back to geographic radians through the map's own
                    ' projection and the given datum. Any exception from this block returns the
                    ' sentinel.
                    TLGeoRad = TLMeter.ProjectionInverse(lMapDatum, lMap.proj)
                    TRGeoRad = TRMeter.ProjectionInverse(lMapDatum, lMap.proj)
                    BLGeoRad = BLMeter.ProjectionInverse(lMapDatum, lMap.proj)
                    ' The x angle is the slope of latitude against longitude along the top edge,
                    ' and the y angle is the slope of longitude against latitude along the left
                    ' edge. With Double division, a zero denominator and a non-zero numerator give
                    ' infinity, and Atan of infinity returns plus or minus PI/2 rather than
                    ' throwing.
                    angleXavg = Atan((TLGeoRad.Latitude - TRGeoRad.Latitude) / (TLGeoRad.Longitude - TRGeoRad.Longitude))
                    angleYavg = Atan((TLGeoRad.Longitude - BLGeoRad.Longitude) / (TLGeoRad.Latitude - BLGeoRad.Latitude))
                Catch ex As Exception
                    GetMapRotation = Double.MinValue
                    Exit Function
                End Try

                GetMapRotation = (angleXavg - angleYavg) / 2

            Case Else

                ' Any coefficient count other than 4 or 6, including 0, returns the sentinel
                ' without reading any coefficient.
                GetMapRotation = Double.MinValue

        End Select

    End Function


    ''' <summary>
    ''' Returns the average of the x and y ground resolutions per pixel, taken from the forward
    ''' coefficients. With 4 coefficients, the resolutions are the absolute values of coefficients 0
    ''' and 2. With 6, each resolution is the length of a coefficient pair, (0,1) and (3,4), so
    ''' rotation does not change it.
    ''' </summary>
    Public Function GetMapMtPixel(ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType) As Double

        Dim resX, resY As Double

        Select Case (lMap.gref.forCoeffCollection.Count)

            Case 4
                resX = Abs(lMap.gref.forCoeffCollection(0))
                resY = Abs(lMap.gref.forCoeffCollection(2))

            Case 6
                ' Example: c0 = 3 and c1 = 4 give resX = 5; c3 = 0 and c4 = 5 give resY = 5, so
                ' the function returns 5.
                resX = Sqrt(Pow(lMap.gref.forCoeffCollection(0), 2) + Pow(lMap.gref.forCoeffCollection(1), 2))
                resY = Sqrt(Pow(lMap.gref.forCoeffCollection(3), 2) + Pow(lMap.gref.forCoeffCollection(4), 2))

        End Select

        ' For any other coefficient count, resX and resY keep their default of zero and the
        ' function returns 0.
        GetMapMtPixel = (resX + resY) / 2

    End Function


    ''' <summary>
    ''' Builds the report section by section. Each section starts with a blank line and a heading
    ''' from the Messages resources, and each entry is indented by ctabs and ends in CrLf. Optional
    ''' sections appear only when their objects or specified flags are present. Floating-point
    ''' values are formatted with App.AppCultureInfo, while integers, coefficients and rounded UTM
    ''' values use the default ToString.
    ''' </summary>
    Public Function GetMapInformation(ByVal lFilename As String, ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType, _
                                      ByVal lMapAltDatum As XsdDatums.datumType) As String

        ' Five spaces, used both to indent entries and to separate fields on a line.
        Const ctabs As String = "     "
        Dim linfo As String

        ' Map identification
        '-------------------
        linfo = ""
        linfo = linfo & My.Resources.Messages.MapIdentification & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapFileName & ": " & lFilename & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapName & ": " & lMap.metadata.name & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapDescription & ": " & lMap.metadata.desc & ControlChars.CrLf

        ' Map bounds
        '-----------
        linfo = linfo & ControlChars.CrLf
        linfo = linfo & My.Resources.Messages.MapBounds & ControlChars.CrLf
        ' The minimum and maximum for each axis are printed on one line, separated by ctabs.
        linfo = linfo & ctabs & My.Resources.Messages.MapLongitude & ": " & lMap.metadata.bounds.minlon.ToString(App.AppCultureInfo) & _
                        ctabs & lMap.metadata.bounds.maxlon.ToString(App.AppCultureInfo) & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapLatitude & ": " & lMap.metadata.bounds.minlat.ToString(App.AppCultureInfo) & _
                        ctabs & lMap.metadata.bounds.maxlat.ToString(App.AppCultureInfo) & ControlChars.CrLf

        ' Map image
        '----------
        If lMap.filename <> "" Then
            ' The image section is written only when the map has an image filename; a map without
            ' one skips its size as well.
            linfo = linfo & ControlChars.CrLf
            linfo = linfo & My.Resources.Messages.MapImage & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapFileName & ": " & lMap.filename & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapSize & ": " & lMap.size.width.ToString & " x " & _
                            lMap.size.height.ToString & ControlChars.CrLf
        End If

        ' Datum
        '------
        linfo = linfo & ControlChars.CrLf
        linfo = linfo & My.Resources.Messages.MapDatum & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapName & ": " & lMap.datum & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapEllipsoid & ": " & lMapDatum.ellipsoid & ControlChars.CrLf

        ' Projection
        '-----------
        linfo = linfo & ControlChars.CrLf
        linfo = linfo & My.Resources.Messages.MapProjection & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapProjPreset & ": " & lMap.projectionPredef & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapProjection & ": " & lMap.proj.name & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapCenterLon & ": " & lMap.proj.centerLon.ToString(App.AppCultureInfo) & _
                        ctabs & My.Resources.Messages.MapCenterLat & ": " & lMap.proj.centerLat.ToString(App.AppCultureInfo) & ControlChars.CrLf
        linfo = linfo & ctabs & My.Resources.Messages.MapFalseEast & ": " & lMap.proj.falseEasting.ToString(App.AppCultureInfo) & _
                        ctabs & My.Resources.Messages.MapFalseNorth & ": " & lMap.proj.falseNorthing.ToString(App.AppCultureInfo) & ControlChars.CrLf
        ' Which projection parameters are printed depends on the exact projection name string, so
        ' a name spelled differently from these literals prints only the common fields above.
        Select Case lMap.proj.name
            Case "Albers Conical Equal Area", "Lambert Conformal Conic", _
                 "Lambert Conformal Conic 2SP", "Oblique Mercator"
                linfo = linfo & ctabs & My.Resources.Messages.MapScaleX & ": " & lMap.proj.scaleX.ToString(App.AppCultureInfo) & _
                                ctabs & My.Resources.Messages.MapScaleY & ": " & lMap.proj.scaleY.ToString(App.AppCultureInfo) & ControlChars.CrLf
            ' These two projections show a single scale, and the value printed for it is scaleY.
            Case "Transverse Mercator", "Cassini"
                linfo = linfo & ctabs & My.Resources.Messages.MapScale & ": " & lMap.proj.scaleY.ToString(App.AppCultureInfo) & ControlChars.CrLf
        End Select
        Select Case lMap.proj.name
            Case "Oblique Mercator"
                linfo = linfo & ctabs & My.Resources.Messages.MapCenterLineAzimuth & ": " & lMap.proj.centerLineAzimuth.ToString(App.AppCultureInfo) & _
                                ctabs & My.Resources.Messages.MapCenterLineBearing & ": " & lMap.proj.centerLineBearing.ToString(App.AppCultureInfo) & ControlChars.CrLf
        End Select
        ' Only these two projections print the two standard parallels.
        Select Case lMap.proj.name
            Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                linfo = linfo & ctabs & My.Resources.Messages.MapFirstStdLat & ": " & lMap.proj.firstStdLat.ToString(App.AppCultureInfo) & _
                                ctabs & My.Resources.Messages.MapSecondStdLat & ": " & lMap.proj.secondStdLat.ToString(App.AppCultureInfo) & ControlChars.CrLf
        End Select

        ' Grid
        '-----
        If Not (IsNothing(lMap.grid)) Then
            ' The grid heading is printed only when at least one increment is flagged as
            ' specified. Each increment line is then written on its own flag, followed by a
            ' literal double-quote character.
            If lMap.grid.plonIncrementSpecified Or lMap.grid.platIncrementSpecified Then
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapGrid & ControlChars.CrLf
                ' Master grid
                If lMap.grid.plonIncrementSpecified Then
                    linfo = linfo & ctabs & My.Resources.Messages.MapLongitude & ": " & lMap.grid.lonIncrement.ToString(App.AppCultureInfo) & """" & ControlChars.CrLf
                End If
                If lMap.grid.platIncrementSpecified Then
                    linfo = linfo & ctabs & My.Resources.Messages.MapLatitude & ": " & lMap.grid.latIncrement.ToString(App.AppCultureInfo) & """" & ControlChars.CrLf
                End If
            End If
        End If

        ' Alternate grid
        '---------------
        If Not (IsNothing(lMap.altGrid)) Then
            ' The alternate datum and projection sections appear only when the alternate
            ' projection has a name. Their layout and the name-based parameter choices mirror the
            ' main projection above, but read altGrid.proj and lMapAltDatum.
            If Not IsNothing(lMap.altGrid.proj.name) Then

                ' Alternate datum
                '----------------
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapAltDatum & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapName & ": " & lMap.altGrid.datum & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapEllipsoid & ": " & lMapAltDatum.ellipsoid & ControlChars.CrLf

                ' Alternate projection
                '---------------------
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapAltProjection & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapProjPreset & ": " & lMap.altGrid.projectionPredef & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapProjection & ": " & lMap.altGrid.proj.name & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapCenterLon & ": " & lMap.altGrid.proj.centerLon.ToString(App.AppCultureInfo) & _
                                ctabs & My.Resources.Messages.MapCenterLat & ": " & lMap.altGrid.proj.centerLat.ToString(App.AppCultureInfo) & ControlChars.CrLf
                linfo = linfo & ctabs & My.Resources.Messages.MapFalseEast & ": " & lMap.altGrid.proj.falseEasting.ToString(App.AppCultureInfo) & _
                                ctabs & My.Resources.Messages.MapFalseNorth & ": " & lMap.altGrid.proj.falseNorthing.ToString(App.AppCultureInfo) & ControlChars.CrLf
                Select Case lMap.altGrid.proj.name
                    Case "Albers Conical Equal Area", "Lambert Conformal Conic", _
                         "Lambert Conformal Conic 2SP", "Oblique Mercator"
                        linfo = linfo & ctabs & My.Resources.Messages.MapScaleX & ": " & lMap.altGrid.proj.scaleX.ToString(App.AppCultureInfo) & _
                                        ctabs & My.Resources.Messages.MapScaleY & ": " & lMap.altGrid.proj.scaleY.ToString(App.AppCultureInfo) & ControlChars.CrLf
                    Case "Transverse Mercator", "Cassini"
                        linfo = linfo & ctabs & My.Resources.Messages.MapScale & ": " & lMap.altGrid.proj.scaleY.ToString(App.AppCultureInfo) & ControlChars.CrLf
                End Select
                Select Case lMap.altGrid.proj.name
                    Case "Oblique Mercator"
                        linfo = linfo & ctabs & My.Resources.Messages.MapCenterLineAzimuth & ": " & lMap.altGrid.proj.centerLineAzimuth.ToString(App.AppCultureInfo) & _
                                        ctabs & My.Resources.Messages.MapCenterLineBearing & ": " & lMap.altGrid.proj.centerLineBearing.ToString(App.AppCultureInfo) & ControlChars.CrLf
                End Select
                Select Case lMap.altGrid.proj.name
                    Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                        linfo = linfo & ctabs & My.Resources.Messages.MapFirstStdLat & ": " & lMap.altGrid.proj.firstStdLat.ToString(App.AppCultureInfo) & _
                                        ctabs & My.Resources.Messages.MapSecondStdLat & ": " & lMap.altGrid.proj.secondStdLat.ToString(App.AppCultureInfo) & ControlChars.CrLf
                End Select
            End If
        End If

        ' Slave grid
        '-----------
        If Not (IsNothing(lMap.altGrid)) Then
            ' The alternate grid increments are handled like the master grid's: the heading is
            ' printed if either flag is set, and each value has its own check. The values are
            ' followed by the metres suffix from the resources.
            If lMap.altGrid.peastIncrementSpecified Or lMap.altGrid.pnorthIncrementSpecified Then

                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapAltGrid & ControlChars.CrLf

                ' Alternate grid
                If lMap.altGrid.peastIncrementSpecified Then
                    linfo = linfo & ctabs & My.Resources.Messages.MapEast & ": " & lMap.altGrid.eastIncrement.ToString(App.AppCultureInfo) & My.Resources.Messages.MapMeters & ControlChars.CrLf
                End If
                If lMap.altGrid.pnorthIncrementSpecified Then
                    linfo = linfo & ctabs & My.Resources.Messages.MapNorth & ": " & lMap.altGrid.northIncrement.ToString(App.AppCultureInfo) & My.Resources.Messages.MapMeters & ControlChars.CrLf
                End If

            End If
        End If

        ' Geo-referencing points
        '-----------------------
        Dim lGeoRad As Coordinates.GeoCoordRad, lGeoUTM As Coordinates.GeoCoordUTM
        ' The unqualified loop variables i and j are declared implicitly by their For statements
        ' in this file.
        If Not (IsNothing(lMap.gref)) Then
            If lMap.gref.grefpntCollection.Count > 0 Then
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapGeoRef & ControlChars.CrLf
                For i = 0 To lMap.gref.grefpntCollection.Count - 1
                    ' The stored longitude and latitude are in degrees and are converted to
                    ' radians. The UTM conversion then uses the map's main datum, not the
                    ' alternate one.
                    lGeoRad = New Coordinates.GeoCoordRad(DegToRad(CDbl(lMap.gref.grefpntCollection(i).lon)), _
                                                          DegToRad(CDbl(lMap.gref.grefpntCollection(i).lat)), 0)
                    lGeoUTM = lGeoRad.ToGeoCoordUTM(lMapDatum)
                    ' Each point prints its pixel x/y, then its longitude and latitude, then UTM
                    ' easting and northing rounded to one decimal, then the zone number joined to
                    ' its north/south letter.
                    linfo = linfo & ctabs & "x: " & lMap.gref.grefpntCollection(i).x.ToString & ctabs & "y: " & lMap.gref.grefpntCollection(i).y.ToString & ctabs & "=>" & _
                            ctabs & My.Resources.Messages.MapLongitude & ": " & lMap.gref.grefpntCollection(i).lon.ToString(App.AppCultureInfo) & _
                            ctabs & My.Resources.Messages.MapLatitude & ": " & lMap.gref.grefpntCollection(i).lat.ToString(App.AppCultureInfo) & _
                            ctabs & My.Resources.Messages.MapEast & ": " & Round(lGeoUTM.X, 1).ToString & _
                            ctabs & My.Resources.Messages.MapNorth & ": " & Round(lGeoUTM.Y, 1).ToString & _
                            ctabs & My.Resources.Messages.MapZone & ": " & lGeoUTM.Zone.ToString & lGeoUTM.ZoneNS & ControlChars.CrLf
                Next
            End If
        End If

        ' Direct Coefficients
        '--------------------
        If Not (IsNothing(lMap.gref)) Then
            If lMap.gref.forCoeffCollection.Count > 0 Then
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapCoeffDir & ControlChars.CrLf
                ' Any count other than 4 or 6 prints only the heading.
                Select Case lMap.gref.forCoeffCollection.Count
                    Case 4
                        linfo = linfo & ctabs & lMap.gref.forCoeffCollection(0).ToString & ctabs & lMap.gref.forCoeffCollection(1).ToString & ControlChars.CrLf
                        linfo = linfo & ctabs & lMap.gref.forCoeffCollection(2).ToString & ctabs & lMap.gref.forCoeffCollection(3).ToString & ControlChars.CrLf
                    Case 6
                        linfo = linfo & ctabs & lMap.gref.forCoeffCollection(0).ToString & ctabs & lMap.gref.forCoeffCollection(1).ToString & ctabs & lMap.gref.forCoeffCollection(2).ToString & ControlChars.CrLf
                        ' For 6 coefficients, the second row lists index 4 before index 3. Each
                        ' row then reads as the two linear factors followed by the offset (2 or
                        ' 5), the same pairs GetMapRotation and GetMapMtPixel use.
                        linfo = linfo & ctabs & lMap.gref.forCoeffCollection(4).ToString & ctabs & lMap.gref.forCoeffCollection(3).ToString & ctabs & lMap.gref.forCoeffCollection(5).ToString & ControlChars.CrLf
                End Select
            End If
        End If

        ' Inverse Coefficients
        '---------------------
        If Not (IsNothing(lMap.gref)) Then
            If lMap.gref.invCoeffCollection.Count > 0 Then
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapCoeffInv & ControlChars.CrLf
                Select Case lMap.gref.invCoeffCollection.Count
                    Case 4
                        linfo = linfo & ctabs & lMap.gref.invCoeffCollection(0).ToString & ctabs & lMap.gref.invCoeffCollection(1).ToString & ControlChars.CrLf
                        linfo = linfo & ctabs & lMap.gref.invCoeffCollection(2).ToString & ctabs & lMap.gref.invCoeffCollection(3).ToString & ControlChars.CrLf
                    Case 6
                        linfo = linfo & ctabs & lMap.gref.invCoeffCollection(0).ToString & ctabs & lMap.gref.invCoeffCollection(1).ToString & ctabs & lMap.gref.invCoeffCollection(2).ToString & ControlChars.CrLf
                        ' The inverse coefficients use the same layout as the forward ones,
                        ' including the 4-before-3 order on the second row.
                        linfo = linfo & ctabs & lMap.gref.invCoeffCollection(4).ToString & ctabs & lMap.gref.invCoeffCollection(3).ToString & ctabs & lMap.gref.invCoeffCollection(5).ToString & ControlChars.CrLf
                End Select
            End If
        End If

        ' Map caracteristics
        '-------------------
        Dim mapRot As Double
        If Not (IsNothing(lMap.gref)) Then
            If lMap.gref.forCoeffCollection.Count > 0 Then
                linfo = linfo & ControlChars.CrLf
                linfo = linfo & My.Resources.Messages.MapCharacteristics & ControlChars.CrLf
                ' No projection is passed, so GetMapRotation uses the coefficients as stored, and
                ' for 6 coefficients nothing is recomputed.
                mapRot = GetMapRotation(lMap, lMapDatum)
                ' The Double.MinValue sentinel suppresses only the rotation line; the
                ' meters-per-pixel line below is still written and shows 0 for an unsupported
                ' count.
                If mapRot <> Double.MinValue Then
                    linfo = linfo & ctabs & My.Resources.Messages.MapRotationAngle & ": " & RadToDeg(mapRot).ToString & _
                           "°" & ControlChars.CrLf
                End If
                linfo = linfo & ctabs & My.Resources.Messages.MapMtPixel & ": " & GetMapMtPixel(lMap, lMapDatum).ToString & ControlChars.CrLf
            End If
        End If

        ' Map add-ons
        '------------
        If Not (IsNothing(lMap.vect)) Then
            linfo = linfo & ControlChars.CrLf
            linfo = linfo & My.Resources.Messages.MapAddOns & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumIcons & ": " & lMap.vect.iconCollection.Count.ToString & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumComments & ": " & lMap.vect.commentCollection.Count.ToString & ControlChars.CrLf
        End If

        ' Vectorial data
        '---------------
        Dim numPoints, numMultiPoints, numPolyLines, numPolygons As Integer
        ' The counters start at the Integer default of zero and add up the shapes of every theme.
        ' The totals are written after the loop, so an empty theme collection prints all zeros.
        If Not (IsNothing(lMap.vect)) Then
            For j = 0 To lMap.vect.themeCollection.Count - 1
                numPoints = numPoints + lMap.vect.themeCollection.Item(j).pointsCollection.Count
                numMultiPoints = numMultiPoints + lMap.vect.themeCollection.Item(j).multiPointsCollection.Count
                numPolyLines = numPolyLines + lMap.vect.themeCollection.Item(j).polyLinesCollection.Count
                numPolygons = numPolygons + lMap.vect.themeCollection.Item(j).polygonsCollection.Count
            Next
            linfo = linfo & ControlChars.CrLf
            linfo = linfo & My.Resources.Messages.MapVectorialData & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumThemes & ": " & lMap.vect.themeCollection.Count.ToString & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumPoints & ": " & numPoints.ToString & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumMultipoints & ": " & numMultiPoints.ToString & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumPolylines & ": " & numPolyLines.ToString & ControlChars.CrLf
            linfo = linfo & ctabs & My.Resources.Messages.MapNumPolygons & ": " & numPolygons.ToString & ControlChars.CrLf
        End If

        GetMapInformation = linfo

    End Function

#End Region


    ''' <summary>
    ''' Maps a world file extension, given with its leading dot, to the matching image extension.
    ''' Matching is case-insensitive because of ToLower, and the result is always lower case. Any
    ''' unlisted extension, or one without the dot, returns an empty string.
    ''' </summary>
    Public Function GetImgFromWorldFileExtension(ByVal WorldFileExtension As String) As String

        Dim testExtension As String

        testExtension = WorldFileExtension.ToLower

        If testExtension = ".gfw" Then
            GetImgFromWorldFileExtension = ".gif"
        ElseIf testExtension = ".jgw" Then
            GetImgFromWorldFileExtension = ".jpg"
        ElseIf testExtension = ".pgw" Then
            GetImgFromWorldFileExtension = ".png"
        ElseIf testExtension = ".tfw" Then
            GetImgFromWorldFileExtension = ".tif"
        ElseIf testExtension = ".bpw" Then
            GetImgFromWorldFileExtension = ".bmp"
        Else
            GetImgFromWorldFileExtension = ""
        End If

    End Function


    ''' <summary>
    ''' Derives the world file extension from a dotted three-letter image extension by keeping the
    ''' dot and the first letter, adding the last letter, and appending "w". An empty argument makes
    ''' Substring(0, 1) throw, and any other form returns an empty string.
    ''' </summary>
    Public Function GetWorldFileFromImgExtension(ByVal ImgExtension As String) As String

        If Not ImgExtension.Substring(0, 1) = "." Then
            GetWorldFileFromImgExtension = ""
            Exit Function
        End If
        ' The length check ensures that indexes 0 to 3 exist for the Substring calls below.
        If Not ImgExtension.Length = 4 Then
            GetWorldFileFromImgExtension = ""
            Exit Function
        End If

        ' Example: ".tif" becomes ".t" & "f" & "w" = ".tfw", and ".jpg" becomes ".jgw". Case is
        ' kept, so ".TIF" gives ".TFw", which only partly matches the lower-case list in
        ' GetImgFromWorldFileExtension.
        GetWorldFileFromImgExtension = ImgExtension.Substring(0, 2) & ImgExtension.Substring(3, 1) & "w"

    End Function


End Module

#End Region
