''' <summary>
''' Projections, UTM and datum shift on points with published or independently computed results.
''' </summary>
Public Class ProjectionTests

    ''' <summary>EPSG Guidance Note 7-2, Transverse Mercator example (OSGB 1936 / British National Grid).</summary>
    <Fact>
    Public Sub TransverseMercatorForwardAndInverse()
        Dim proj As XsdMap.projType = NewProj("Transverse Mercator", -2, 49, 0.9996012717D, 400000, -100000)
        Dim start As New GeoCoordRad(Rad(0.5), Rad(50.5))

        Dim grid As CartMeters = start.ProjectionForward(Airy1830(), proj)
        Assert.Equal(577274.99, grid.X, 0.02)
        Assert.Equal(69740.5, grid.Y, 0.02)

        AssertSamePoint(start, grid.ProjectionInverse(Airy1830(), proj))
    End Sub

    ''' <summary>EPSG Guidance Note 7-2, Lambert Conic Conformal (2SP) example (NAD27 / Texas South Central), in US survey feet.</summary>
    <Fact>
    Public Sub LambertConformalConic2SPForwardAndInverse()
        Dim proj As XsdMap.projType = NewProj("Lambert Conformal Conic 2SP", -99, 27 + 50D / 60, 1, CDec(2000000 * FtUS), 0, 28 + 23D / 60, 30 + 17D / 60)
        Dim start As New GeoCoordRad(Rad(-96), Rad(28.5))

        Dim grid As CartMeters = start.ProjectionForward(Clarke1866(), proj)
        Assert.Equal(2963503.91 * FtUS, grid.X, 0.01)
        Assert.Equal(254759.8 * FtUS, grid.Y, 0.01)

        AssertSamePoint(start, grid.ProjectionInverse(Clarke1866(), proj))
    End Sub

    ''' <summary>Snyder, Map Projections - A Working Manual (USGS PP 1395), UTM example: Clarke 1866, 40°30'N 73°30'W.</summary>
    <Fact>
    Public Sub GeographicToUtmAndBack()
        Dim start As New GeoCoordRad(Rad(-73.5), Rad(40.5))

        Dim utm As GeoCoordUTM = start.ToGeoCoordUTM(Clarke1866())
        Assert.Equal(18, utm.Zone)
        Assert.Equal("N"c, utm.ZoneNS)
        Assert.Equal(627106.5, utm.X, 0.1)
        Assert.Equal(4484124.4, utm.Y, 0.1)

        AssertSamePoint(start, utm.ToGeoCoordRad(Clarke1866()))
    End Sub

    ''' <summary>Oblique Mercator centred on 9°E 46°N, centre line at azimuth 30° and the grid left unrotated along it (bearing 0).</summary>
    <Fact>
    Public Sub ObliqueMercatorForwardAndInverse()
        Dim proj As XsdMap.projType = NewProj("Oblique Mercator", 9, 46, 1, 600000, 200000)
        proj.centerLineAzimuth = 30 : proj.centerLineBearing = 0
        Dim wgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()

        For Each start As GeoCoordRad In {New GeoCoordRad(Rad(10.5), Rad(45.5)), New GeoCoordRad(Rad(7.25), Rad(47))}
            AssertSamePoint(start, start.ProjectionForward(wgs84, proj).ProjectionInverse(wgs84, proj))
        Next
    End Sub

    ''' <summary>
    ''' WGS84 to Clarke 1866 with Datums.xml's shift (-8, 160, 176). Expected figures computed
    ''' independently: geocentric translation, then an iterated geocentric-to-geographic inverse.
    ''' </summary>
    <Fact>
    Public Sub DatumShiftFromWgs84()
        Dim shifted As GeoCoordRad = Functions.ConvDatum(New GeoCoordRad(Rad(-100), Rad(40)), FunctionsMap.SetDatumDefault(), Clarke1866())

        Assert.Equal(39.999990516, Deg(shifted.Latitude), 0.0000001)
        Assert.Equal(-99.999582393, Deg(shifted.Longitude), 0.0000001)
        Assert.Equal(35.216, shifted.Height, 0.01)
    End Sub

    ''' <summary>A scale factor other than 1 is undone by the Albers inverse, as the forward applies it.</summary>
    <Fact>
    Public Sub AlbersWithScaleFactorForwardAndInverse()
        Dim proj As XsdMap.projType = NewProj("Albers Conical Equal Area", -96, 23, 0.9996D, 0, 0, 29.5D, 45.5D)
        Dim start As New GeoCoordRad(Rad(-75), Rad(35))

        ' The inverse's latitude series stops at the e2 cubed terms, which leaves about 1e-7 degrees.
        Dim back As GeoCoordRad = start.ProjectionForward(Clarke1866(), proj).ProjectionInverse(Clarke1866(), proj)
        Assert.Equal(-75.0, Deg(back.Longitude), 0.000001)
        Assert.Equal(35.0, Deg(back.Latitude), 0.000001)
    End Sub

    ''' <summary>Orthographic centred on the north pole: the inverse keeps the longitude of a point off the central meridian.</summary>
    <Fact>
    Public Sub OrthographicPolarForwardAndInverse()
        Dim proj As XsdMap.projType = NewProj("Orthographic", 0, 90, 1, 0, 0)
        Dim start As New GeoCoordRad(Rad(30), Rad(80))

        AssertSamePoint(start, start.ProjectionForward(FunctionsMap.SetDatumDefault(), proj).ProjectionInverse(FunctionsMap.SetDatumDefault(), proj))
    End Sub

    ''' <summary>
    ''' Central meridian 179°E: a point 2° east of it, at 179°W across the antimeridian, lies as far east as a point 2°
    ''' west lies west, and comes back from the inverse (as 181°E where the inverse does not wrap).
    ''' </summary>
    <Fact>
    Public Sub ConicAndCassiniAcrossTheAntimeridian()
        For Each proj As XsdMap.projType In {NewProj("Lambert Conformal Conic", 179, 40, 1, 0, 0),
                                             NewProj("Lambert Conformal Conic 2SP", 179, 40, 1, 0, 0, 35, 45),
                                             NewProj("Cassini", 179, 40, 1, 0, 0)}
            Dim east As New GeoCoordRad(Rad(-179), Rad(40))
            Dim eastGrid As CartMeters = east.ProjectionForward(Clarke1866(), proj)
            Dim westGrid As CartMeters = New GeoCoordRad(Rad(177), Rad(40)).ProjectionForward(Clarke1866(), proj)

            Assert.Equal(-westGrid.X, eastGrid.X, 0.001)
            Dim back As GeoCoordRad = eastGrid.ProjectionInverse(Clarke1866(), proj)
            Assert.Equal(0.0, Math.IEEERemainder(Deg(back.Longitude) + 179, 360), 7)
            Assert.Equal(40.0, Deg(back.Latitude), 7)
        Next
    End Sub

    Private Sub AssertSamePoint(expected As GeoCoordRad, actual As GeoCoordRad)
        Assert.NotNull(actual)
        Assert.Equal(Deg(expected.Longitude), Deg(actual.Longitude), 0.0000001)
        Assert.Equal(Deg(expected.Latitude), Deg(actual.Latitude), 0.0000001)
    End Sub

End Class
