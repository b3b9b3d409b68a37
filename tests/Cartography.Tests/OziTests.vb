''' <summary>
''' OziExplorer and CompeGPS calibration files written here and read by OziMaps and CompeGpsMaps.
''' </summary>
Public Class OziTests

    ''' <summary>
    ''' There are five Point lines: three in degrees and minutes, one with only a UTM grid entry and
    ''' one empty. Point03 sits at 73°30'W, far from the others, to check that W negates longitude
    ''' and that the bounds are not taken from the points.
    ''' </summary>
    Private Const MapFile As String =
"OziExplorer Map Data File Version 2.2
Sheet 12
C:\Maps\sheet12.jpg
1 ,Map Code,
WGS 84,WGS 84,   0.0000,   0.0000,WGS 84
Reserved 1
Reserved 2
Magnetic Variation,,,E
Map Projection,Transverse Mercator,PolyCal,No,AutoCalOnly,No,BSBUseWPX,No
Point01,xy,    0,    0,in, deg,  45, 30.0000,N,   9, 10.5000,E, grid,   ,           ,           ,N
Point02,xy, 3999,    0,in, deg,  45, 30.0000,N,   9, 40.2500,E, grid,   ,           ,           ,N
Point03,xy, 3999, 2999,in, deg,  45,  6.1200,N,  73, 30.0000,W, grid,   ,           ,           ,N
Point04,xy,  120, 2999,in, deg,    ,        ,N,    ,        ,E, grid, 32,   514876.75,  5033885.08,N
Point05,xy,     ,     ,in, deg,    ,        ,N,    ,        ,E, grid,   ,           ,           ,N
Projection Setup,     0.000000000,     9.000000000,     0.999600000,       500000.00,            0.00,,,,,
Map Feature = MF ; Map Comment = MC     These follow if they exist
Track File = TF      These follow if they exist
Moving Map Parameters = MM?    These follow if they exist
MM0,Yes
MMPNUM,4
MMPXY,1,0,0
MMPXY,2,3999,0
MMPXY,3,3999,2999
MMPXY,4,0,2999
MMPLL,1,   9.175000,  45.500000
MMPLL,2,   9.670833,  45.500000
MMPLL,3,   9.670833,  45.102000
MMPLL,4,   9.175000,  45.102000
MM1B,2.500000
MOP,Map Open Position,0,0
IWH,Map Image Width/Height,4000,3000
"

    <Fact>
    Public Sub ReadsCalibrationPointsDatumAndProjection()
        Dim path As String = IO.Path.GetTempFileName()
        Try
            ' Each LF of the literal becomes CR LF in the written file before OziMaps reads it.
            File.WriteAllText(path, MapFile.Replace(vbLf, vbCrLf))
            Dim ozi As New OziMaps(path)

            ' The file's datum name "WGS 84" is matched to the name of the default datum.
            Assert.Equal(FunctionsMap.SetDatumDefault().name, ozi.OziDatum)
            Assert.Equal("Sheet 12", ozi.OziMapTitle)
            Assert.Equal("Transverse Mercator", ozi.OziProjectionName)
            ' These are the five values of the Projection Setup line: origin latitude 0, central
            ' meridian 9, scale 0.9996, false easting 500000 and false northing 0.
            Assert.Equal({0D, 9D, 0.9996D, 500000D, 0D}, {ozi.OziProjCenterLat, ozi.OziProjCenterLon, ozi.OziProjScaleX, ozi.OziProjFalseEasting, ozi.OziProjFalseNorthing})
            ' Point05 has no pixel position or coordinates and is not kept, leaving four points.
            Assert.Equal(4, ozi.OziGrefPntCollection.Length)
            ' 45°30.0000' = 45.5 and 9°10.5000' = 9.175.
            AssertLatLon(ozi.OziGrefPntCollection(0), 0, 0, 45.5, 9.175)
            AssertLatLon(ozi.OziGrefPntCollection(1), 3999, 0, 45.5, 9 + 40.25 / 60)
            ' 45°6.12' = 45.102, and 73°30.0000'W = -73.5.
            AssertLatLon(ozi.OziGrefPntCollection(2), 3999, 2999, 45.102, -73.5)
            ' Point04 has empty degree fields but a grid zone of 32 with easting and northing, so
            ' it is read as a UTM point ('U') in zone 32 north.
            Dim u As OziMaps.OziGrefPnt = ozi.OziGrefPntCollection(3)
            Assert.Equal("U"c, u.latlonUtm)
            Assert.Equal({120, 2999}, {u.x, u.y})
            Assert.Equal("32", u.zone)
            Assert.Equal("N"c, u.zoneNS)
            Assert.Equal({514876.75D, 5033885.08D}, {u.coordX, u.coordY})
            ' The bounds equal the MMPLL corner lines. 9.670833 is MMPLL's rounded value, not
            ' Point02's 9 + 40.25/60 = 9.6708333..., and Point03's -73.5 does not lower the
            ' minimum longitude.
            Assert.Equal({45.102D, 9.175D, 45.5D, 9.670833D}, {ozi.OziBoundsMinLat, ozi.OziBoundsMinLon, ozi.OziBoundsMaxLat, ozi.OziBoundsMaxLon})
            ' Width and height come from the IWH line.
            Assert.Equal({4000, 3000}, {ozi.OziSizeWidth, ozi.OziSizeHeight})
        Finally
            File.Delete(path)
        End Try
    End Sub

    ''' <summary>
    ''' A CompeGPS calibration on UTM zone 32N (projection 0) with points in the projection's metres
    ''' (coordinates 2), read by CompeGpsMaps and unprojected with its parameters as the map import does.
    ''' </summary>
    <Fact>
    Public Sub CompeGpsUtmProjectionPointsLieInTheirZone()
        ' Projection 0 with zone 32 and hemisphere N. The point line gives pixel 0,0, an empty
        ' field, then easting 640000.5 and northing 5000000.
        Dim geo As GeoCoordRad = UnprojectCompeGpsPoint("Projection=0,UTM,32,N,", "P0=0,0,,640000.5,5000000")

        ' The same point as the zone's own UTM conversion gives, about 10.78°E.
        Dim utm As GeoCoordRad = New GeoCoordUTM(32, "N"c, 640000.5, 5000000).ToGeoCoordRad(FunctionsMap.SetDatumDefault())
        ' Seven decimals of a degree is about a centimetre, so the two conversions must agree
        ' closely.
        Assert.Equal(Deg(utm.Longitude), Deg(geo.Longitude), 7)
        Assert.Equal(Deg(utm.Latitude), Deg(geo.Latitude), 7)
    End Sub

    ''' <summary>France Lambert 93 (projection 27): the false origin 700000 / 6600000 lies at 3°E 46°30'N.</summary>
    <Fact>
    Public Sub CompeGpsLambert93OriginLiesAt3East46Point5North()
        ' The projection line gives only number and name, so whatever parameters reach NewProj are
        ' those CompeGpsMaps supplies for projection 27.
        Dim geo As GeoCoordRad = UnprojectCompeGpsPoint("Projection=27,Lambert 93,", "P0=0,0,,700000,6600000")

        Assert.Equal(3.0, Deg(geo.Longitude), 7)
        Assert.Equal(46.5, Deg(geo.Latitude), 7)
    End Sub

    ''' <summary>
    ''' Writes a CompeGPS calibration with the given projection line and one point in the projection's metres (coordinates 2),
    ''' reads it with CompeGpsMaps and unprojects the point on WGS84 with the file's parameters, as the map import does.
    ''' </summary>
    Private Function UnprojectCompeGpsPoint(projectionLine As String, pointLine As String) As GeoCoordRad
        ' The Finally block still runs after the Return inside Try, so the file is deleted once
        ' the point has been unprojected.
        Dim path As String = IO.Path.GetTempFileName()
        Try
            ' A minimal file: a header with projection and coordinate type, a map section with a
            ' 400 x 300 bitmap, and a calibration section holding the single point line.
            File.WriteAllLines(path, {"CompeGPS MAP File", "<Header>", "Version=2", projectionLine, "Coordinates=2", "Datum=WGS 84", "</Header>",
                                      "<Map>", "Bitmap=map.png", "BitmapWidth=400", "BitmapHeight=300", "</Map>",
                                      "<Calibration>", pointLine, "</Calibration>"})
            Dim compe As New FunctionsCompeGps.CompeGpsMaps(path)
            ' Arguments follow NewProj's order: name, central longitude, central latitude, scale,
            ' false easting, false northing, then the two standard parallels, which RotatedMap's
            ' six-argument call leaves out.
            Dim proj As XsdMap.projType = NewProj(compe.CompeProjectionName, compe.CompeProjCenterLon, compe.CompeProjCenterLat, compe.CompeProjScaleX,
                                                  compe.CompeProjFalseEasting, compe.CompeProjFalseNorthing, compe.CompeProjFirstStdLat, compe.CompeProjSecondStdLat)
            Dim p As FunctionsCompeGps.CompeGpsMaps.CompeGrefPnt = compe.CompeGrefPntCollection(0)
            ' ProjectionInverse turns the point's metres back into radians on WGS84; callers
            ' convert to degrees with Deg before comparing.
            Return New CartMeters(p.coordX, p.coordY).ProjectionInverse(FunctionsMap.SetDatumDefault(), proj)
        Finally
            File.Delete(path)
        End Try
    End Function

    ''' <summary>
    ''' Checks a degree point: type 'L', pixel position, and latitude and longitude converted from
    ''' Decimal to Double.
    ''' </summary>
    Private Sub AssertLatLon(p As OziMaps.OziGrefPnt, x As Integer, y As Integer, lat As Double, lon As Double)
        Assert.Equal("L"c, p.latlonUtm)
        Assert.Equal({x, y}, {p.x, p.y})
        ' The 1e-9 tolerance absorbs the binary rounding of values such as 9 + 40.25/60.
        Assert.Equal(lat, CDbl(p.lat), 0.000000001)
        Assert.Equal(lon, CDbl(p.lon), 0.000000001)
    End Sub

End Class
