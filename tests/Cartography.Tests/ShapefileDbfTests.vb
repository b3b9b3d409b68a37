''' <summary>
''' Shapefile attributes: the dBase table that SaveMapToShp writes through ODBC beside the .shp,
''' read back by AddShpToMap (labels) and AddShpToToponyms (fields), and by shapelib's dbfdump.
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

    Private Function NewMap() As XsdMap.map
        Dim map As New XsdMap.map
        map.datum = mWgs84.name
        map.proj = mUtm32
        Return map
    End Function

    Private Shared Function LatLon() As FunctionsVect.CoordSystemType
        Dim cs As FunctionsVect.CoordSystemType
        cs.coordUnit = FunctionsVect.coordUnitType.LatLon
        Return cs
    End Function

    Private Shared Function Theme(desc As String) As FunctionsVect.ThemeAttribType
        Dim t As FunctionsVect.ThemeAttribType
        t.desc = desc : t.shapevis = True
        Return t
    End Function

    ''' <summary>A map with one theme of points at the given longitudes (45°N), each with its label.</summary>
    Private Function MapWithPoints(desc As String, lons As Double(), labels As String()) As XsdMap.map
        Dim map As XsdMap.map = NewMap()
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
        Dim back As XsdMap.map = NewMap()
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
    Public Sub TextElevationAbortsToponymLoad()
        FunctionsVect.SaveMapToShp(MapWithPoints("huts", {9.0}, {"Rifugio"}), LatLon(), mDir)
        Dim fieldTop As FunctionsVect.FieldAttribTopType = FunctionsVect.SetShapeFieldTopDefault()
        fieldTop.eleField = "NAME"
        Dim toponyms As New XsdToponyms.toponyms

        Assert.Throws(Of InvalidCastException)(Function() FunctionsVect.AddShpToToponyms(toponyms, mWgs84, LatLon(), mWgs84, mUtm32, fieldTop, Path.Combine(mDir, "huts.shp")))
        Assert.Equal(0, toponyms.toponymCollection.Count)
    End Sub

End Class
