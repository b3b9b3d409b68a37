''' <summary>
''' Example of the Cartography library: a scanned sheet drawn in ED50 / UTM zone 32N is
''' georeferenced from three calibration points, and a point picked on it is shown in WGS84, as
''' longitude/latitude and in UTM.
''' </summary>
Module Program

    Sub Main()
        ' The datum list App.gDatums is replaced with one holding just these two datums.
        Dim wgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()
        ' The ED50 ellipsoid is derived from two numbers: rMinor = 6378388 × (1 − 1/297) =
        ' 6356911.946, and flattening is 1/297. centerX/Y/Z give the shift of the datum centre in
        ' metres.
        Dim ed50 As New XsdDatums.datumType With {.name = "European 1950", .ellipsoid = "International 1924", .rMajor = 6378388, .rMinor = 6356911.9461279465,
                                                  .invFlattening = 297, .flattening = 1 / 297, .eccentricity = 0.08199188997902977, .eccentricitySec = 0.0822688896073373,
                                                  .centerX = -87, .centerY = -98, .centerZ = -121}
        App.gDatums = New XsdDatums.datums
        App.gDatums.datumCollection.Add(wgs84)
        App.gDatums.datumCollection.Add(ed50)

        ' The sheet: 4000 x 3000 pixels, three grid crosses read off it (pixel x, y, ED50 lon, lat).
        Dim map As New XsdMap.map
        map.filename = "sheet.jpg" : map.size.width = 4000 : map.size.height = 3000
        map.datum = ed50.name : map.proj = FunctionsMap.SetProjDefault()
        ' These are the UTM zone 32N parameters: central meridian 9°E, scale 0.9996 on both axes,
        ' and a false easting of 500000 m.
        map.proj.name = "Transverse Mercator" : map.proj.centerLon = 9 : map.proj.scaleX = 0.9996D : map.proj.scaleY = 0.9996D : map.proj.falseEasting = 500000
        ' The calibration crosses are at the top-left, top-right and bottom-left of the sheet. The
        ' first two share latitude 45.15, so 0.15° of longitude spans 3578 pixels in x. The first
        ' and third share longitude 7.6, so 0.1° of latitude spans 2694 pixels in y.
        For Each p As Decimal() In {New Decimal() {212, 148, 7.6D, 45.15D}, New Decimal() {3790, 171, 7.75D, 45.15D}, New Decimal() {236, 2842, 7.6D, 45.05D}}
            Dim g As XsdMap.grefpntType = map.gref.grefpntCollection.Add()
            g.x = CInt(p(0)) : g.y = CInt(p(1)) : g.lon = p(2) : g.lat = p(3)
        Next
        Functions.EvaluateCoeffFor(map)
        Functions.EvaluateCoeffInv(map)
        Functions.EvaluateCoverMap(map)
        Console.WriteLine("Sheet " & map.filename & " in " & map.datum & " / " & map.proj.name & " " & map.proj.centerLon & "°E")
        ' GetMapRotation yields radians, so RadToDeg turns it into degrees before rounding.
        Console.WriteLine("  " & Math.Round(FunctionsMap.GetMapMtPixel(map, ed50), 3) & " m per pixel, rotation " &
                          Math.Round(Functions.RadToDeg(FunctionsMap.GetMapRotation(map, ed50)), 3) & "°")
        Console.WriteLine("  covers lon " & Math.Round(map.metadata.bounds.minlon, 4) & ".." & Math.Round(map.metadata.bounds.maxlon, 4) &
                          ", lat " & Math.Round(map.metadata.bounds.minlat, 4) & ".." & Math.Round(map.metadata.bounds.maxlat, 4))

        ' A point picked on the sheet: pixel, map metres, ED50, then WGS84.
        Dim pixel As New Point(2000, 1500)
        Dim metres As Coordinates.CartMeters = Functions.PixToDist(1, pixel, Point.Empty, map)
        ' The inverse projection turns the map metres into ED50 geographic coordinates in radians,
        ' and ConvDatum then moves them onto WGS84.
        Dim onEd50 As Coordinates.GeoCoordRad = metres.ProjectionInverse(ed50, map.proj)
        Dim onWgs84 As Coordinates.GeoCoordRad = Functions.ConvDatum(onEd50, ed50, wgs84)
        Dim lat As Coordinates.CoordDMS = Functions.RadToDms(onWgs84.Latitude, 2)
        Dim lon As Coordinates.CoordDMS = Functions.RadToDms(onWgs84.Longitude, 2)
        ' Longitude near 7.7°E falls in UTM zone 32, which covers 6°E to 12°E.
        Dim utm As Coordinates.GeoCoordUTM = onWgs84.ToGeoCoordUTM(wgs84)
        Console.WriteLine("Pixel " & pixel.X & "," & pixel.Y)
        Console.WriteLine("  ED50 UTM 32N:   " & Math.Round(metres.X, 1) & " E " & Math.Round(metres.Y, 1) & " N")
        Console.WriteLine("  ED50 lon/lat:   " & Math.Round(Functions.RadToDeg(onEd50.Longitude), 6) & " " & Math.Round(Functions.RadToDeg(onEd50.Latitude), 6))
        Console.WriteLine("  WGS84 lon/lat:  " & Math.Round(Functions.RadToDeg(onWgs84.Longitude), 6) & " " & Math.Round(Functions.RadToDeg(onWgs84.Latitude), 6) &
                          " = " & lat.Degree & "° " & lat.Minutes & "' " & lat.Seconds & """N " & lon.Degree & "° " & lon.Minutes & "' " & lon.Seconds & """E")
        Console.WriteLine("  WGS84 UTM:      zone " & utm.Zone & utm.ZoneNS & " " & Math.Round(utm.X, 1) & " E " & Math.Round(utm.Y, 1) & " N")
        ' The ED50 point is projected forward and turned back into pixels with the same arguments
        ' as PixToDist, so the result can be compared with 2000,1500.
        Console.WriteLine("  back on the sheet at pixel " & Functions.DistToPix(1, onEd50.ProjectionForward(ed50, map.proj), Point.Empty, map).ToString)
    End Sub

End Module
