Imports OkCustomMap
Imports System.Text

''' <summary>
''' The loaders that open no wizard window, each on a small file of its format made in a temporary
''' folder beside a 400 x 300 image, return the file's reference points, datum and projection.
''' </summary>
Public Class MapLoadTests
    Implements IDisposable

    ''' <summary>
    ''' The datum name the Ozi, CompeGPS, world file, TrackMaker and GpsTuner tests expect; it is
    ''' the same string StartTests.LoadStartGlobals looks up for App.gStdDatum, so both must match
    ''' the entry in Datums.xml.
    ''' </summary>
    Private Const cWgs84 As String = "World Geodetic 1984 (WGS84)"
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own folder,
    ''' its own map.png and its own cleanup in Dispose.
    ''' </summary>
    Private ReadOnly mDir As String

    ''' <summary>
    ''' The globals the start loads from the shipped defs, and the folder with map.png.
    ''' </summary>
    Public Sub New()
        ' The loaders look up datums and projections in the Cartography globals, so these are
        ' loaded before any test body runs.
        StartTests.LoadStartGlobals()

        ' A random name under the temp path keeps the files of one test apart from those of any
        ' other.
        mDir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(mDir)
        ' Each text format in the tests names map.png as its image, and its 400 x 300 size is why
        ' the far reference point is pixel (400, 300).
        File.WriteAllBytes(Path.Combine(mDir, "map.png"), PngBytes())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes what a loader writes beside the map, such as the
        ' gtm.png taken out of the TrackMaker file.
        Directory.Delete(mDir, True)
    End Sub

    Private Shared Function PngBytes() As Byte()
        ' A blank bitmap is enough: the tests need a real PNG of known size, not its pixels.
        Using lBitmap As New Bitmap(400, 300), lStream As New MemoryStream
            lBitmap.Save(lStream, Imaging.ImageFormat.Png)
            Return lStream.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Datum, projection name, centre longitude and scale, then x, y, lon, lat of each reference
    ''' point in order (to 1e-5 degrees, about a metre).
    ''' </summary>
    Private Shared Sub AssertMap(ByVal lMap As Cartography.XsdMap.map, ByVal lDatum As String, ByVal lProjection As String,
                                 ByVal lCenterLon As Double, ByVal lScale As Double, ByVal ParamArray lPoints As Double())
        Assert.NotNull(lMap)
        Assert.Equal(lDatum, lMap.datum)
        Assert.Equal(lProjection, lMap.proj.name)
        ' The third argument here is a number of decimal places, not a tolerance; the lon/lat
        ' checks below use a tolerance of 0.00001 instead.
        Assert.Equal(lCenterLon, CDbl(lMap.proj.centerLon), 6)
        Assert.Equal(lScale, CDbl(lMap.proj.scaleX), 6)
        ' lPoints is flat, four values per point, so eight values mean two points; pixel x and y
        ' are compared exactly.
        Assert.Equal(lPoints.Length \ 4, lMap.gref.grefpntCollection.Count)
        For i As Integer = 0 To lMap.gref.grefpntCollection.Count - 1
            Dim lPoint = lMap.gref.grefpntCollection(i)
            Assert.Equal(lPoints(4 * i), CDbl(lPoint.x))
            Assert.Equal(lPoints(4 * i + 1), CDbl(lPoint.y))
            Assert.Equal(lPoints(4 * i + 2), CDbl(lPoint.lon), 0.00001)
            Assert.Equal(lPoints(4 * i + 3), CDbl(lPoint.lat), 0.00001)
        Next
    End Sub

    Private Function WriteText(ByVal lName As String, ByVal ParamArray lLines As String()) As String
        Dim lFile As String = Path.Combine(mDir, lName)
        ' The lines are joined by CRLF and a final CRLF is added, so the last line ends like the
        ' others.
        File.WriteAllText(lFile, String.Join(vbCrLf, lLines) & vbCrLf)
        Return lFile
    End Function

    ''' <summary>
    ''' LoadMapFromWorldFile, with the wizard's first page answered by lAnswer and Finish once it shows.
    ''' </summary>
    Private Shared Function LoadWorldFile(ByVal lFile As String, ByVal lAnswer As Action(Of frmSelectCoordSystem)) As Cartography.XsdMap.map
        ' This is a WinForms timer whose Tick runs on the UI thread; it is started before the load
        ' call, so it is already running when the wizard appears and, every 100 ms, answers each
        ' open frmSelectCoordSystem.
        Dim lTimer As New Timer With {.Interval = 100}
        AddHandler lTimer.Tick, Sub()
                                    ' ToList takes a copy first, because clicking Finish closes
                                    ' the form and so changes Application.OpenForms while the loop
                                    ' runs.
                                    For Each lPage As frmSelectCoordSystem In Application.OpenForms.OfType(Of frmSelectCoordSystem)().ToList()
                                        lAnswer(lPage)
                                        lPage.cmdEnd.PerformClick()
                                    Next
                                End Sub
        lTimer.Start()
        Dim lMap = LoadMapFromWorldFile(lFile, "")
        ' The timer is stopped once the load returns, so it does not go on answering wizards that
        ' a later test opens.
        lTimer.Stop()
        Return lMap
    End Function

    <Fact>
    Public Sub Okm_map_is_read_as_written()
        ' The map is built in memory, serialised with XmlSerializer as an .okm file, and
        ' LoadMapFromBelriFen must give back the same datum, projection and points.
        Dim lWritten As New Cartography.XsdMap.map
        lWritten.filename = "map.png"
        lWritten.datum = "European 1950"
        ' SetProjDefault fills in the remaining projection fields; only the name, centre and scale
        ' are set here.
        lWritten.proj = Cartography.FunctionsMap.SetProjDefault()
        lWritten.proj.name = "Transverse Mercator"
        lWritten.proj.centerLon = 9
        lWritten.proj.scaleX = 0.9996D
        ' Each array holds x, y, lon and lat for one corner of the 400 x 300 image.
        For Each lPoint As Decimal() In {New Decimal() {0, 0, 9, 45.2D}, New Decimal() {400, 300, 9.1D, 45.1D}}
            Dim lGref As New Cartography.XsdMap.grefpntType
            lGref.x = CInt(lPoint(0)) : lGref.y = CInt(lPoint(1)) : lGref.lon = lPoint(2) : lGref.lat = lPoint(3)
            lWritten.gref.grefpntCollection.Add(lGref)
        Next
        Dim lFile As String = Path.Combine(mDir, "map.okm")
        Using lStream As New FileStream(lFile, FileMode.Create)
            Dim lSerializer As New Xml.Serialization.XmlSerializer(GetType(Cartography.XsdMap.map))
            lSerializer.Serialize(lStream, lWritten)
        End Using

        ' The Decimal values that were written compare equal as Doubles, for example 0.9996D gives
        ' 0.9996 to 6 places.
        AssertMap(LoadMapFromBelriFen(lFile, ""), "European 1950", "Transverse Mercator", 9, 0.9996,
                  0, 0, 9, 45.2, 400, 300, 9.1, 45.1)
    End Sub

    <Fact>
    Public Sub Ozi_utm_grid_points_become_lon_lat_in_their_zone()
        ' The points are given only as UTM grid eastings and northings in zone 32 N; the loader
        ' has to produce their lon/lat.
        Dim lFile As String = WriteText("map.map",
            "OziExplorer Map Data File Version 2.2", "Test", "map.png", "1 ,Map Code,",
            "WGS 84,WGS 84,   0.0000,   0.0000,WGS 84", "Reserved 1", "Reserved 2",
            "Map Projection,(UTM) Universal Transverse Mercator,PolyCal,No,AutoCalOnly,No,BSBUseWPX,No",
            "Point01,xy,    0,    0,in, deg,    ,        ,N,    ,        ,E, grid,   32,   500000.0,  5000000.0,N",
            "Point02,xy,  400,  300,in, deg,    ,        ,N,    ,        ,E, grid,   32,   504000.0,  4997000.0,N",
            "IWH,Map Image Width/Height,400,300")

        Dim lMap = LoadMapFromOzi(lFile, Nothing, "")
        ' Zone 32 has central meridian 6 × 32 − 183 = 9°, hence centre 9 and scale 0.9996; Point01
        ' lies at easting 500000, right on that meridian, so its lon is exactly 9.0, and Point02
        ' is 4000 m east and 3000 m south of it.
        AssertMap(lMap, cWgs84, "Transverse Mercator", 9, 0.9996,
                  0, 0, 9.0, 45.153477, 400, 300, 9.050864, 45.126461)
        ' UTM's false easting of 500000 m is kept on the projection.
        Assert.Equal(500000D, lMap.proj.falseEasting)
    End Sub

    <Fact>
    Public Sub CompeGps_utm_points_become_lon_lat_in_their_zone()
        ' Zone 33 gives a central meridian of 6 × 33 − 183 = 15°; easting 400000 lies 100 km west
        ' of it, so the expected lon is below 15 (13.7).
        Dim lFile As String = WriteText("map.imp",
            "CompeGPS MAP File", "<Header>", "Version=2", "Projection=0,UTM,33,N,", "Coordinates=0", "Datum=WGS 84", "</Header>",
            "<Map>", "Bitmap=map.png", "BitmapWidth=400", "BitmapHeight=300", "</Map>",
            "<Calibration>", "P0=0,0,33T,400000,5100000", "P1=400,300,33T,408000,5094000", "</Calibration>")

        AssertMap(LoadMapFromCompeGps(lFile, Nothing, ""), cWgs84, "Transverse Mercator", 15, 0.9996,
                  0, 0, 13.707468, 46.046265, 400, 300, 13.812004, 45.993398)
    End Sub

    <Fact>
    Public Sub World_file_in_degrees_places_each_corner_by_its_pixel_size()
        ' A world file has six lines: pixel width, two rotation terms, negative pixel height, then
        ' x and y of the top-left pixel; pixel (400, 300) therefore comes out at 10.00025 + 400 ×
        ' 0.0005 = 10.20025 and 45.99975 − 300 × 0.0005 = 45.84975.
        Dim lFile As String = WriteText("map.pgw", "0.0005", "0", "0", "-0.0005", "10.00025", "45.99975")
        ' The first page is told the coordinates are longitude/latitude; the test expects WGS84
        ' and the Longitude/Latitude projection with centre 0 and scale 1.
        Dim lMap = LoadWorldFile(lFile, Sub(lPage) lPage.optLatLon.Checked = True)

        AssertMap(lMap, cWgs84, "Longitude/Latitude", 0, 1,
                  0, 0, 10.00025, 45.99975, 400, 300, 10.20025, 45.84975)
    End Sub

    <Fact>
    Public Sub World_file_in_feet_gives_the_corners_of_the_same_map_in_metres()
        ' 2 m pixels and origin E 500000 / N 5100000 m, written in feet (0.3048 m).
        Dim lFile As String = WriteText("map.pgw", "6.561679790026247", "0", "0", "-6.561679790026247", "1640419.9475065617", "16732283.464566929")
        ' In feet: 6.561679790026247 × 0.3048 = 2 m, 1640419.9475065617 × 0.3048 = 500000 m and
        ' 16732283.464566929 × 0.3048 = 5100000 m.
        Dim lMap = LoadWorldFile(lFile, Sub(lPage)
                                            lPage.optMetric.Checked = True
                                            ' The unit is chosen by the text the combo shows.
                                            lPage.cboMetricUnit.Text = "Foot"
                                        End Sub)

        ' The corners the same map gives when written in metres.
        AssertMap(lMap, cWgs84, "Longitude/Latitude", 0, 1,
                  0, 0, 4.491576, 45.814079, 400, 300, 4.498763, 45.80869)
    End Sub

    <Fact>
    Public Sub TrackMaker_embedded_image_is_written_and_placed_by_its_corner_and_extent()
        Dim lPng As Byte() = PngBytes()
        Dim lFile As String = Path.Combine(mDir, "map.gtm")
        ' BinaryWriter writes little-endian, a Short as 2 bytes, an Integer and a Single as 4
        ' bytes, and New Byte(n) {} as n + 1 zero bytes.
        Using lWriter As New BinaryWriter(File.Create(lFile))
            ' Header: version, code, six flags and datum 217 (WGS84); colours, counts and bounds;
            ' one map; then its flags (Booleans take two bytes) with map set, and four empty fonts.
            lWriter.Write(CShort(211)) : lWriter.Write(Encoding.ASCII.GetBytes("TrackMaker"))
            lWriter.Write(New Byte(5) {}) : lWriter.Write(CByte(217)) : lWriter.Write(New Byte(43) {})
            ' The literal 1 is an Integer, so the map count goes out as 4 bytes.
            lWriter.Write(1) : lWriter.Write(New Byte(27) {}) : lWriter.Write(CShort(-1)) : lWriter.Write(New Byte(9) {})
            ' Grid: UTM (ngrid 0), origin, false easting, scale, false northing, datum 217, the rest 0.
            lWriter.Write(New Byte(33) {}) : lWriter.Write(CShort(217)) : lWriter.Write(New Byte(21) {})
            ' Image: name, empty comment, top-left lon/lat, width/height in degrees, byte length.
            lWriter.Write(CShort(7)) : lWriter.Write(Encoding.ASCII.GetBytes("gtm.png")) : lWriter.Write(CShort(0))
            ' The F suffix writes Singles: from top-left 12, 44, a width of 0.1 and a height of
            ' 0.06 put pixel (400, 300) at 12.1, 43.94; the Integer length that follows tells the
            ' reader how many PNG bytes come after the padding.
            lWriter.Write(12.0F) : lWriter.Write(44.0F) : lWriter.Write(0.1F) : lWriter.Write(0.06F) : lWriter.Write(lPng.Length)
            ' The PNG bytes come last; the final assertion checks that the loader has written them
            ' out as gtm.png beside the .gtm file.
            lWriter.Write(New Byte(9) {}) : lWriter.Write(lPng)
        End Using

        AssertMap(LoadMapFromTrackMaker(lFile, Nothing, ""), cWgs84, "Transverse Mercator", 15, 0.9996,
                  0, 0, 12.0, 44.0, 400, 300, 12.1, 43.94)
        Assert.True(File.Exists(Path.Combine(mDir, "gtm.png")))
    End Sub

    <Fact>
    Public Sub GpsTuner_points_are_taken_as_wgs84_lon_lat()
        ' Each calibration line is x;y;lon;lat, while the border line lists lat first, then lon.
        Dim lFile As String = WriteText("map.gmi",
            "Map Calibration data file v3.0", "map.png", "400", "300", "0;0;11.5;47.3", "400;300;11.7;47.2",
            "Border and Scale", "47.3;11.5;47.2;11.7", "0.0005;0.000333")

        ' The file names no datum or projection; the points are expected back exactly as written,
        ' as WGS84 lon/lat with centre 0 and scale 1.
        AssertMap(LoadMapFromGpsTuner(lFile, ""), cWgs84, "Longitude/Latitude", 0, 1,
                  0, 0, 11.5, 47.3, 400, 300, 11.7, 47.2)
    End Sub

End Class
