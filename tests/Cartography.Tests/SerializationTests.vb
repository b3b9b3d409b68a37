''' <summary>
''' A datum list and a map (.okm) written with XmlSerializer and read back field by field.
''' </summary>
Public Class SerializationTests

    <Fact>
    Public Sub DatumListRoundTripsWithAllFields()
        Dim list As New XsdDatums.datums
        list.version = "1.1" : list.creator = "tests"
        list.metadata.name = "Datums" : list.metadata.desc = "Geodetic datums"
        list.metadata.author.name = "Author" : list.metadata.keywords = "datum"
        list.metadata.time = New DateTime(2020, 5, 6, 7, 8, 9, DateTimeKind.Utc)
        list.datumCollection.Add(FunctionsMap.SetDatumDefault())
        Dim airy As XsdDatums.datumType = list.datumCollection.Add(Airy1830())
        airy.rotationX = 0.15 : airy.rotationY = 0.247 : airy.rotationZ = 0.842 : airy.scaling = -20.489

        Dim back As XsdDatums.datums = RoundTrip(list)

        Assert.Equal("1.1", back.version)
        Assert.Equal("tests", back.creator)
        Assert.Equal("Datums", back.metadata.name)
        Assert.Equal("Geodetic datums", back.metadata.desc)
        Assert.Equal("Author", back.metadata.author.name)
        Assert.Equal("datum", back.metadata.keywords)
        Assert.Equal(list.metadata.time.ToUniversalTime, back.metadata.time.ToUniversalTime)
        Assert.Equal(2, back.datumCollection.Count)
        Assert.Equal("World Geodetic 1984 (WGS84)", back.datumCollection(0).name)
        Assert.Equal(6378137.0, back.datumCollection(0).rMajor)
        Dim d As XsdDatums.datumType = back.datumCollection(1)
        Assert.Equal(airy.name, d.name)
        Assert.True(d.flagEnabled)
        Assert.Equal(airy.ellipsoid, d.ellipsoid)
        Assert.Equal({airy.rMajor, airy.rMinor, airy.invFlattening, airy.flattening, airy.eccentricity, airy.eccentricitySec},
                     {d.rMajor, d.rMinor, d.invFlattening, d.flattening, d.eccentricity, d.eccentricitySec})
        Assert.Equal({airy.centerX, airy.centerY, airy.centerZ, airy.rotationX, airy.rotationY, airy.rotationZ, airy.scaling},
                     {d.centerX, d.centerY, d.centerZ, d.rotationX, d.rotationY, d.rotationZ, d.scaling})
    End Sub

    <Fact>
    Public Sub MapRoundTripsWithAllFields()
        Dim map As New XsdMap.map
        map.version = "1.1" : map.creator = "tests"
        map.metadata.name = "Sheet 12" : map.metadata.desc = "Scanned sheet"
        map.metadata.author.name = "Surveyor" : map.metadata.author.email.id = "someone" : map.metadata.author.email.domain = "example.org"
        map.metadata.copyright.author = "Surveyor" : map.metadata.copyright.year = "2008"
        map.metadata.linkCollection.Add().href = "http://example.org/sheet12"
        map.metadata.keywords = "topo"
        map.metadata.bounds.minlat = 45.1D : map.metadata.bounds.minlon = 9.1D : map.metadata.bounds.maxlat = 45.6D : map.metadata.bounds.maxlon = 9.7D
        map.filename = "sheet12.jpg"
        map.size.width = 4000 : map.size.height = 3000
        map.datum = "World Geodetic 1984 (WGS84)"
        map.projectionPredef = "UTM 32N"
        map.proj = NewProj("Transverse Mercator", 9, 0, 0.9996D, 500000, 0)
        map.grid.eastIncrement = 1000 : map.grid.northIncrement = 1000 : map.grid.zone = 32 : map.grid.zoneNS = "N"
        map.altGrid.datum = "Rome 1940 (Italy - Sardinia)" : map.altGrid.proj = NewProj("Transverse Mercator", 9, 0, 0.9996D, 1500000, 0)
        map.altGrid.eastIncrement = 500 : map.altGrid.northIncrement = 500
        For Each p As Integer() In {New Integer() {0, 0, 91, 456}, New Integer() {4000, 0, 97, 456}, New Integer() {4000, 3000, 97, 451}}
            Dim g As XsdMap.grefpntType = map.gref.grefpntCollection.Add()
            g.x = p(0) : g.y = p(1) : g.lon = p(2) / 10D : g.lat = p(3) / 10D
        Next
        map.gref.forCoeffCollection.Add(0.00015) : map.gref.forCoeffCollection.Add(-2.5E-07)
        Dim pt As XsdMap.pointType = map.vect.themeCollection.Add().pointsCollection.Add()
        pt.label = "Peak" : pt.x = 9.35D : pt.y = 45.4D

        Dim back As XsdMap.map = RoundTrip(map)

        Assert.Equal({"1.1", "tests", "sheet12.jpg", "World Geodetic 1984 (WGS84)", "UTM 32N"},
                     {back.version, back.creator, back.filename, back.datum, back.projectionPredef})
        Assert.Equal({"Sheet 12", "Scanned sheet", "Surveyor", "someone", "example.org", "Surveyor", "2008", "http://example.org/sheet12", "topo"},
                     {back.metadata.name, back.metadata.desc, back.metadata.author.name, back.metadata.author.email.id, back.metadata.author.email.domain,
                      back.metadata.copyright.author, back.metadata.copyright.year, back.metadata.linkCollection(0).href, back.metadata.keywords})
        Assert.Equal({45.1D, 9.1D, 45.6D, 9.7D}, {back.metadata.bounds.minlat, back.metadata.bounds.minlon, back.metadata.bounds.maxlat, back.metadata.bounds.maxlon})
        Assert.Equal({4000, 3000}, {back.size.width, back.size.height})
        AssertProj(map.proj, back.proj)
        Assert.Equal({1000, 1000, 32}, {back.grid.eastIncrement, back.grid.northIncrement, back.grid.zone})
        Assert.Equal("N", back.grid.zoneNS)
        Assert.Equal(map.altGrid.datum, back.altGrid.datum)
        AssertProj(map.altGrid.proj, back.altGrid.proj)
        Assert.Equal({500, 500}, {back.altGrid.eastIncrement, back.altGrid.northIncrement})
        Assert.Equal(3, back.gref.grefpntCollection.Count)
        Dim g2 As XsdMap.grefpntType = back.gref.grefpntCollection(2)
        Assert.Equal({4000D, 3000D, 9.7D, 45.1D}, {CDec(g2.x), CDec(g2.y), g2.lon, g2.lat})
        Assert.Equal({0.00015, -2.5E-07}, {back.gref.forCoeffCollection(0), back.gref.forCoeffCollection(1)})
        Dim pt2 As XsdMap.pointType = back.vect.themeCollection(0).pointsCollection(0)
        Assert.Equal("Peak", pt2.label)
        Assert.Equal({9.35D, 45.4D}, {pt2.x, pt2.y})
        ' The program copies maps with ObjectCopy (BinaryFormatter): every class must be Serializable.
        Assert.Equal("Peak", DirectCast(Functions.ObjectCopy(back), XsdMap.map).vect.themeCollection(0).pointsCollection(0).label)
    End Sub

    Private Sub AssertProj(expected As XsdMap.projType, actual As XsdMap.projType)
        Assert.Equal(expected.name, actual.name)
        Assert.Equal({expected.falseEasting, expected.falseNorthing, expected.centerLon, expected.centerLat, expected.scaleX, expected.scaleY,
                      expected.centerLineAzimuth, expected.centerLineBearing, expected.firstStdLat, expected.secondStdLat},
                     {actual.falseEasting, actual.falseNorthing, actual.centerLon, actual.centerLat, actual.scaleX, actual.scaleY,
                      actual.centerLineAzimuth, actual.centerLineBearing, actual.firstStdLat, actual.secondStdLat})
    End Sub

End Class
