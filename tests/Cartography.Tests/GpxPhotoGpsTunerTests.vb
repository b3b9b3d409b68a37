''' <summary>
''' GpsTuner calibration written and read back, and GPX documents with the FunctionsGpx helpers.
''' </summary>
Public Class GpxPhotoGpsTunerTests

    ''' <summary>
    ''' Builds a three-point calibration, writes it to a temporary file with WriteFile and reads it
    ''' back through the constructor that takes a path. Every field set here is compared after the
    ''' round trip. The file type line is also checked, and since this code never sets it, it can
    ''' only come from what WriteFile wrote.
    ''' </summary>
    <Fact>
    Public Sub GpsTunerCalibrationWrittenAndReadBack()
        Dim cal As New FunctionsGpsTuner.GpsTunerMaps
        cal.GpsTunerImageFileName = "sheet12.jpg"
        cal.GpsTunerSizeWidth = 4000 : cal.GpsTunerSizeHeight = 3000
        ' ReDim with upper bound 2 gives indices 0 to 2, the three points the Length check
        ' expects.
        ReDim cal.GpsTunerGrefPntCollection(2)
        For i As Integer = 0 To 2
            cal.GpsTunerGrefPntCollection(i).x = i * 2000 : cal.GpsTunerGrefPntCollection(i).y = i * 1500
            ' Point i lies at pixel (2000i, 1500i) and at 9.1 + 0.3i east, 45.6 - 0.25i north, so
            ' point 2 is (4000, 3000) at 9.7, 45.1, the far corner of the bounds set below.
            ' Decimal literals keep these values exact, so Assert.Equal needs no tolerance.
            cal.GpsTunerGrefPntCollection(i).lon = 9.1D + i * 0.3D : cal.GpsTunerGrefPntCollection(i).lat = 45.6D - i * 0.25D
        Next
        cal.GpsTunerBoundsMaxLat = 45.6D : cal.GpsTunerBoundsMinLon = 9.1D : cal.GpsTunerBoundsMinLat = 45.1D : cal.GpsTunerBoundsMaxLon = 9.7D
        ' The scales follow from bounds and size: (9.7 - 9.1) / 4000 = 0.00015 degrees per pixel
        ' across, and (45.6 - 45.1) / 3000 = 0.0001666..., written here rounded to nine decimals.
        cal.GpsTunerScaleX = 0.00015D : cal.GpsTunerScaleY = 0.000166667D
        ' GetTempFileName creates an empty file; the Finally block deletes it even when an
        ' assertion fails.
        Dim file As String = Path.GetTempFileName()
        Try
            cal.WriteFile(file)
            Dim back As New FunctionsGpsTuner.GpsTunerMaps(file)

            Assert.Equal("Map Calibration data file v3.0", back.GpsTunerFileType)
            Assert.Equal("sheet12.jpg", back.GpsTunerImageFileName)
            Assert.Equal({4000, 3000}, {back.GpsTunerSizeWidth, back.GpsTunerSizeHeight})
            Assert.Equal(3, back.GpsTunerGrefPntCollection.Length)
            Assert.Equal(4000, back.GpsTunerGrefPntCollection(2).x)
            Assert.Equal(3000, back.GpsTunerGrefPntCollection(2).y)
            Assert.Equal(9.7D, back.GpsTunerGrefPntCollection(2).lon)
            Assert.Equal(45.1D, back.GpsTunerGrefPntCollection(2).lat)
            Assert.Equal({45.6D, 9.1D, 45.1D, 9.7D}, {back.GpsTunerBoundsMaxLat, back.GpsTunerBoundsMinLon, back.GpsTunerBoundsMinLat, back.GpsTunerBoundsMaxLon})
            Assert.Equal({0.00015D, 0.000166667D}, {back.GpsTunerScaleX, back.GpsTunerScaleY})
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Route points and track points are the same wptType as waypoints, so this one helper builds
    ''' all three kinds, setting only name and position.
    ''' </summary>
    Private Shared Function Wpt(name As String, lat As Decimal, lon As Decimal) As XsdGpx.wptType
        Dim w As New XsdGpx.wptType
        w.name = name : w.lat = lat : w.lon = lon
        Return w
    End Function

    ''' <summary>
    ''' The document holds two waypoints, one route of two points and one track with one segment of
    ''' two points. The second waypoint, the track and its second point are marked selected, and the
    ''' selection helpers must still find them in the copy RoundTrip returns.
    ''' </summary>
    <Fact>
    Public Sub GpxRoundTripsAndHelpersFindBoundsNamesAndSelection()
        Dim gpx As New XsdGpx.gpx
        gpx.wptCollection.Add(Wpt("1", 45.2D, 9.3D))
        gpx.wptCollection.Add(Wpt("Summit of the long ridge", 46.1D, 8.9D))
        gpx.wptCollection(1).extensions.wptoptions.selected = True
        Dim rte As XsdGpx.rteType = gpx.rteCollection.Add()
        rte.name = "2"
        rte.rteptCollection.Add(Wpt("2", 44.9D, 9.5D))
        rte.rteptCollection.Add(Wpt("4", 45.0D, 10.2D))
        Dim trk As XsdGpx.trkType = gpx.trkCollection.Add()
        trk.name = "Morning"
        trk.extensions.trkoptions.selected = True
        Dim seg As XsdGpx.trksegType = trk.trksegCollection.Add()
        seg.trkptCollection.Add(Wpt("", 45.5D, 9.0D))
        seg.trkptCollection.Add(Wpt("", 45.6D, 9.1D))
        seg.trkptCollection(1).extensions.wptoptions.selected = True

        Dim back As XsdGpx.gpx = RoundTrip(gpx)
        ' Bounds span every kind of point: minimum latitude 44.9 from route point 2, maximum 46.1
        ' and minimum longitude 8.9 from the summit waypoint, and maximum longitude 10.2 from
        ' route point 4.
        FunctionsGpx.SetGpxBounds(back)

        Assert.Equal({44.9D, 46.1D, 8.9D, 10.2D}, {back.metadata.bounds.minlat, back.metadata.bounds.maxlat, back.metadata.bounds.minlon, back.metadata.bounds.maxlon})
        ' Names are cut to the stored length and compared without case.
        Assert.Equal(1, FunctionsGpx.GetWaypointNum(back, "SUMMIT of the long ridge, north top", 24))
        Assert.Equal(-1, FunctionsGpx.GetWaypointNum(back, "Pass", 24))
        ' Route "2" is route 0, and its point named "4" sits at index 1, the value returned.
        Assert.Equal(1, FunctionsGpx.GetRouteWaypointNum(back, "2", "4", 10, 10))
        Assert.Equal(0, FunctionsGpx.GetTrackNum(back, "morning", 10))
        Assert.Equal(1, FunctionsGpx.GetSelectedWaypointNum(back).iWpt)
        Dim st As FunctionsGpx.SelectedTrack = FunctionsGpx.GetSelectedTrackNum(back)
        Assert.Equal({0, 0, 1}, {st.iTrk, st.iSeg, st.iPnt})
        ' No route point was marked selected, so the route index is -1.
        Assert.Equal(-1, FunctionsGpx.GetSelectedRouteNum(back).iRte)
        ' Numeric names in use: waypoint 1, route points 2 and 4, so the first free number is 3.
        Assert.Equal(3, FunctionsGpx.GetNewWaypointNum(back))
        ' No route or track is named 1, so both first free numbers are 1; the route named 2 does
        ' not push the route number past 1.
        Assert.Equal(1, FunctionsGpx.GetNewRouteNum(back))
        Assert.Equal(1, FunctionsGpx.GetNewTrackNum(back))
    End Sub

    <Fact>
    Public Sub EmptyGpxBoundsCoverTheGlobe()
        ' With no points at all there is nothing to bound, so the bounds fall back to the whole
        ' globe.
        Dim gpx As New XsdGpx.gpx
        FunctionsGpx.SetGpxBounds(gpx)
        Assert.Equal({-90D, 90D, -180D, 180D}, {gpx.metadata.bounds.minlat, gpx.metadata.bounds.maxlat, gpx.metadata.bounds.minlon, gpx.metadata.bounds.maxlon})
    End Sub

End Class
