Imports System.IO

Public Module FunctionsOzi

    ''' <summary>
    ''' Holds one calibration file's header, calibration points, projection parameters, corner
    ''' bounds and image size.
    ''' </summary>
    Public Class OziMaps
        ''' <summary>
        ''' Width of a UTM zone in degrees.
        ''' </summary>
        Private Const cZoneDeg As Integer = 6
        Public OziFileType, OziMapTitle, OziImageFileName, OziDatum, OziReserved1, OziReserved2 As String
        Public OziMagneticVariation As Decimal
        Public OziOriginalProjectionName, OziProjectionName As String
        Public OziProjCenterLon, OziProjCenterLat, OziProjScaleX, OziProjFalseEasting, OziProjFalseNorthing, OziProjCenterLineAzimuth, OziProjCenterLineBearing, OziProjFirstStdLat, OziProjSecondStdLat, OziProjHeight As Decimal
        ''' <summary>
        ''' latlonUtm is "L" when lat and lon hold the position and "U" when zone, zoneNS, coordX
        ''' and coordY do; x and y are the point's image position.
        ''' </summary>
        Public Structure OziGrefPnt
            Public latlonUtm, zoneNS As Char
            Public x, y As Integer
            Public lat, lon, coordX, coordY As Decimal
            Public zone As String
        End Structure
        Public OziGrefPntCollection() As OziGrefPnt
        Public OziBoundsMinLat, OziBoundsMinLon, OziBoundsMaxLat, OziBoundsMaxLon As Decimal
        Public OziSizeWidth, OziSizeHeight As Integer
        Public Sub New(Optional Filename As String = "")
            ' An empty name builds an empty object so ReadFile can be called later.
            If Filename = "" Then Exit Sub
            ReadFile(Filename)
        End Sub
        Public Sub ReadFile(Filename As String)
            Dim c As Integer
            Dim o As FileStream = New FileStream(Filename, FileMode.Open, FileAccess.Read)
            ' Text is decoded with the system default code page, not UTF-8.
            Dim sr As StreamReader = New StreamReader(New StreamReader(o).BaseStream, System.Text.Encoding.Default)
            Try
            Dim i As Integer = -1
            ' These locals shadow the bound fields and start at the opposite extremes so the first
            ' MMPLL corner always replaces them; if the file has no MMPLL line, the fields end up
            ' as Decimal.MaxValue and Decimal.MinValue.
            Dim OziBoundsMinLat As Decimal = Decimal.MaxValue
            Dim OziBoundsMinLon As Decimal = Decimal.MaxValue
            Dim OziBoundsMaxLat As Decimal = Decimal.MinValue
            Dim OziBoundsMaxLon As Decimal = Decimal.MinValue
            Do While sr.Peek >= 0
                Dim s As String = sr.ReadLine
                i += 1
                Select Case i
                    Case 0 'File Type
                        OziFileType = s.Trim
                    Case 1 'Map Title
                        OziMapTitle = s.Trim
                    Case 2 'Image File Name
                        OziImageFileName = s.Trim
                    Case 3
                    Case 4 'Datum
                        OziDatum = GetWords(s)(0).Trim
                    Case 5 'Reserved
                        OziReserved1 = s.Trim
                    Case 6 'Reserved
                        OziReserved2 = s.Trim
                    Case Is > 6
                        Dim w() As String = GetWords(s)
                        ' Keywords are matched case-insensitively as a prefix of the trimmed first
                        ' field; each check is separate, so a line is tested against all of them.
                        If w(0).Trim.ToLower.StartsWith("magnetic variation") Then
                            ' East variation is positive and any other letter is negative; degrees
                            ' and minutes are both read as whole numbers.
                            Dim k As Integer = IIf(w(3).Trim = "E", 1, -1)
                            If w(1).Trim <> "" And w(2).Trim <> "" Then
                                Dim n As CoordDMM = New CoordDMM(k, CInt(w(1).Trim), CInt(w(2).Trim))
                                OziMagneticVariation = DmmToDeg(n)
                            End If
                        End If
                        If w(0).Trim.ToLower.StartsWith("map projection") Then OziOriginalProjectionName = w(1).Trim
                        If w(0).Trim.ToLower.StartsWith("point") Then
                            If w(2).Trim <> "" And w(3).Trim <> "" Then
                                ' The first point allocates index 0 and resets the counter; every
                                ' later point grows the array by one, keeping earlier entries.
                                If IsNothing(OziGrefPntCollection) Then ReDim OziGrefPntCollection(0) : c = 0 Else c += 1 : ReDim Preserve OziGrefPntCollection(c)
                                OziGrefPntCollection(c).x = CInt(w(2).Trim) : OziGrefPntCollection(c).y = CInt(w(3).Trim)
                                ' A point counts as latitude/longitude if either degree field is
                                ' filled; otherwise the UTM fields are used.
                                If w(6).Trim <> "" Or w(9).Trim <> "" Then
                                    OziGrefPntCollection(c).latlonUtm = "L"c
                                    ' Only "W" makes longitude negative and, below, only "S" makes
                                    ' latitude negative; any other letter, including blank, is
                                    ' taken as east or north.
                                    Dim k As Integer = IIf(w(11).Trim = "W", -1, 1)
                                    ' Degrees are whole numbers; minutes may have decimals, parsed
                                    ' with AppCultureInfo so the separator does not depend on the
                                    ' user's locale.
                                    Dim n As CoordDMM = New CoordDMM(k, CInt(w(9).Trim), Double.Parse(w(10).Trim, AppCultureInfo))
                                    OziGrefPntCollection(c).lon = DmmToDeg(n)
                                    k = IIf(w(8).Trim = "S", -1, 1)
                                    n = New CoordDMM(k, CInt(w(6).Trim), Double.Parse(w(7).Trim, AppCultureInfo))
                                    OziGrefPntCollection(c).lat = DmmToDeg(n)
                                Else
                                    OziGrefPntCollection(c).latlonUtm = "U"c
                                    OziGrefPntCollection(c).zone = w(13).Trim
                                    ' Anything other than "S" is stored as northern.
                                    OziGrefPntCollection(c).zoneNS = IIf(w(16).Trim = "S", "S", "N")
                                    OziGrefPntCollection(c).coordX = Decimal.Parse(w(14).Trim, AppCultureInfo)
                                    OziGrefPntCollection(c).coordY = Decimal.Parse(w(15).Trim, AppCultureInfo)
                                End If
                            End If
                        End If
                        If w(0).Trim.ToLower.StartsWith("projection setup") Then
                            ' Every parameter is reset first, so values from an earlier Projection
                            ' Setup line never leak through; scale defaults to 1 and an empty
                            ' field keeps its default.
                            OziProjCenterLon = 0 : OziProjCenterLat = 0 : OziProjScaleX = 1 : OziProjFalseEasting = 0 : OziProjFalseNorthing = 0
                            OziProjCenterLineAzimuth = 0 : OziProjCenterLineBearing = 0 : OziProjFirstStdLat = 0 : OziProjSecondStdLat = 0 : OziProjHeight = 0
                            ' Field order is latitude, longitude, scale, false easting, false
                            ' northing, first and second standard parallel, height; azimuth and
                            ' bearing are never read from the file.
                            If w.Length > 1 Then If w(1).Trim <> "" Then OziProjCenterLat = Decimal.Parse(w(1).Trim, AppCultureInfo)
                            If w.Length > 2 Then If w(2).Trim <> "" Then OziProjCenterLon = Decimal.Parse(w(2).Trim, AppCultureInfo)
                            If w.Length > 3 Then If w(3).Trim <> "" Then OziProjScaleX = Decimal.Parse(w(3).Trim, AppCultureInfo)
                            If w.Length > 4 Then If w(4).Trim <> "" Then OziProjFalseEasting = Decimal.Parse(w(4).Trim, AppCultureInfo)
                            If w.Length > 5 Then If w(5).Trim <> "" Then OziProjFalseNorthing = Decimal.Parse(w(5).Trim, AppCultureInfo)
                            If w.Length > 6 Then If w(6).Trim <> "" Then OziProjFirstStdLat = Decimal.Parse(w(6).Trim, AppCultureInfo)
                            If w.Length > 7 Then If w(7).Trim <> "" Then OziProjSecondStdLat = Decimal.Parse(w(7).Trim, AppCultureInfo)
                            If w.Length > 8 Then If w(8).Trim <> "" Then OziProjHeight = Decimal.Parse(w(8).Trim, AppCultureInfo)
                        End If
                        ' Field 2 is longitude and field 3 latitude; the bounds are the extremes
                        ' over all MMPLL corner lines.
                        If w(0).Trim.ToLower.StartsWith("mmpll") Then
                            If Decimal.Parse(w(3).Trim, AppCultureInfo) < OziBoundsMinLat Then OziBoundsMinLat = Decimal.Parse(w(3).Trim, AppCultureInfo)
                            If Decimal.Parse(w(2).Trim, AppCultureInfo) < OziBoundsMinLon Then OziBoundsMinLon = Decimal.Parse(w(2).Trim, AppCultureInfo)
                            If Decimal.Parse(w(3).Trim, AppCultureInfo) > OziBoundsMaxLat Then OziBoundsMaxLat = Decimal.Parse(w(3).Trim, AppCultureInfo)
                            If Decimal.Parse(w(2).Trim, AppCultureInfo) > OziBoundsMaxLon Then OziBoundsMaxLon = Decimal.Parse(w(2).Trim, AppCultureInfo)
                        End If
                        ' Field 2 is image width and field 3 image height.
                        If w(0).Trim.ToLower.StartsWith("iwh") Then OziSizeWidth = CInt(w(2).Trim) : OziSizeHeight = CInt(w(3).Trim)
                End Select
            Loop
            ' The bounds are copied to the fields only after the whole file is read, so a
            ' partially read file never leaves half-updated bounds.
            Me.OziBoundsMinLat = OziBoundsMinLat
            Me.OziBoundsMinLon = OziBoundsMinLon
            Me.OziBoundsMaxLat = OziBoundsMaxLat
            Me.OziBoundsMaxLon = OziBoundsMaxLon
            ' Datum is mapped before the projection is set, because the national grid cases below
            ' overwrite OziDatum; a datum name not in the list becomes Nothing.
            OziDatum = ImpostaDatum(OziDatum)
            ' Runs only after every line is read, since UTM needs the first calibration point and
            ' Lambert needs the standard parallels from the Projection Setup line.
            ImpostaProiezioni()
            Finally
            sr.Close() : o.Close()
            sr.Dispose() : o.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Maps the file's datum names to the application's names; any name not listed returns
        ''' Nothing.
        ''' </summary>
        Friend Function ImpostaDatum(datum As String) As String
            Select Case datum
                Case "European 1950"
                    Return "European 1950"
                Case "European 1950 (Mean France)"
                    Return "European 1950 (mean for Austria, Denmark, France, West Germany, Netherlands, Switzerland)"
                Case "European 1950 (Mean Spain and Portugal)"
                    Return "European 1950 (Portugal, Spain)"
                Case "European 1979"
                    Return "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"
                Case "Rome 1940"
                    Return "Rome 1940 (Italy - Sardinia)"
                Case "WGS 72"
                    Return "World Geodetic 1972 (WGS72)"
                Case "WGS 84"
                    Return "World Geodetic 1984 (WGS84)"
            End Select
        End Function
        ''' <summary>
        ''' Sets projection name and parameters from OziOriginalProjectionName; names not listed, or
        ''' listed without a body, leave OziProjectionName unchanged.
        ''' </summary>
        Private Sub ImpostaProiezioni()
            Select Case OziOriginalProjectionName
                Case "Latitude/Longitude"
                    OziProjectionName = "Longitude/Latitude"
                Case "Mercator"
                    OziProjectionName = "Mercator"
                Case "Transverse Mercator"
                    OziProjectionName = "Transverse Mercator"
                Case "(UTM) Universal Transverse Mercator"
                    '+proj=utm  +ellps={elps}' +zone={n} ({se})  +over
                    OziProjectionName = "Transverse Mercator"
                    OziProjFalseEasting = 500000
                    ' Needs at least one calibration point; the zone is taken from the first point
                    ' only, whichever form it was given in.
                    If OziGrefPntCollection(0).latlonUtm = "L" Then
                        OziProjFalseNorthing = IIf(OziGrefPntCollection(0).lat > 0, 0, 10000000)
                        Dim zone As Integer = Math.Abs(CInt(Truncate(Convert.ToSingle(OziGrefPntCollection(0).lon / cZoneDeg))))
                        Dim fuso As Integer = IIf(OziGrefPntCollection(0).lon > 0, Int(30) + zone + 1, Int(30) - zone)
                        ' Example: zone 33 gives (33 - 30 - 1) * 6 + 3 = 15 degrees east, the
                        ' middle of a 6 degree zone.
                        OziProjCenterLon = CInt((fuso - Int(30) - 1) * cZoneDeg + Int(cZoneDeg / 2))
                    Else
                        ' Only "N" gives the northern offset 0; any other value gets the
                        ' 10,000,000 m southern false northing.
                        OziProjFalseNorthing = IIf(OziGrefPntCollection(0).zoneNS = "N", 0, 10000000)
                        ' The zone text must hold a bare number; "33" gives the same 15 degree
                        ' central meridian as above.
                        OziProjCenterLon = (CInt(OziGrefPntCollection(0).zone) - Int(30) - 1) * cZoneDeg + Int(cZoneDeg / 2)
                    End If
                    OziProjCenterLat = 0
                    ' UTM always uses scale 0.9996 and latitude of origin 0, whatever Projection
                    ' Setup said.
                    OziProjScaleX = 0.9996D

                Case "(BNG) British National Grid"
                    '+proj=tmerc +datum=OSGB36   +lat_0={lat_0}' +lon_0={lon_0}' +k={ko}' +x_0={xzero}' +y_0={yzero}' Prefetto
                    OziDatum = "Ordnance Survey Great Britain 1936 (England)"
                    OziProjectionName = "Transverse Mercator"
                    OziProjFalseEasting = 400000
                    OziProjFalseNorthing = -100000
                    OziProjCenterLon = -2
                    OziProjCenterLat = 49
                    OziProjScaleX = 0.9996012717D
                Case "(IG) Irish Grid"
                    '+proj=tmerc +datum=IRE65  +lat_0={lat_0}' +lon_0={lon_0}' +k={ko}' +x_0={xzero}' +y_0={yzero}' +a=6377340.189 +b=6356034.447938534 +towgs84=482.530,-130.596,564.557,-1.042,-0.214,-0.631,8.15
                    OziDatum = "Ireland 1965 (Ireland)"
                    OziProjectionName = "Transverse Mercator"
                    OziProjFalseEasting = 200000
                    OziProjFalseNorthing = 250000
                    OziProjCenterLon = -8
                    OziProjCenterLat = 53.5
                    OziProjScaleX = 1.000035D
                Case "(NZG) New Zealand Grid"
                    '+proj=tmerc +datum=NZGD49  +lat_0={lat_0}' +lon_0={lon_0}' +k={ko}' +x_0={xzero}' +y_0={yzero}' +a=6378388 +rf=297 +towgs84=59.47,-5.04,187.44,0.47,-0.1,1.024,-4.5993
                    OziDatum = "New Zealand Geodetic 1949 (New Zealand)"
                    ' Scale factor is not set here, so it keeps whatever the Projection Setup line
                    ' gave.
                    OziProjectionName = "Transverse Mercator"
                    OziProjFalseEasting = 2510000
                    OziProjFalseNorthing = 6023150
                    OziProjCenterLon = 173
                    OziProjCenterLat = -41
                Case "(SG) Swedish Grid"
                Case "(SUI) Swiss Grid"
                    'Geodetic Reference 1980	Oblique Mercator Center Longitude 07 26 22.5000 E Center Latitude 46 57 8.6600 N Center Line Azimuth 90.0 E Center Line Bearing 0.0 E Scale Factor 1.0 False Easting 600000.0 False Northing 200000.0 	Projection (2.5.0)	+proj=somerc +lat_0=46d57'8.66"N +lon_0=7d26'22.5"E +k_0=1 +x_0=600000 +y_0=200000 +ellps=WGS84 +units=m +no_defs
                    OziDatum = "Geodetic Reference 1980"
                    OziProjectionName = "Oblique Mercator"
                    OziProjFalseEasting = 600000
                    OziProjFalseNorthing = 200000
                    ' 7 + 26/60 + 22.5/3600 = 7.4395833 and 46 + 57/60 + 8.66/3600 = 46.9524056,
                    ' the Swiss centre given in the note above.
                    OziProjCenterLon = 7.43958333333333D
                    OziProjCenterLat = 46.9524055555556D
                    OziProjScaleX = Decimal.One
                    OziProjCenterLineAzimuth = 90
                    OziProjCenterLineBearing = Decimal.Zero
                Case "(I) France Zone I"
                    'Ntf (Paris)	Lambert Conformal Conic 2SP Central Meridian 00 00 00.0000 E Latitude Of Origin 49   30   00.000 N Standard Parallel 1 49   30   00.0000 N Standard Parallel 2 51   10   00.0000 N X-Axis False Origin 600000 Y-Axis False Origin 200000 Prime Meridian 00 00 00.0000 Greenwich Projection(2.5.0)	+proj=lcc +lat_1=51.1 +lat_0=49.3 +lon_0=2.337229166666667 +k_0=0.99987734 +x_0=600000 +y_0=200000 a=6378249.2 +b=6356515 +towgs84=-168,-60,320 +pm=paris +units=m +no_defs #zone one (NTF-RGF93 (LE) 1 -	+proj=lcc +lat_1=49.5 +lat_0=49.5 +lon_0=0 +k_0=0.999877341 +x_0=600000 +y_0=200000 +ellps=clrk80ign +pm=paris +units=m +no_defs #land (NTF_RGF93 (LE)) Zone I - 3
                    OziDatum = "Nouvelle Triangulation Francaise"
                    ' Scale factor is not set for the France zones either; it stays as read from
                    ' Projection Setup.
                    OziProjectionName = "Lambert Conformal Conic 2SP"
                    OziProjFalseEasting = 600000
                    OziProjFalseNorthing = 200000
                    ' The central meridian is the Paris meridian expressed in degrees east of
                    ' Greenwich, matching +pm=paris in the note above.
                    OziProjCenterLon = 2.3372291666666669D
                    OziProjCenterLat = 49.5
                    OziProjFirstStdLat = 48.598522777777781D
                    OziProjSecondStdLat = 50.395911666666663D
                Case "(II) France Zone II"
                    'Ntf (Paris)	Lambert Conformal Conic 2SP Central Meridian 00 00 00.0000 E Latitude Of Origin 46   48   00.000 N Standard Parallel 1 46   48   00.0000 N Standard Parallel 2 48   35   30.0000 N X-Axis False Origin 600000 Y-Axis False Origin 200000 Prime Meridian 00 00 00.0000 Greenwich Projection(2.5.0)	+proj=lcc +lat_1=48.58333333333333 +lat_0=46.8 +lon_0=2.337229166666667 +k_0=0.99987742 +x_0=600000 +y_0=200000 a=6378249.2 +b=6356515 +towgs84=-168,-60,320 +pm=paris +units=m +no_defs #zone one (NTF-RGF93 (LE) 2 -	+proj=lcc +lat_1=47.25 +lat_0=47.25 +lon_0=0 +k_0=0.99987742 +x_0=600000 +y_0=200000 +ellps=clrk80ign +pm=paris +units=m +no_defs #land (NTF_RGF93 (LE)) Zone II -
                    OziDatum = "Nouvelle Triangulation Francaise"
                    OziProjectionName = "Lambert Conformal Conic 2SP"
                    OziProjFalseEasting = 600000
                    OziProjFalseNorthing = 200000
                    OziProjCenterLon = 2.3372291666666669D
                    OziProjCenterLat = 46.8
                    OziProjFirstStdLat = 45.898918888888886D
                    OziProjSecondStdLat = 47.696014444444444D
                Case "(III) France Zone III"
                    'Ntf (Paris)	Lambert Conformal Conic 2SP Central Meridian 00 00 00.0000 E Latitude Of Origin 44   06   00.000 N Standard Parallel 1 44   06   00.0000 N Standard Parallel 2 47   41   18.0000 N X-Axis False Origin 600000 Y-Axis False Origin 200000 Prime Meridian 00 00 00.0000 Greenwich Projection(2.5.0)	+proj=lcc +lat_1=47.68833333333334 +lat_0=44.1 +lon_0=2.337229166666667 +k_0=0.99987746 +x_0=600000 +y_0=200000 a=6378249.2 +b=6356515 +towgs84=-168,-60,320 +pm=paris +units=m +no_defs #zone one (NTF-RGF93 (LE) 3 -	+proj=lcc +lat_1=44.75 +lat_0=44.75 +lon_0=0 +k_0=0.999877499 +x_0=600000 +y_0=200000 +ellps=clrk80ign +pm=paris +units=m +no_defs #land (NTF_RGF93 (LE))Zone III
                    OziDatum = "Nouvelle Triangulation Francaise"
                    OziProjectionName = "Lambert Conformal Conic 2SP"
                    OziProjFalseEasting = 600000
                    OziProjFalseNorthing = 200000
                    OziProjCenterLon = 2.3372291666666669D
                    OziProjCenterLat = 44.1
                    OziProjFirstStdLat = 43.199291388888888D
                    OziProjSecondStdLat = 44.996093888888893D
                Case "(IV) France Zone IV"
                    'Ntf (Paris)	Lambert Conformal Conic 2SP Central Meridian 00 00 00.0000 E Latitude Of Origin 42   09   54.682 N Standard Parallel 1 42   09   54.6820 N Standard Parallel 2 43   55   41.9130 N X-Axis False Origin 234358.000 Y-Axis False Origin 185861369.000 Prime Meridian 00 00 00.0000 Greenwich Projection(2.5.0)
                    OziDatum = "Nouvelle Triangulation Francaise"
                    OziProjectionName = "Lambert Conformal Conic 2SP"
                    OziProjFalseEasting = 234.358D
                    OziProjFalseNorthing = 185861.369D
                    OziProjCenterLon = 2.3372291666666669D
                    OziProjCenterLat = 42.165D
                    OziProjFirstStdLat = 41.560387777777777D
                    OziProjSecondStdLat = 42.767663333333331D
                Case "Lambert Conformal Conic"
                    ' Two standard parallels are assumed when either one from Projection Setup is
                    ' non-zero.
                    If OziProjFirstStdLat <> 0 Or OziProjSecondStdLat <> 0 Then
                        OziProjectionName = "Lambert Conformal Conic 2SP"
                    Else
                        OziProjectionName = "Lambert Conformal Conic"
                    End If
                Case "(A)Lambert Azimuthual Equal Area"
                Case "(EQC) Equidistant Conic"
                Case "Sinusoidal"
                Case "Polyconic (American)"
                Case "Albers Equal Area"
                Case "Van Der Grinten"
                Case "Vertical Near-Sided Perspective"
                Case "(WIV) Wagner IV"
                Case "Bonne"
                Case "(MT0) Montana State Plane Zone 2500"
                    'North American Datum 1983 (mean for CONUS)	Lambert Conformal Conic 2SP Central Meridian 109 30 00.0000 W Latitude Of Origin 44 15 00.0000 N Standard Parallel 1 45 00 00.0000 N Standard Parallel 2 49 00 00.0000 N X-Axis False Origin 600000.000 Geodetic Name : North American 1983 Semimajor Axis : 6378137 Inverse Flattenings : 298.257 Projection(2.5.0)	+proj=lcc +lat_1=49 +lat_2=45 +lat_0=44.25 +lon_0=-109.5 +x_0=600000 +y_0=0 +ellps=GRS80 +datum=NAD83 +to_meter=0.3048 +no_defs
                    OziDatum = "North American 1983 (mean for CONUS)"
                    OziProjectionName = "Lambert Conformal Conic 2SP"
                    OziProjFalseEasting = 600000
                    OziProjFalseNorthing = 0
                    OziProjCenterLon = -109.5
                    OziProjCenterLat = 44.25
                    OziProjFirstStdLat = 45
                    OziProjSecondStdLat = 49
                Case "(ITA1) Italy Grid Zone 1"
                    OziDatum = "Rome 1940 (Italy - Sardinia)"
                    OziProjectionName = "Transverse Mercator"  '	Bessel 1841 - Rome 40 Zone 1 	+proj=tmerc +lat_0=0 +lon_0=9 +k=0.9996 +x_0=1500000 +y_0=0 +ellps=bessel +towgs84=-104.1,-49.1,-9.9,0.971,-2.917,0.714,-11.68 +units=m +no_defs
                    OziProjFalseEasting = 1500000
                    OziProjFalseNorthing = 0
                    OziProjCenterLon = 9
                    OziProjCenterLat = 0
                    OziProjScaleX = 0.9996D
                Case "(ITA2) Italy Grid Zone 2" 'Bessel 1841 - Rome 40 Zone 2	Transverse Mercator Central Meridian 15 00 00.0000 E Latitude Of Origin 00 00 00.0000 N Scale Factor 0.99960 X-Axis False Origin 2520000.000 Semimajor Axis : 6377397.155 Inverse Flattenings : 299.153 Projection(2.5.0)
                    OziDatum = "Rome 1940 (Italy - Sardinia)"
                    OziProjectionName = "Transverse Mercator"   '	+proj=tmerc +lat_0=0 +lon_0=15 +k=0.9996 +x_0=2520000 +y_0=0 +ellps=bessel +towgs84=-104.1,-49.1,-9.9,0.971,-2.917,0.714,-11.68 +units=m +no_defs
                    OziProjFalseEasting = 2520000
                    OziProjFalseNorthing = 0
                    OziProjCenterLon = 15
                    OziProjCenterLat = 0
                    OziProjScaleX = 0.9996D
                Case "(VICMAP-TM) Victoria Aust.(pseudo AMG)"
                    Exit Sub
                    '+proj=tmerc  +lat_0=-37  +lon_0=144  +k_0=0.9996  +x_0=500000  +y_0=10000000   GDA94 / VICGRID94 + VICGRID94
                    '+proj=lcc +lat_1=-36 +lat_0=-36 +lon_0=145 +k_0=0.9999642099999999 +x_0=2500000 +y_0=2500000 +ellps=GRS80                          70	Defined (MapInfo Australia)
                Case "(VICGRID) Victoria Australia" ' +proj=lcc +lat_1=-36 +lat_0=-36 +lon_0=145 +k_0=0.9999642099999999 +x_0=2500000 +y_0=2500000 +ellps=GRS80
            End Select
        End Sub

    End Class


End Module
