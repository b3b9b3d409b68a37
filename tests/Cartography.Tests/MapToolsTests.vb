''' <summary>
''' Map resolution and information report, unit conversions, degree formats and symbol lookup.
''' </summary>
Public Class MapToolsTests

    ''' <summary>A 4000 x 3000 UTM 32N sheet with three reference points and rotated coefficients.</summary>
    Private Shared Function RotatedMap() As XsdMap.map
        Dim map As New XsdMap.map
        map.metadata.name = "Sheet 12"
        map.metadata.bounds.minlon = 9.1D : map.metadata.bounds.maxlon = 9.7D
        map.metadata.bounds.minlat = 45.1D : map.metadata.bounds.maxlat = 45.6D
        map.filename = "sheet12.jpg"
        map.size.width = 4000 : map.size.height = 3000
        map.datum = App.cDatumStd
        ' Transverse Mercator on central meridian 9°E with scale 0.9996 and false easting 500000
        ' is the UTM zone 32N setup, which the information report names as 32N.
        map.proj = NewProj("Transverse Mercator", 9, 0, 0.9996D, 500000, 0)
        Dim g As XsdMap.grefpntType = map.gref.grefpntCollection.Add()
        g.x = 0 : g.y = 0 : g.lon = 9.1D : g.lat = 45.6D
        ' x: 3 m east and 4 m north per pixel; y: 4 m east and -3 m north per pixel (a rotated 5 m grid).
        For Each c As Double In {3.0, 4.0, 500000.0, -3.0, 4.0, 5050000.0}
            map.gref.forCoeffCollection.Add(c)
        Next
        Return map
    End Function

    <Fact>
    Public Sub MetresPerPixelFromCoefficients()
        ' The expected 5 agrees with both pixel axes being 5 m long: sqrt(3² + 4²) and sqrt((-3)²
        ' + 4²). The 2.25 below is the mean of |2| and |-2.5|.
        Assert.Equal(5.0, FunctionsMap.GetMapMtPixel(RotatedMap(), FunctionsMap.SetDatumDefault()))

        ' Four coefficients carry only an east scale and offset and a north scale and offset, with
        ' no rotation terms.
        Dim plain As New XsdMap.map
        For Each c As Double In {2.0, 500000.0, -2.5, 5050000.0}
            plain.gref.forCoeffCollection.Add(c)
        Next
        Assert.Equal(2.25, FunctionsMap.GetMapMtPixel(plain, FunctionsMap.SetDatumDefault()))
        ' Any other count has no resolution.
        Assert.Equal(0.0, FunctionsMap.GetMapMtPixel(New XsdMap.map, FunctionsMap.SetDatumDefault()))
    End Sub

    ''' <summary>
    ''' Each report line ends with ": value" and CR LF, so the checks look for the value between the
    ''' colon and the line end and do not depend on the label text.
    ''' </summary>
    <Fact>
    Public Sub InformationReportsMapValues()
        Dim map As XsdMap.map = RotatedMap()
        Dim theme As New XsdMap.themeType
        theme.desc = "roads"
        ' Two points in one theme give the point count 2 checked last.
        theme.pointsCollection.Add(New XsdMap.pointType)
        theme.pointsCollection.Add(New XsdMap.pointType)
        map.vect.themeCollection.Add(theme)
        Dim wgs84 As XsdDatums.datumType = FunctionsMap.SetDatumDefault()

        Dim info As String = FunctionsMap.GetMapInformation("/maps/sheet12.okm", map, wgs84, wgs84)

        ' Expected easting and northing of reference point (9.1 E, 45.6 N), computed with the
        ' library's own UTM conversion. They are rounded to one decimal as the report shows them,
        ' and are followed by spaces rather than a line end.
        Dim utm As GeoCoordUTM = New GeoCoordRad(Rad(9.1), Rad(45.6)).ToGeoCoordUTM(wgs84)
        Assert.Contains(": /maps/sheet12.okm" & vbCrLf, info)
        Assert.Contains(": Sheet 12" & vbCrLf, info)
        Assert.Contains(": 4000 x 3000" & vbCrLf, info)
        Assert.Contains(": Transverse Mercator" & vbCrLf, info)
        Assert.Contains(": 0.9996" & vbCrLf, info)
        Assert.Contains(": " & Math.Round(utm.X, 1).ToString & "     ", info)
        Assert.Contains(": " & Math.Round(utm.Y, 1).ToString & "     ", info)
        Assert.Contains(": 32N" & vbCrLf, info)
        ' Rotation (atan(4/3) + atan(3/4)) / 2 = 45 degrees; 5 m per pixel; one theme with two points.
        Assert.Contains(": " & Deg((Math.Atan(4 / 3.0) - Math.Atan(-3 / 4.0)) / 2).ToString & "°" & vbCrLf, info)
        Assert.Contains(": 5" & vbCrLf, info)
        Assert.Contains(": 2" & vbCrLf, info)
    End Sub

    <Fact>
    Public Sub ConvertsUnitsBothWays()
        ' The conversion table is a shared global, so it is replaced for this test and restored in
        ' Finally for the other tests.
        Dim saved As XsdConversionUnits.conversionUnits = App.gConversionUnits
        Try
            App.gConversionUnits = New XsdConversionUnits.conversionUnits
            ' Each scale is metres per unit.
            For Each u As Object() In {New Object() {"Meter", 1.0}, New Object() {"Kilometer", 1000.0}, New Object() {"Foot", 0.3048}}
                Dim cu As XsdConversionUnits.conversionUnitType = App.gConversionUnits.conversionUnitCollection.Add()
                cu.name = CStr(u(0)) : cu.scale = CDbl(u(1))
            Next

            ' MtToXXX divides by the scale and XXXToMt multiplies: 12500 / 1000 = 12.5 km and
            ' 304.8 / 0.3048 = 1000 ft. The final 9 asks for agreement to nine decimals.
            Assert.Equal(12.5, Functions.MtToXXX(12500, "Kilometer"), 9)
            Assert.Equal(12500.0, Functions.XXXToMt(12.5, "Kilometer"), 9)
            Assert.Equal(1000.0, Functions.MtToXXX(304.8, "Foot"), 9)
            Assert.Equal(304.8, Functions.XXXToMt(1000, "Foot"), 9)
        Finally
            App.gConversionUnits = saved
        End Try
    End Sub

    <Fact>
    Public Sub DegreeFormatsRoundTripWithCarry()
        ' 0.50625° × 60 = 30.375', giving 30' and 0.375 × 60 = 22.5"; the sign is held apart in
        ' Sign, so Degree stays 45.
        Dim dms As CoordDMS = Functions.DegToDms(-45.50625, 1)
        Assert.Equal({-1, 45, 30}, {dms.Sign, dms.Degree, dms.Minutes})
        Assert.Equal(22.5, dms.Seconds)
        Assert.Equal(-45.50625, Functions.DmsToDeg(dms), 12)

        ' 0.25° × 60 = 15', with sign 1 for a positive angle.
        Dim dmm As CoordDMM = Functions.DegToDmm(7.25, 2)
        Assert.Equal({1, 7}, {dmm.Sign, dmm.Degree})
        Assert.Equal(15.0, dmm.Minutes)
        Assert.Equal(Rad(7.25), Functions.DmmToRad(dmm), 12)

        ' Rounding to 60 seconds carries into minutes and degrees: 10°59'59.99" shows as 11°0'0.0".
        Dim carried As CoordDMS = Functions.RadToDms(Rad(10.9999999), 1)
        ' 0.9999999° × 60 = 59.999994', and 0.999994' × 60 = 59.99964". That rounds to 60.0 with
        ' one decimal and so carries into minutes and then degrees.
        Assert.Equal({1, 11, 0}, {carried.Sign, carried.Degree, carried.Minutes})
        Assert.Equal(0.0, carried.Seconds)
        ' And minutes: 12.99999° with two decimals gives 13° 0.00'.
        Dim carriedMin As CoordDMM = Functions.DegToDmm(12.99999, 2)
        ' 0.99999° × 60 = 59.9994', which rounds to 60.00 with two decimals and carries into 13°.
        Assert.Equal(13, carriedMin.Degree)
        Assert.Equal(0.0, carriedMin.Minutes)
    End Sub

    <Fact>
    Public Sub SymbolFoundByNumberOrDescription()
        ' Two symbols, numbered 18 and 8. GetSymbol is then called both with a number and with a
        ' description.
        Dim symbols As New XsdSymbols.symbols
        For Each s As Object() In {New Object() {18, "waypoint dot"}, New Object() {8, "summit"}}
            Dim sym As XsdSymbols.symbolType = symbols.symbolCollection.Add()
            sym.num = CInt(s(0)) : sym.desc = CStr(s(1))
        Next

        Assert.Equal("summit", Functions.GetSymbol(symbols, 8).desc)
        ' The App.cWaypointDef lookup is expected to land on symbol 18.
        Assert.Equal(18, Functions.GetSymbol(symbols, App.cWaypointDef).num)
        ' A number or description with no matching symbol yields Nothing rather than an exception.
        Assert.Null(Functions.GetSymbol(symbols, 99))
        Assert.Null(Functions.GetSymbol(symbols, "bridge"))
    End Sub

End Class
