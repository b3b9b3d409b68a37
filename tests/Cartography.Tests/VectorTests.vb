''' <summary>
''' Vector layers: shapefile geometry (written here byte by byte) and a DCW boundary file imported
''' into a UTM map, the header alone, kilometre coordinates, toponyms, bounds, reprojection,
''' counts and selection.
''' </summary>
Public Class VectorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, and Dispose
    ''' deletes it with everything the test wrote.
    ''' </summary>
    Private ReadOnly mDir As String = NewTempDir()
    ''' <summary>
    ''' The constructor replaces the shared App.gDatums, so the previous list is kept here and put
    ''' back in Dispose, leaving other test classes unaffected.
    ''' </summary>
    Private ReadOnly mSavedDatums As XsdDatums.datums = App.gDatums
    ''' <summary>
    ''' Only KilometreShapefileImportedInMetres replaces App.gConversionUnits, but Dispose always
    ''' restores it, so every test leaves the global as it found it.
    ''' </summary>
    Private ReadOnly mSavedUnits As XsdConversionUnits.conversionUnits = App.gConversionUnits
    Private ReadOnly mWgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()
    ''' <summary>
    ''' UTM zone 32 north: central meridian 9°E, origin latitude 0, scale 0.9996, false easting
    ''' 500000 m, no false northing. Every expected grid position in this class is projected with
    ''' it.
    ''' </summary>
    Private ReadOnly mUtm32 As XsdMap.projType = NewProj("Transverse Mercator", 9, 0, 0.9996D, 500000, 0)

    Public Sub New()
        ' The global list holds only the two datums these tests pass to the importers, WGS84 and
        ' Clarke 1866.
        App.gDatums = New XsdDatums.datums
        App.gDatums.datumCollection.Add(mWgs84)
        App.gDatums.datumCollection.Add(Clarke1866())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.gDatums = mSavedDatums
        App.gConversionUnits = mSavedUnits
        Directory.Delete(mDir, True)
    End Sub

    ''' <summary>
    ''' Gives the expected map position of a longitude and latitude in degrees, using the same WGS84
    ''' forward projection into UTM 32N that the importers' output is compared against.
    ''' </summary>
    Private Function Utm(lon As Double, lat As Double) As CartMeters
        Return New GeoCoordRad(Rad(lon), Rad(lat)).ProjectionForward(mWgs84, mUtm32)
    End Function

    ''' <summary>
    ''' Three decimal places of metres is millimetre agreement. The map stores Decimal, so x and y
    ''' are converted to Double before comparing.
    ''' </summary>
    Private Shared Sub AssertAt(expected As CartMeters, x As Decimal, y As Decimal)
        Assert.Equal(expected.X, CDbl(x), 3)
        Assert.Equal(expected.Y, CDbl(y), 3)
    End Sub

#Region "Shapefile writer"
    ''' <summary>Writes a .shp: the 100-byte header, then each record (shape type and content) with its big-endian record header.</summary>
    Private Function WriteShp(name As String, headerType As Integer, ParamArray records As Byte()()) As String
        ' The file is created in the test's own folder, so Dispose removes it.
        Dim file As String = Path.Combine(mDir, name & ".shp")
        Using w As New BinaryWriter(IO.File.Create(file))
            ' File code 9994 is big-endian, followed by 20 bytes (five integers) left at zero,
            ' which fills bytes 4 to 23 of the header.
            w.Write(BigEndian(9994)) : w.Write(New Byte(19) {})
            ' File length counts 16-bit words: the 100-byte header plus each record's 8-byte
            ' header and content. One point record of 20 bytes gives (100 + 28) \ 2 = 64, the
            ' figure HeaderReadAlone expects.
            w.Write(BigEndian((100 + records.Sum(Function(r) 8 + r.Length)) \ 2))
            ' Version and shape type are little-endian, as BinaryWriter always writes. 4 + 20 + 4
            ' + 4 + 4 bytes plus the eight doubles below make the 100-byte header.
            w.Write(1000) : w.Write(headerType)
            ' The bounding box (xmin, ymin, xmax, ymax) is fixed at 8.5..10.5 E, 44.5..46.5 N
            ' whatever the records hold. The Z and M ranges are zero.
            For Each v As Double In {8.5, 44.5, 10.5, 46.5, 0, 0, 0, 0}
                w.Write(v)
            Next
            ' Record numbers start at 1. The content length, in words, excludes the 8-byte record
            ' header itself.
            For i As Integer = 0 To records.Length - 1
                w.Write(BigEndian(i + 1)) : w.Write(BigEndian(records(i).Length \ 2))
                w.Write(records(i))
            Next
        End Using
        Return file
    End Function

    ''' <summary>
    ''' BitConverter gives the host's byte order. Reversing it gives big-endian on a little-endian
    ''' host, which the shapefile's file code, length and record headers need.
    ''' </summary>
    Private Shared Function BigEndian(v As Integer) As Byte()
        Dim b As Byte() = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return b
    End Function

    ''' <summary>Shape type, then the given integers and doubles in order (little-endian).</summary>
    Private Shared Function Rec(shapeType As Integer, ParamArray values As Object()) As Byte()
        ' Only boxed Integer values are written as 4-byte integers; anything else becomes a
        ' double. A whole-number coordinate must therefore be written as 9.0, not 9, or it would
        ' be stored as an integer.
        Using m As New MemoryStream, w As New BinaryWriter(m)
            w.Write(shapeType)
            For Each v As Object In values
                If TypeOf v Is Integer Then w.Write(CInt(v)) Else w.Write(CDbl(v))
            Next
            ' Flush pushes the writer's buffered bytes into the stream before ToArray copies them.
            w.Flush()
            Return m.ToArray
        End Using
    End Function

    ''' <summary>
    ''' The same box as the file header, used as the bounding box of every polyline and polygon
    ''' record.
    ''' </summary>
    Private Shared ReadOnly Box As Object() = {8.5, 44.5, 10.5, 46.5}

    ''' <summary>A polyline (3) or polygon (5) record: box, part and point counts, part starts, points.</summary>
    Private Shared Function PolyRec(shapeType As Integer, partStarts As Integer(), points As Double()) As Byte()
        ' Layout after the shape type: box (4 doubles), part count, point count, part start
        ' indices, then x,y pairs. For example, starts {0, 2} with ten numbers give 2 parts and 5
        ' points.
        Dim values As New List(Of Object)(Box)
        values.Add(partStarts.Length) : values.Add(points.Length \ 2)
        values.AddRange(partStarts.Cast(Of Object))
        values.AddRange(points.Cast(Of Object))
        Return Rec(shapeType, values.ToArray)
    End Function
#End Region

    <Fact>
    Public Sub ShapefileGeometryImportedIntoMap()
        ' The header announces PolyLine (3), but the records are point, null, polyline, polygon
        ' and multipoint (8). In the multipoint record the Integer 2 is the point count, between
        ' its box and its two points.
        Dim file As String = WriteShp("mixed", 3,
            Rec(1, 9.25, 45.75),
            Rec(0),
            PolyRec(3, {0, 2}, {9.0, 45.0, 9.5, 45.5, 10.0, 45.0, 10.25, 45.25, 10.5, 45.5}),
            PolyRec(5, {0}, {9.0, 45.0, 9.0, 46.0, 10.0, 46.0, 9.0, 45.0}),
            Rec(8, 9.0, 45.0, 10.0, 46.0, 2, 9.0, 45.0, 10.0, 46.0))
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)

        ' The theme keeps the desc of the Theme passed in, and the returned header is the file's
        ' own, read before the records.
        Dim header As FunctionsVect.ShpHeaderType = FunctionsVect.AddShpToMap(map, LatLon(), mWgs84, mUtm32, Theme("roads"), FunctionsVect.SetShapeFieldMapDefault(), file)

        Assert.Equal(9994, header.fileCode)
        Assert.Equal(FunctionsVect.ShapeTypes.PolyLine, header.shapeType)
        Assert.Equal(1, map.vect.themeCollection.Count)
        Dim t As XsdMap.themeType = map.vect.themeCollection(0)
        Assert.Equal("roads", t.desc)
        AssertAt(Utm(9.25, 45.75), t.pointsCollection(0).x, t.pointsCollection(0).y)
        ' Part starts {0, 2}: the first two points, then the last three.
        Dim line As XsdMap.polyLineType = t.polyLinesCollection(0)
        Assert.Equal({2, 3}, {line.partsCollection(0).pointsCollection.Count, line.partsCollection(1).pointsCollection.Count})
        AssertAt(Utm(10.0, 45.0), line.partsCollection(1).pointsCollection(0).x, line.partsCollection(1).pointsCollection(0).y)
        Dim ring As XsdMap.partType = t.polygonsCollection(0).partsCollection(0)
        Assert.Equal(4, ring.pointsCollection.Count)
        AssertAt(Utm(10.0, 46.0), ring.pointsCollection(2).x, ring.pointsCollection(2).y)
        Assert.Equal(2, t.multiPointsCollection(0).pointsCollection.Count)
        ' One of each geometry: the null record (type 0) adds nothing to any count.
        Assert.Equal({1, 1, 1, 1}, {FunctionsVect.GetPointCount(map), FunctionsVect.GetMultipointCount(map), FunctionsVect.GetPolylineCount(map), FunctionsVect.GetPolygonCount(map)})
        ' Bounds grow over every converted vertex: west edge on the 9°E meridian, north at 10°E 46°N.
        Assert.Equal(Utm(9.0, 45.0).X, CDbl(map.vect.bounds.minx), 3)
        ' The import updates the map bounds without a separate SetVectBounds call.
        Assert.Equal(Utm(10.0, 46.0).Y, CDbl(map.vect.bounds.maxy), 3)
    End Sub

    <Fact>
    Public Sub KilometreShapefileImportedInMetres()
        ' The units list is replaced by one Kilometer entry with scale 1000, which cs names below.
        ' Dispose restores the saved list.
        App.gConversionUnits = New XsdConversionUnits.conversionUnits
        Dim km As XsdConversionUnits.conversionUnitType = App.gConversionUnits.conversionUnitCollection.Add()
        km.name = "Kilometer" : km.scale = 1000.0
        Dim cs As FunctionsVect.CoordSystemType
        cs.coordUnit = FunctionsVect.coordUnitType.Metric : cs.metricUnit = "Kilometer"
        ' UTM 32N of 9.25°E 45.75°N, in kilometres.
        Dim grid As CartMeters = Utm(9.25, 45.75)
        ' The point is stored in kilometres. The map point matching grid exactly shows the import
        ' multiplied by the unit's scale of 1000.
        Dim file As String = WriteShp("km", 1, Rec(1, grid.X / 1000, grid.Y / 1000))
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)
        Dim toponyms As New XsdToponyms.toponyms

        FunctionsVect.AddShpToMap(map, cs, mWgs84, mUtm32, Theme("km"), FunctionsVect.SetShapeFieldMapDefault(), file)
        ' The same kilometre file is read as toponyms: coordinates are scaled to metres and then
        ' projected back to degrees, recovering 9.25°E 45.75°N to 7 places.
        FunctionsVect.AddShpToToponyms(toponyms, mWgs84, cs, mWgs84, mUtm32, FunctionsVect.SetShapeFieldTopDefault(), file)

        AssertAt(grid, map.vect.themeCollection(0).pointsCollection(0).x, map.vect.themeCollection(0).pointsCollection(0).y)
        Assert.Equal(9.25, CDbl(toponyms.toponymCollection(0).lon), 7)
        Assert.Equal(45.75, CDbl(toponyms.toponymCollection(0).lat), 7)
    End Sub

    <Fact>
    Public Sub HeaderReadAlone()
        ' One 20-byte point record after the header: 100 + 8 + 20 = 128 bytes, 64 words.
        Dim file As String = WriteShp("points", 1, Rec(1, 9.25, 45.75))

        Dim header As FunctionsVect.ShpHeaderType = FunctionsVect.LoadHeaderShp(file)

        Assert.Equal({9994, 64, 1000}, {header.fileCode, header.fileLength, header.version})
        Assert.Equal(FunctionsVect.ShapeTypes.Point, header.shapeType)
        Assert.Equal({8.5, 44.5, 10.5, 46.5}, {header.xMin, header.yMin, header.xMax, header.yMax})
    End Sub

    <Fact>
    Public Sub ShapefilePointsBecomeToponyms()
        ' A point, a PointZ (11) with z 1500 and m 0, and a polyline, in that order. Toponym index
        ' 1 is therefore the PointZ.
        Dim file As String = WriteShp("peaks", 1, Rec(1, 9.25, 45.75), Rec(11, 8.75, 46.25, 1500.0, 0.0), PolyRec(3, {0}, {9.0, 45.0, 9.5, 45.5}))
        Dim toponyms As New XsdToponyms.toponyms

        ' The fourth argument, Clarke 1866, is the datum of the file's coordinates; the second,
        ' WGS84, is the one toponyms are stored in, hence the shift checked below.
        FunctionsVect.AddShpToToponyms(toponyms, mWgs84, LatLon(), Clarke1866(), mUtm32, FunctionsVect.SetShapeFieldTopDefault(), file)

        ' Only the two point records, named "???" without a name column, shifted from Clarke 1866 to WGS84.
        Assert.Equal(2, toponyms.toponymCollection.Count)
        ' The expected position uses the same ConvDatum, so agreement to 9 decimals checks that
        ' the shift is applied, not its accuracy.
        Dim expected As GeoCoordRad = Functions.ConvDatum(New GeoCoordRad(Rad(8.75), Rad(46.25)), Clarke1866(), mWgs84)
        Assert.Equal("???", toponyms.toponymCollection(1).name)
        Assert.Equal(Deg(expected.Longitude), CDbl(toponyms.toponymCollection(1).lon), 9)
        Assert.Equal(Deg(expected.Latitude), CDbl(toponyms.toponymCollection(1).lat), 9)
    End Sub

    <Fact>
    Public Sub UnsupportedOrCorruptRecordsStopTheImport()
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)
        ' Shape type 31 and the unknown type 7 both raise a plain Exception. xUnit's Assert.Throws
        ' demands that exact type, not a subclass.
        Dim multiPatch As String = WriteShp("patch", 31, Rec(31, 0))
        Dim unknown As String = WriteShp("unknown", 7, Rec(7, 0))
        ' A polyline record that announces 1000 points but holds two.
        Dim corrupt As String = WriteShp("corrupt", 3, Rec(3, 8.5, 44.5, 10.5, 46.5, 1, 1000, 0, 9.0, 45.0, 9.5, 45.5))

        Assert.Throws(Of Exception)(Function() FunctionsVect.AddShpToMap(map, LatLon(), mWgs84, mUtm32, Theme("a"), FunctionsVect.SetShapeFieldMapDefault(), multiPatch))
        Assert.Throws(Of Exception)(Function() FunctionsVect.AddShpToMap(map, LatLon(), mWgs84, mUtm32, Theme("b"), FunctionsVect.SetShapeFieldMapDefault(), unknown))
        Assert.Throws(Of InvalidDataException)(Function() FunctionsVect.AddShpToMap(map, LatLon(), mWgs84, mUtm32, Theme("c"), FunctionsVect.SetShapeFieldMapDefault(), corrupt))
        ' The null shape that maps accept ends a toponym import.
        Assert.Throws(Of Exception)(Function() FunctionsVect.AddShpToToponyms(New XsdToponyms.toponyms, mWgs84, LatLon(), mWgs84, mUtm32, FunctionsVect.SetShapeFieldTopDefault(), WriteShp("null", 0, Rec(0))))
        ' No failed import leaves a theme behind in the map.
        Assert.Equal(0, map.vect.themeCollection.Count)
    End Sub

    <Fact>
    Public Sub DcwBoundariesBecomePolygons()
        ' Header line; each block: an id line, a label point (not a vertex), the vertices, END; END closes the file.
        Dim file As String = Path.Combine(mDir, "bounds.dcw")
        ' The vertex lines use space or comma separators. The first block has the label point and
        ' four vertices, ending where it starts; the second has the label and three vertices.
        IO.File.WriteAllText(file, "bounds" & vbLf &
            "1" & vbLf & "  9.5  45.5" & vbLf & "  9.0  45.0" & vbLf & "  10.0  45.0" & vbLf & "  10.0  46.0" & vbLf & "  9.0  45.0" & vbLf & "END" & vbLf &
            "2" & vbLf & "  8.75,44.75" & vbLf & "  8.5,44.5" & vbLf & "  9.0,44.5" & vbLf & "  8.5,44.5" & vbLf & "END" & vbLf & "END" & vbLf)
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)

        ' The DCW coordinates are read on Clarke 1866 and stored on the map's WGS84 UTM 32N.
        FunctionsVect.AddDcwToMap(map, LatLon(), Clarke1866(), mUtm32, Theme("borders"), file)

        Dim t As XsdMap.themeType = map.vect.themeCollection(0)
        Assert.Equal(2, t.polygonsCollection.Count)
        Assert.Equal(4, t.polygonsCollection(0).partsCollection(0).pointsCollection.Count)
        Assert.Equal(3, t.polygonsCollection(1).partsCollection(0).pointsCollection.Count)
        ' Vertex index 2 of the first polygon is 10°E 46°N, shifted to WGS84 first and then
        ' projected.
        Dim expected As CartMeters = Functions.ConvDatum(New GeoCoordRad(Rad(10.0), Rad(46.0)), Clarke1866(), mWgs84).ProjectionForward(mWgs84, mUtm32)
        Dim p As XsdMap.pntType = t.polygonsCollection(0).partsCollection(0).pointsCollection(2)
        AssertAt(expected, p.x, p.y)
    End Sub

    <Fact>
    Public Sub BoundsRecomputedAndVectorReprojected()
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)
        FunctionsVect.AddShpToMap(map, LatLon(), mWgs84, mUtm32, Theme("pts"), FunctionsVect.SetShapeFieldMapDefault(),
                                  WriteShp("pts", 1, Rec(1, 9.25, 45.75), Rec(1, 10.5, 44.5)))
        ' The icon at 8°E 47°N lies west of both points, so it alone sets the map's west edge.
        Dim icon As XsdMap.iconType = map.vect.iconCollection.Add()
        icon.x = CDec(Utm(8.0, 47.0).X) : icon.y = CDec(Utm(8.0, 47.0).Y)

        FunctionsVect.SetVectBounds(map)
        ' The icon widens the map bounds but not the theme's.
        Assert.Equal(CDbl(icon.x), CDbl(map.vect.bounds.minx), 6)
        ' The theme's west edge comes from the 9.25°E point, west of the 10.5°E one, not from the
        ' icon.
        Assert.Equal(Utm(9.25, 45.75).X, CDbl(map.vect.themeCollection(0).bounds.minx), 3)

        ' Zone 33 has central meridian 15°E; the datum stays WGS84, so only the projection
        ' changes.
        Dim utm33 As XsdMap.projType = NewProj("Transverse Mercator", 15, 0, 0.9996D, 500000, 0)
        FunctionsVect.VectConvertDatumProj(map, mWgs84, mUtm32, mWgs84, utm33)

        Dim expected As CartMeters = New GeoCoordRad(Rad(10.5), Rad(44.5)).ProjectionForward(mWgs84, utm33)
        Dim pnt As XsdMap.pointType = map.vect.themeCollection(0).pointsCollection(1)
        Assert.Equal(expected.X, CDbl(pnt.x), 2)
        Assert.Equal(expected.Y, CDbl(pnt.y), 2)
        ' The theme bounds follow the converted points. 10.5°E at 44.5°N lies nearer 15°E than
        ' 9.25°E at 45.75°N, so it gives the largest easting.
        Assert.Equal(expected.X, CDbl(map.vect.themeCollection(0).bounds.maxx), 2)

        ' A vector with nothing left to measure has no bounds.
        Dim empty As New XsdMap.map
        ' A new map has no themes, icons or comments for SetVectBounds to measure.
        FunctionsVect.SetVectBounds(empty)
        Assert.Null(empty.vect.pbounds)
    End Sub

    <Fact>
    Public Sub SelectionFindsFlaggedObjects()
        Dim map As XsdMap.map = NewMap(mWgs84, mUtm32)
        ' Two themes, each with two points and one polygon, so the counts below cover both themes:
        ' 4 points and 2 polygons.
        For Each desc As String In {"a", "b"}
            Dim t As New XsdMap.themeType
            t.desc = desc
            t.pointsCollection.Add(New XsdMap.pointType)
            t.pointsCollection.Add(New XsdMap.pointType)
            t.polygonsCollection.Add(New XsdMap.polygonType)
            map.vect.themeCollection.Add(t)
        Next
        map.vect.themeCollection(1).selected = True
        map.vect.themeCollection(1).pointsCollection(1).selected = True
        ' The first comment stays unselected; only the one returned by the second Add is flagged.
        map.vect.commentCollection.Add() : map.vect.commentCollection.Add().selected = True

        ' Indices are zero-based, so theme 1 is the second theme, "b".
        Assert.Equal(1, FunctionsVect.GetSelectedThemeNum(map).iThm)
        Dim sp As FunctionsVect.SelectedPoint = FunctionsVect.GetSelectedPointNum(map)
        Assert.Equal({1, 1}, {sp.iThm, sp.iPnt})
        Assert.Equal(1, FunctionsVect.GetSelectedCommentNum(map).iCom)
        ' No icon or polygon is flagged, and each lookup reports -1.
        Assert.Equal(-1, FunctionsVect.GetSelectedIconNum(map).iIco)
        Assert.Equal(-1, FunctionsVect.GetSelectedPolygonNum(map).iPol)
        Assert.Equal({4, 2}, {FunctionsVect.GetPointCount(map), FunctionsVect.GetPolygonCount(map)})
    End Sub

End Class
