Imports System.Xml.Serialization

''' <summary>
''' Shared helpers: datums as Datums.xml sets them, XML round trips as the program loads files,
''' and degree/radian conversions.
''' </summary>
Public Module Fixtures

    ''' <summary>US survey foot in metres.</summary>
    Public Const FtUS As Double = 1200.0 / 3937.0

    ''' <summary>"OS G. Britain '36 England" from Datums.xml (Airy 1830).</summary>
    Public Function Airy1830() As XsdDatums.datumType
        Return NewDatum("OS G. Britain '36 England", "Airy 1830", 6377563.396, 6356256.909237285, 299.3249646, 0.0033408506414970775, 0.08167337387414189, 0.08194714705294256, 371, -112, 434)
    End Function

    ''' <summary>"Clarke 1866" from Datums.xml (NAD27 shift).</summary>
    Public Function Clarke1866() As XsdDatums.datumType
        Return NewDatum("Clarke 1866", "Clarke 1866", 6378206.4, 6356583.799998981, 294.9786982, 0.0033900753040885176, 0.08227185422493918, 0.08255171074083194, -8, 160, 176)
    End Function

    Public Function NewDatum(name As String, ellipsoid As String, rMajor As Double, rMinor As Double, invFlattening As Double, flattening As Double,
                             eccentricity As Double, eccentricitySec As Double, dx As Double, dy As Double, dz As Double) As XsdDatums.datumType
        Dim d As New XsdDatums.datumType
        d.name = name : d.flagEnabled = True : d.ellipsoid = ellipsoid
        d.rMajor = rMajor : d.rMinor = rMinor : d.invFlattening = invFlattening : d.flattening = flattening
        d.eccentricity = eccentricity : d.eccentricitySec = eccentricitySec
        d.centerX = dx : d.centerY = dy : d.centerZ = dz
        d.rotationX = 0 : d.rotationY = 0 : d.rotationZ = 0 : d.scaling = 0
        Return d
    End Function

    ''' <summary>Projection with the library's defaults (SetProjDefault), then the given values.</summary>
    Public Function NewProj(name As String, centerLon As Decimal, centerLat As Decimal, scale As Decimal,
                            falseEasting As Decimal, falseNorthing As Decimal,
                            Optional firstStdLat As Decimal = 0, Optional secondStdLat As Decimal = 0) As XsdMap.projType
        Dim p As XsdMap.projType = FunctionsMap.SetProjDefault()
        p.name = name : p.centerLon = centerLon : p.centerLat = centerLat : p.scaleX = scale : p.scaleY = scale
        p.falseEasting = falseEasting : p.falseNorthing = falseNorthing
        p.firstStdLat = firstStdLat : p.secondStdLat = secondStdLat
        Return p
    End Function

    ''' <summary>An empty map on the given datum and projection.</summary>
    Public Function NewMap(datum As XsdDatums.datumType, proj As XsdMap.projType) As XsdMap.map
        Dim map As New XsdMap.map
        map.datum = datum.name
        map.proj = proj
        Return map
    End Function

    ''' <summary>A coordinate system in latitude/longitude, as the vector functions take it.</summary>
    Public Function LatLon() As FunctionsVect.CoordSystemType
        Dim cs As FunctionsVect.CoordSystemType
        cs.coordUnit = FunctionsVect.coordUnitType.LatLon
        Return cs
    End Function

    ''' <summary>A visible theme with the given description.</summary>
    Public Function Theme(desc As String) As FunctionsVect.ThemeAttribType
        Dim t As FunctionsVect.ThemeAttribType
        t.desc = desc : t.shapevis = True
        Return t
    End Function

    ''' <summary>Writes obj to a file with XmlSerializer and reads it back as App.LoadMap does.</summary>
    Public Function RoundTrip(Of T)(obj As T) As T
        Dim path As String = IO.Path.GetTempFileName()
        Try
            Dim ser As New XmlSerializer(GetType(T))
            Using writer As New StreamWriter(path, False)
                ser.Serialize(writer, obj)
            End Using
            Dim reader As New System.Xml.XmlTextReader(path)
            reader.XmlResolver = Nothing
            Try
                Return DirectCast(ser.Deserialize(reader), T)
            Finally
                reader.Close()
            End Try
        Finally
            File.Delete(path)
        End Try
    End Function

    Public Function Rad(degrees As Double) As Double
        Return Functions.DegToRad(degrees)
    End Function

    Public Function Deg(radians As Double) As Double
        Return Functions.RadToDeg(radians)
    End Function

End Module
