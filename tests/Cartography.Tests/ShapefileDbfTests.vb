''' <summary>
''' Shapefile attributes: the dBase table that SaveMapToShp writes through ODBC beside the .shp,
''' read back by AddShpToMap (labels) and AddShpToToponyms (fields), and by shapelib's dbfdump;
''' the geometry of each shape type is read back by shapelib's shpdump.
''' The dBase driver is the stand-in built beside the assemblies; its odbcinst.ini lies there too.
''' </summary>
Public Class ShapefileDbfTests
    Implements IDisposable

    Private ReadOnly mDir As String = NewTempDir()
    Private ReadOnly mSavedDatums As XsdDatums.datums = App.gDatums
    Private ReadOnly mWgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()
    Private ReadOnly mUtm32 As XsdMap.projType = NewProj("Transverse Mercator", 9, 0, 0.9996D, 500000, 0)

    Public Sub New()
        ' unixODBC looks the driver name up in the odbcinst.ini of the folder ODBCSYSINI names.
        Environment.SetEnvironmentVariable("ODBCSYSINI", AppDomain.CurrentDomain.BaseDirectory)
        App.gDatums = New XsdDatums.datums
        App.gDatums.datumCollection.Add(mWgs84)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.gDatums = mSavedDatums
        Directory.Delete(mDir, True)
    End Sub

    ''' <summary>A map with one theme of points at the given longitudes (45°N), each with its label.</summary>
    Private Function MapWithPoints(desc As String, lons As Double(), labels As String()) As XsdMap.map
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)
        Dim t As New XsdMap.themeType
        t.desc = desc
        For i As Integer = 0 To lons.Length - 1
            Dim p As New XsdMap.pointType
            Dim utm As CartMeters = New GeoCoordRad(Rad(lons(i)), Rad(45)).ProjectionForward(mWgs84, mUtm32)
            p.x = CDec(utm.X) : p.y = CDec(utm.Y) : p.label = labels(i)
            t.pointsCollection.Add(p)
        Next
        map.vect.themeCollection.Add(t)
        FunctionsVect.SetVectBounds(map)
        Return map
    End Function

    ''' <summary>Appends vertices at the given longitude/latitude pairs, projected as the map's.</summary>
    Private Sub AddVertices(points As XsdMap.pntTypeCollection, ParamArray lonLat As Double())
        For i As Integer = 0 To lonLat.Length - 1 Step 2
            Dim utm As CartMeters = New GeoCoordRad(Rad(lonLat(i)), Rad(lonLat(i + 1))).ProjectionForward(mWgs84, mUtm32)
            Dim p As XsdMap.pntType = points.Add()
            p.x = CDec(utm.X) : p.y = CDec(utm.Y)
        Next
    End Sub

    ''' <summary>Each shape of a .shp as shapelib's shpdump reads it through the .shx: "type vertices/parts".</summary>
    Private Function ShpDump(name As String) As String()
        Dim info As New Diagnostics.ProcessStartInfo("shpdump", """" & Path.Combine(mDir, name & ".shp") & """")
        info.UseShellExecute = False : info.RedirectStandardOutput = True
        Using p As Diagnostics.Process = Diagnostics.Process.Start(info)
            Dim shapes As String() = Text.RegularExpressions.Regex.Matches(p.StandardOutput.ReadToEnd(), "Shape:\d+ \((\w+)\)\s+nVertices=(\d+), nParts=(\d+)").
                Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value & "/" & m.Groups(3).Value).ToArray()
            p.WaitForExit()
            Return shapes
        End Using
    End Function

    ''' <summary>Rows of a .dbf as dbfdump -m prints them, "ID|NAME", each value trimmed.</summary>
    Private Shared Function DbfDump(file As String) As String()
        Dim info As New Diagnostics.ProcessStartInfo("dbfdump", "-m """ & file & """")
        info.UseShellExecute = False : info.RedirectStandardOutput = True
        info.StandardOutputEncoding = Text.Encoding.GetEncoding(28591)
        Dim rows As New List(Of String)
        Dim id As String = ""
        Using p As Diagnostics.Process = Diagnostics.Process.Start(info)
            For Each line As String In p.StandardOutput.ReadToEnd().Split(ChrW(10))
                If line.StartsWith("ID:") Then id = line.Substring(3).Trim()
                If line.StartsWith("NAME:") Then rows.Add(id & "|" & line.Substring(5).Trim())
            Next
            p.WaitForExit()
        End Using
        Return rows.ToArray()
    End Function

    <Fact>
    Public Sub LabelsSavedToDbfAreReadBack()
        Dim map As XsdMap.map = MapWithPoints("peaks", {9.0, 9.5, 10.0}, {"Città alta", "Sant'Anna", Nothing})

        FunctionsVect.SaveMapToShp(map, LatLon(), mDir)

        ' The label's quote is doubled in the insert and stored once; no label is stored as NULL.
        Dim file As String = Path.Combine(mDir, "peaks.shp")
        Assert.Equal({"1|Città alta", "2|Sant'Anna", "3|(NULL)"}, DbfDump(Path.Combine(mDir, "peaks.dbf")))

        Dim fieldMap As FunctionsVect.FieldAttribMapType = FunctionsVect.SetShapeFieldMapDefault()
        fieldMap.labelField = "NAME"
        Dim back As XsdMap.map = NewMap(mWgs84, mUtm32)
        FunctionsVect.AddShpToMap(back, LatLon(), mWgs84, mUtm32, Theme("peaks"), fieldMap, file)
        Assert.Equal({"Città alta", "Sant'Anna", Nothing}, back.vect.themeCollection(0).pointsCollection.Cast(Of XsdMap.pointType).Select(Function(p) p.label).ToArray())

        ' Rows pair with point records by order; the numeric ID column feeds type1 as text and ele through CDec.
        Dim fieldTop As FunctionsVect.FieldAttribTopType = FunctionsVect.SetShapeFieldTopDefault()
        fieldTop.nameField = "NAME" : fieldTop.type1Field = "ID" : fieldTop.eleField = "ID"
        Dim toponyms As New XsdToponyms.toponyms
        FunctionsVect.AddShpToToponyms(toponyms, mWgs84, LatLon(), mWgs84, mUtm32, fieldTop, file)
        Assert.Equal({"Città alta", "Sant'Anna", "???"}, toponyms.toponymCollection.Cast(Of XsdToponyms.toponymType).Select(Function(t) t.name).ToArray())
        Assert.Equal({"1", "2", "3"}, toponyms.toponymCollection.Cast(Of XsdToponyms.toponymType).Select(Function(t) t.type1).ToArray())
        Assert.Equal({1D, 2D, 3D}, toponyms.toponymCollection.Cast(Of XsdToponyms.toponymType).Select(Function(t) t.ele).ToArray())
    End Sub

    <Fact>
    Public Sub IndexOffsetsReachEveryShape()
        Dim map As XsdMap.map = MapWithPoints("pts", {9.0, 9.5, 10.0}, {"a", "b", "c"})
        Dim t As XsdMap.themeType = map.vect.themeCollection.Add()
        t.desc = "mpts"
        AddVertices(t.multiPointsCollection.Add().pointsCollection, 9.0, 45.0, 9.5, 45.5)
        AddVertices(t.multiPointsCollection.Add().pointsCollection, 10.0, 45.0, 10.5, 45.5, 9.0, 46.0)
        t = map.vect.themeCollection.Add()
        t.desc = "lines"
        Dim line As XsdMap.polyLineType = t.polyLinesCollection.Add()
        AddVertices(line.partsCollection.Add().pointsCollection, 9.0, 45.0, 9.5, 45.5)
        AddVertices(line.partsCollection.Add().pointsCollection, 10.0, 45.0, 10.5, 45.5, 10.5, 46.0)
        AddVertices(t.polyLinesCollection.Add().partsCollection.Add().pointsCollection, 9.0, 46.0, 9.5, 46.0)
        t = map.vect.themeCollection.Add()
        t.desc = "areas"
        For Each lon As Double In {9.0, 10.0}
            AddVertices(t.polygonsCollection.Add().partsCollection.Add().pointsCollection, lon, 45.0, lon, 46.0, lon + 0.5, 46.0, lon, 45.0)
        Next
        t = map.vect.themeCollection.Add()
        t.desc = "mixed"
        Dim pointUtm As CartMeters = New GeoCoordRad(Rad(9.0), Rad(45.0)).ProjectionForward(mWgs84, mUtm32)
        t.pointsCollection.Add(New XsdMap.pointType With {.x = CDec(pointUtm.X), .y = CDec(pointUtm.Y)})
        AddVertices(t.polyLinesCollection.Add().partsCollection.Add().pointsCollection, 9.0, 46.0, 9.5, 46.0)
        FunctionsVect.SetVectBounds(map)

        FunctionsVect.SaveMapToShp(map, LatLon(), mDir)

        ' shpdump reaches each record at its .shx offset, which must count the 8-byte (4-word)
        ' record headers before it; a shorter offset lands inside the previous record.
        Assert.Equal({"Point 1/0", "Point 1/0", "Point 1/0"}, ShpDump("pts"))
        Assert.Equal({"MultiPoint 2/0", "MultiPoint 3/0"}, ShpDump("mpts"))
        Assert.Equal({"Arc 5/2", "Arc 2/1"}, ShpDump("lines"))
        Assert.Equal({"Polygon 4/1", "Polygon 4/1"}, ShpDump("areas"))
        ' A theme with points and lines writes each kind to its own files.
        Assert.Equal({"Point 1/0"}, ShpDump("mixed_point"))
        Assert.Equal({"Arc 2/1"}, ShpDump("mixed_polyline"))
    End Sub

    <Fact>
    Public Sub TextElevationAbortsToponymLoad()
        FunctionsVect.SaveMapToShp(MapWithPoints("huts", {9.0}, {"Rifugio"}), LatLon(), mDir)
        Dim fieldTop As FunctionsVect.FieldAttribTopType = FunctionsVect.SetShapeFieldTopDefault()
        fieldTop.eleField = "NAME"
        Dim toponyms As New XsdToponyms.toponyms

        Assert.Throws(Of InvalidCastException)(Function() FunctionsVect.AddShpToToponyms(toponyms, mWgs84, LatLon(), mWgs84, mUtm32, fieldTop, Path.Combine(mDir, "huts.shp")))
        Assert.Equal(0, toponyms.toponymCollection.Count)
    End Sub

End Class
