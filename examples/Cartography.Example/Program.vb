Imports System.Xml.Serialization

''' <summary>
''' Calls the Cartography library's jobs on input made here and prints each result: map
''' information, units, degree formats, symbols, GpsTuner, GPX, photo and DEM lists, vector layers
''' (shapefile, DCW), elevation from a .hgt tile, geocoding and routing (answered by the stand-in of
''' stubs/geoserver, reached as the http_proxy) and a simulated NMEA receiver.
''' </summary>
Module Program

    Private ReadOnly Wgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()
    Private mDir As String

    Sub Main(args As String())
        If args.Length > 0 AndAlso args(0) = "controls" Then
            ShowControls()
            Return
        End If
        mDir = Path.Combine(Path.GetTempPath(), "cartography-example")
        Directory.CreateDirectory(mDir)
        App.gDatums = New XsdDatums.datums
        App.gDatums.datumCollection.Add(Wgs84)
        App.gConversionUnits = New XsdConversionUnits.conversionUnits
        For Each u As Object() In {New Object() {"Meter", 1.0}, New Object() {"Kilometer", 1000.0}, New Object() {"Foot", 0.3048}}
            Dim cu As XsdConversionUnits.conversionUnitType = App.gConversionUnits.conversionUnitCollection.Add()
            cu.name = CStr(u(0)) : cu.scale = CDbl(u(1))
        Next

        Dim map As XsdMap.map = MapAndUnits()
        Exchange()
        Vectors(map)
        Elevation()
        WebServices()
        Nmea()
        Directory.Delete(mDir, True)
    End Sub

    Private Function Utm32() As XsdMap.projType
        Dim p As XsdMap.projType = FunctionsMap.SetProjDefault()
        p.name = "Transverse Mercator" : p.centerLon = 9 : p.scaleX = 0.9996D : p.scaleY = 0.9996D : p.falseEasting = 500000
        Return p
    End Function

    Private Function MapAndUnits() As XsdMap.map
        Console.WriteLine("== Map information")
        Dim map As New XsdMap.map
        map.metadata.name = "Example sheet"
        map.filename = "sheet.jpg" : map.size.width = 4000 : map.size.height = 3000
        map.datum = Wgs84.name : map.proj = Utm32()
        Dim g As XsdMap.grefpntType = map.gref.grefpntCollection.Add()
        g.x = 0 : g.y = 0 : g.lon = 9.1D : g.lat = 45.6D
        For Each c As Double In {3.0, 4.0, 500000.0, -3.0, 4.0, 5050000.0}
            map.gref.forCoeffCollection.Add(c)
        Next
        Console.WriteLine("metres per pixel: " & FunctionsMap.GetMapMtPixel(map, Wgs84))
        Console.WriteLine(FunctionsMap.GetMapInformation(Path.Combine(mDir, "sheet.okm"), map, Wgs84, Wgs84))

        Console.WriteLine("== Units and degree formats")
        Console.WriteLine("12500 m = " & Functions.MtToXXX(12500, "Kilometer") & " km; 1000 ft = " & Functions.XXXToMt(1000, "Foot") & " m")
        Dim dms As Coordinates.CoordDMS = Functions.DegToDms(-45.50625, 1)
        Dim dmm As Coordinates.CoordDMM = Functions.DegToDmm(7.25, 2)
        Console.WriteLine("-45.50625° = " & If(dms.Sign < 0, "-", "") & dms.Degree & "° " & dms.Minutes & "' " & dms.Seconds & """ -> " & Functions.DmsToDeg(dms))
        Console.WriteLine("7.25° = " & dmm.Degree & "° " & dmm.Minutes & "' -> " & Functions.DmmToDeg(dmm))

        Dim symbols As New XsdSymbols.symbols
        symbols.symbolCollection.Add().num = 18 : symbols.symbolCollection(0).desc = App.cWaypointDef
        symbols.symbolCollection.Add().num = 8 : symbols.symbolCollection(1).desc = "summit"
        Console.WriteLine("symbol 8: " & Functions.GetSymbol(symbols, 8).desc & "; '" & App.cWaypointDef & "': " & Functions.GetSymbol(symbols, App.cWaypointDef).num)
        Return map
    End Function

    Private Function RoundTrip(Of T)(obj As T, name As String) As T
        Dim file As String = Path.Combine(mDir, name)
        Dim ser As New XmlSerializer(GetType(T))
        Using w As New StreamWriter(file)
            ser.Serialize(w, obj)
        End Using
        Using r As New StreamReader(file)
            Return DirectCast(ser.Deserialize(r), T)
        End Using
    End Function

    Private Sub Exchange()
        Console.WriteLine("== GpsTuner, GPX, photos")
        Dim cal As New FunctionsGpsTuner.GpsTunerMaps
        cal.GpsTunerImageFileName = "sheet.jpg" : cal.GpsTunerSizeWidth = 4000 : cal.GpsTunerSizeHeight = 3000
        ReDim cal.GpsTunerGrefPntCollection(1)
        cal.GpsTunerGrefPntCollection(0).lon = 9.1D : cal.GpsTunerGrefPntCollection(0).lat = 45.6D
        cal.GpsTunerGrefPntCollection(1).x = 4000 : cal.GpsTunerGrefPntCollection(1).y = 3000
        cal.GpsTunerGrefPntCollection(1).lon = 9.7D : cal.GpsTunerGrefPntCollection(1).lat = 45.1D
        cal.GpsTunerBoundsMaxLat = 45.6D : cal.GpsTunerBoundsMinLon = 9.1D : cal.GpsTunerBoundsMinLat = 45.1D : cal.GpsTunerBoundsMaxLon = 9.7D
        cal.WriteFile(Path.Combine(mDir, "sheet.gmi"))
        Dim back As New FunctionsGpsTuner.GpsTunerMaps(Path.Combine(mDir, "sheet.gmi"))
        Console.WriteLine("GpsTuner read back: " & back.GpsTunerFileType & ", " & back.GpsTunerImageFileName & " " & back.GpsTunerSizeWidth & "x" & back.GpsTunerSizeHeight &
                          ", point 2 at " & back.GpsTunerGrefPntCollection(1).lon & " " & back.GpsTunerGrefPntCollection(1).lat)

        Dim gpx As New XsdGpx.gpx
        For Each w As Object() In {New Object() {"1", 45.2D, 9.3D}, New Object() {"3", 46.1D, 8.9D}, New Object() {"Pass", 45.9D, 7.6D}}
            Dim wpt As XsdGpx.wptType = gpx.wptCollection.Add()
            wpt.name = CStr(w(0)) : wpt.lat = CDec(w(1)) : wpt.lon = CDec(w(2))
        Next
        gpx.wptCollection(2).extensions.wptoptions.selected = True
        gpx = RoundTrip(gpx, "example.gpx")
        FunctionsGpx.SetGpxBounds(gpx)
        Console.WriteLine("GPX bounds: lat " & gpx.metadata.bounds.minlat & ".." & gpx.metadata.bounds.maxlat & ", lon " & gpx.metadata.bounds.minlon & ".." & gpx.metadata.bounds.maxlon &
                          "; 'pass' is waypoint " & FunctionsGpx.GetWaypointNum(gpx, "pass", 20) & "; selected " & FunctionsGpx.GetSelectedWaypointNum(gpx).iWpt &
                          "; next free number " & FunctionsGpx.GetNewWaypointNum(gpx))

        Dim photos As New XsdPhotos.photos
        Dim p As XsdPhotos.photoType = photos.photoCollection.Add()
        p.filename = "IMG_0042.JPG" : p.lat = 45.0703D : p.lon = 7.6869D : p.direction = 187.25D
        photos = RoundTrip(photos, "photos.xml")
        Console.WriteLine("photo read back: " & photos.photoCollection(0).filename & " at " & photos.photoCollection(0).lat & " " & photos.photoCollection(0).lon & ", direction " & photos.photoCollection(0).direction)
    End Sub

    Private Function BigEndian(v As Integer) As Byte()
        Dim b As Byte() = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return b
    End Function

    ''' <summary>A point shapefile: header, then one 28-byte record per lon/lat pair.</summary>
    Private Function WritePointShp(file As String, ParamArray lonLat As Double()) As String
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write(BigEndian(9994)) : w.Write(New Byte(19) {}) : w.Write(BigEndian((100 + 14 * lonLat.Length) \ 2))
            w.Write(1000) : w.Write(CInt(FunctionsVect.ShapeTypes.Point))
            For Each v As Double In {lonLat.Where(Function(x, i) i Mod 2 = 0).Min, lonLat.Where(Function(x, i) i Mod 2 = 1).Min,
                                     lonLat.Where(Function(x, i) i Mod 2 = 0).Max, lonLat.Where(Function(x, i) i Mod 2 = 1).Max, 0, 0, 0, 0}
                w.Write(v)
            Next
            For i As Integer = 0 To lonLat.Length - 1 Step 2
                w.Write(BigEndian(i \ 2 + 1)) : w.Write(BigEndian(10))
                w.Write(CInt(FunctionsVect.ShapeTypes.Point)) : w.Write(lonLat(i)) : w.Write(lonLat(i + 1))
            Next
        End Using
        Return file
    End Function

    Private Sub Vectors(map As XsdMap.map)
        Console.WriteLine("== Vector layers")
        Dim latLon As FunctionsVect.CoordSystemType
        latLon.coordUnit = FunctionsVect.coordUnitType.LatLon
        Dim theme As FunctionsVect.ThemeAttribType
        theme.desc = "towns" : theme.shapevis = True
        Dim shp As String = WritePointShp(Path.Combine(mDir, "towns.shp"), 9.19, 45.4642, 8.9463, 44.4056, 7.6869, 45.0703)
        Dim header As FunctionsVect.ShpHeaderType = FunctionsVect.LoadHeaderShp(shp)
        Console.WriteLine("header: code " & header.fileCode & ", " & header.shapeType.ToString & ", x " & header.xMin & ".." & header.xMax & ", y " & header.yMin & ".." & header.yMax)
        FunctionsVect.AddShpToMap(map, latLon, Wgs84, map.proj, theme, FunctionsVect.SetShapeFieldMapDefault(), shp)
        Dim pnt As XsdMap.pointType = map.vect.themeCollection(0).pointsCollection(0)
        Console.WriteLine("first town in UTM 32N: " & Math.Round(pnt.x, 1) & " E, " & Math.Round(pnt.y, 1) & " N")

        Dim toponyms As New XsdToponyms.toponyms
        FunctionsVect.AddShpToToponyms(toponyms, Wgs84, latLon, Wgs84, map.proj, FunctionsVect.SetShapeFieldTopDefault(), shp)
        Console.WriteLine("toponyms: " & toponyms.toponymCollection.Count & ", last at " & Math.Round(toponyms.toponymCollection(2).lon, 4) & " " & Math.Round(toponyms.toponymCollection(2).lat, 4))
        ' Labels go into the dBase table beside the saved .shp (through ODBC: stubs/odbc-dbase) and come back from it.
        Dim towns As String() = {"Milano", "Genova", "Torino"}
        For i As Integer = 0 To 2
            map.vect.themeCollection(0).pointsCollection(i).label = towns(i)
        Next
        Dim saved As String = Directory.CreateDirectory(Path.Combine(mDir, "saved")).FullName
        FunctionsVect.SaveMapToShp(map, latLon, saved)
        Dim labelled As New XsdMap.map
        labelled.datum = map.datum : labelled.proj = map.proj
        Dim fieldMap As FunctionsVect.FieldAttribMapType = FunctionsVect.SetShapeFieldMapDefault()
        fieldMap.labelField = "NAME"
        FunctionsVect.AddShpToMap(labelled, latLon, Wgs84, map.proj, theme, fieldMap, Path.Combine(saved, "towns.shp"))
        Dim fieldTop As FunctionsVect.FieldAttribTopType = FunctionsVect.SetShapeFieldTopDefault()
        fieldTop.nameField = "NAME" : fieldTop.type1Field = "ID"
        toponyms = New XsdToponyms.toponyms
        FunctionsVect.AddShpToToponyms(toponyms, Wgs84, latLon, Wgs84, map.proj, fieldTop, Path.Combine(saved, "towns.shp"))
        Console.WriteLine("saved labels read back: " & String.Join(", ", labelled.vect.themeCollection(0).pointsCollection.Cast(Of XsdMap.pointType).Select(Function(p) p.label)) &
                          "; as toponyms: " & String.Join(", ", toponyms.toponymCollection.Cast(Of XsdToponyms.toponymType).Select(Function(t) t.type1 & " " & t.name)))

        Dim dcw As String = Path.Combine(mDir, "area.dcw")
        File.WriteAllText(dcw, "area" & vbLf & "1" & vbLf & " 9.5 45.5" & vbLf & " 9.0 45.0" & vbLf & " 10.0 45.0" & vbLf & " 10.0 46.0" & vbLf & " 9.0 45.0" & vbLf & "END" & vbLf & "END" & vbLf)
        theme.desc = "area"
        FunctionsVect.AddDcwToMap(map, latLon, Wgs84, map.proj, theme, dcw)
        map.vect.themeCollection(0).pointsCollection(1).selected = True
        FunctionsVect.SetVectBounds(map)
        Console.WriteLine("themes " & map.vect.themeCollection.Count & ", points " & FunctionsVect.GetPointCount(map) & ", polygons " & FunctionsVect.GetPolygonCount(map) &
                          ", selected point " & FunctionsVect.GetSelectedPointNum(map).iPnt & ", bounds x " & Math.Round(map.vect.bounds.minx) & ".." & Math.Round(map.vect.bounds.maxx))
        Dim utm33 As XsdMap.projType = Utm32()
        utm33.centerLon = 15
        FunctionsVect.VectConvertDatumProj(map, Wgs84, map.proj, Wgs84, utm33)
        pnt = map.vect.themeCollection(0).pointsCollection(0)
        Console.WriteLine("first town in UTM 33N: " & Math.Round(pnt.x, 1) & " E, " & Math.Round(pnt.y, 1) & " N")
    End Sub

    Private Sub Elevation()
        Console.WriteLine("== Elevation")
        ' A 3" tile with a cone 2000 m high at its centre, falling 2 m per cell.
        Dim data(1201 * 1201 * 2 - 1) As Byte
        For row As Integer = 0 To 1200
            For col As Integer = 0 To 1200
                Dim h As Integer = Math.Max(0, 2000 - 2 * CInt(Math.Sqrt((row - 600) ^ 2 + (col - 600) ^ 2)))
                data((row * 1201 + col) * 2) = CByte(h >> 8) : data((row * 1201 + col) * 2 + 1) = CByte(h And &HFF)
            Next
        Next
        Dim tile As String = FunctionsEle.GetDemFilename(45, 7)
        File.WriteAllBytes(Path.Combine(mDir, tile), data)
        Dim pathDem As String = mDir & Path.DirectorySeparatorChar
        For Each lat As Double In {45.5, 45.55, 45.75}
            Console.WriteLine(tile & " at 7.5E " & lat & "N: " & FunctionsEle.GetElevation(New Coordinates.GeoCoordRad(Functions.DegToRad(7.5), Functions.DegToRad(lat)), pathDem) & " m")
        Next
        Dim list As New XsdDemFtpFiles.demFtpFiles
        list.demFtpFileCollection.Add().fileName = "N44E007.hgt.zip"
        list.demFtpFileCollection.Add().fileName = tile & ".zip"
        list = RoundTrip(list, "demFtpFiles.xml")
        Console.WriteLine(tile & ".zip is DEM list entry " & FunctionsEle.GetDemFtpFileNum(list, tile & ".zip"))
    End Sub

    Private Sub WebServices()
        Console.WriteLine("== Geocoding and routing (stand-in server)")
        Dim server As New GeoServer()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & server.Port)
        Dim found As FunctionsGeo.GeocodingOutput = FunctionsGeo.Geocoding("Torino")
        Console.WriteLine("Torino: " & found.Latitude & " " & found.Longitude)
        Console.WriteLine("Atlantis: " & FunctionsGeo.Geocoding("Atlantis").ErrorText)
        Console.WriteLine("44.5N 9E: " & FunctionsGeo.InverseGeocoding(9.0, 44.5).PlaceText)
        Dim route As FunctionsGeo.AutoroutingOutput = FunctionsGeo.Autorouting(found.Longitude, found.Latitude, 9.19, 45.4642, FunctionsGeo.TransportType.motorcar, FunctionsGeo.TrackType.fastest)
        Console.WriteLine("route Torino - Milano: " & route.Distance & " km, " & route.Points.Length & " points, second " & route.Points(1).Longitude & "," & route.Points(1).Latitude)
        Console.WriteLine("route to the same point: " & FunctionsGeo.Autorouting(9.19, 45.4642, 9.19, 45.4642, FunctionsGeo.TransportType.foot, FunctionsGeo.TrackType.shortest).ErrorText)
        server.Stop()
    End Sub

    Private WithEvents mNmea As NmeaComm

    Private Sub Nmea()
        Console.WriteLine("== Simulated NMEA receiver (north-east at 3600 km/h for 2 s)")
        mNmea = New NmeaComm
        Dim log As String = Path.Combine(mDir, "nmea.log")
        mNmea.StartReceiveSimulation(New Coordinates.GeoCoordRad(Functions.DegToRad(7.6869), Functions.DegToRad(45.0703)), 45, 3600, Wgs84, 500, log)
        Threading.Thread.Sleep(2000)
        mNmea.StopReceive()
        Threading.Thread.Sleep(600)
        Console.WriteLine("last sentence: " & File.ReadAllLines(log).Last)
    End Sub

    Private Sub mNmea_PositionReceived(Latitude As Double, Longitude As Double) Handles mNmea.PositionReceived
        Console.WriteLine("position " & Math.Round(Functions.RadToDeg(Latitude), 5) & " " & Math.Round(Functions.RadToDeg(Longitude), 5))
    End Sub

    Private Sub mNmea_SpeedReceived(Speed As Double) Handles mNmea.SpeedReceived
        Console.WriteLine("speed " & Speed)
    End Sub

    ''' <summary>
    ''' "controls": the five controls on a form. The Coordinate shows a point in each of its formats
    ''' (Next format), the Compass a heading and the Satellites a sky view of four channels.
    ''' </summary>
    Private Sub ShowControls()
        Dim form As New Form With {.Text = "Cartography controls", .ClientSize = New Size(640, 330)}
        Dim coord As New Coordinate With {.Location = New Point(10, 10), .DatumRif = Wgs84, .DatumAlt = Wgs84, .ProjectionAlt = Utm32()}
        coord.LongitudeDeg = 7.6869 : coord.LatitudeDeg = 45.0703
        coord.PerformConversions(Coordinate.TabCoordinate.Deg)
        Dim lat As New CoordinateLat With {.Location = New Point(10, 130)}
        lat.LatitudeDeg = -33.8568
        lat.PerformConversions(CoordinateLat.TabCoordinate.Deg)
        lat.TabSelected = CoordinateLat.TabCoordinate.DMS
        Dim lon As New CoordinateLon With {.Location = New Point(10, 215)}
        lon.LongitudeDeg = -151.2153
        lon.PerformConversions(CoordinateLon.TabCoordinate.Deg)
        lon.TabSelected = CoordinateLon.TabCoordinate.DMM
        Dim nextFormat As New Button With {.Text = "Next format", .Location = New Point(10, 295), .AutoSize = True}
        AddHandler nextFormat.Click, Sub()
                                         coord.TabSelected = (coord.TabSelected + 1) Mod 6
                                         Console.WriteLine("Coordinate tab " & CType(coord.TabSelected, Coordinate.TabCoordinate).ToString & ": " &
                                                           coord.LongitudeDeg & " " & coord.LatitudeDeg & " = UTM " & coord.ZoneUTM & coord.ZoneNSUTM & " " & coord.LongitudeUTM & " " & coord.LatitudeUTM)
                                     End Sub
        Dim compass As New Compass With {.Location = New Point(330, 10), .Size = New Size(140, 140), .Value1 = 45, .Value2 = 200, .NeedleTip1 = "Course 45", .NeedleTip2 = "Wind 200"}
        Dim sats As New Satellites With {.Location = New Point(330, 170), .Size = New Size(150, 150)}
        Dim sky As Satellites.SatellitesType
        sky.NumChannels = 4
        sky.PseudoRandomCode = {5, 12, 25, 31} : sky.Azimuth = {83, 210, 315, 0} : sky.Elevation = {40, 71, 18, 5}
        sky.SignalToNoiseRatio = {46, 18, 8, 0} : sky.Used = {True, True, True, False}
        sats.n = sky
        form.Controls.AddRange({coord, lat, lon, nextFormat, compass, sats})
        Application.Run(form)
    End Sub

    Private Sub mNmea_BearingReceived(Bearing As Double) Handles mNmea.BearingReceived
        Console.WriteLine("bearing " & Bearing)
    End Sub

End Module
