' Module App holds the program-wide constants and shared state. These are the coordinate limits,
' the parameters of the standard WGS84 datum, the display names of datums and projections, the XML
' format versions, and global holders for catalogs typed by the Xsd* classes. The g-prefixed
' fields start as Nothing, so any code that reads them must run after they have been assigned.
Imports System.Globalization

Public Module App
    Public Const cMinLon As Double = -180.0 ' Gradi, minima longitudine in un grafico
    Public Const cMaxLon As Double = 180.0 ' Gradi, massima longitudine in un grafico
    Public Const cMinLat As Double = -90.0 ' Gradi, minima latitudine in un grafico
    Public Const cMaxLat As Double = 90.0 ' Gradi, massima latitudine in un grafico
    ''' <summary>
    ''' A value in degrees times this gives arcseconds, for example 0.5 × 3600 = 1800.
    ''' </summary>
    Public Const cSecsXGr As Double = 60.0 * 60.0   ' 3600 - Numero secondi in un grado
    Public Const cMeters As String = "Meter"
    Public Const cDatumStd As String = "World Geodetic 1984 (WGS84)"
    Public Const cDatumStdEllipsoid As String = "WGS84"
    ''' <summary>
    ''' The semi-axes are in meters, and the minor axis equals the major axis times (1 −
    ''' flattening).
    ''' </summary>
    Public Const cDatumStdRMajor As Double = 6.378137000000000E+006
    Public Const cDatumStdRMinor As Double = 6.356752314245179E+006
    Public Const cDatumStdInvFlattening As Double = 298.257223563
    ''' <summary>
    ''' Flattening is 1 / cDatumStdInvFlattening = 1 / 298.257223563 ≈ 0.0033528.
    ''' </summary>
    Public Const cDatumStdFlattening As Double = 0.0033528106647474805
    ''' <summary>
    ''' First eccentricity e = √(f(2 − f)): e² ≈ 0.0067044, so e ≈ 0.08182. The second eccentricity
    ''' below is e / √(1 − e²) ≈ 0.08209.
    ''' </summary>
    Public Const cDatumStdEccentricity As Double = 0.08181919084262149
    Public Const cDatumStdEccentricitySec As Double = 0.08209443794969568
    ''' <summary>
    ''' A zero center offset places the standard datum at the reference origin, with no shift.
    ''' </summary>
    Public Const cDatumStdCenterX As Double = 0.0
    Public Const cDatumStdCenterY As Double = 0.0
    Public Const cDatumStdCenterZ As Double = 0.0
    Public Const cDatumGpx As String = "World Geodetic 1984 (WGS84)"
    Public Const cDatumDcw As String = "Clarke 1866"
    Public Const cDatumOziGpx As String = "WGS 84"
    Public Const cProjCustomized As String = "Customized"
    Public Const cProjAlbersConicalEqualArea As String = "Albers Conical Equal Area"
    Public Const cProjCassiniSoldner As String = "Cassini"
    Public Const cProjLambertConformalConic As String = "Lambert Conformal Conic"
    Public Const cProjLambertConformalConic2SP As String = "Lambert Conformal Conic 2SP"
    Public Const cProjLonLat As String = "Longitude/Latitude"
    Public Const cProjMercator As String = "Mercator"
    Public Const cProjObliqueMercator As String = "Oblique Mercator"
    Public Const cProjOrthographic As String = "Orthographic"
    Public Const cProjTransverseMercator As String = "Transverse Mercator"
    Public Const cProjUTM As String = "Universal Tranverse Mercator"
    Public Const cXmlDefVersion As String = "1.1"
    Public Const cXmlGpxVersion As String = "1.1"
    Public Const cXmlMapVersion As String = "1.1"
    Public Const cXmlDemVersion As String = "1.1"
    Public Const cXmlTopVersion As String = "1.1"
    Public Const cWaypointDef As String = "waypoint dot"
    Public cExtDem As String = ".hgt"
    ''' <summary>
    ''' These catalogs are Nothing until assigned, so reading a member before then raises a
    ''' null-reference error.
    ''' </summary>
    Public gConversionUnits As XsdConversionUnits.conversionUnits
    Public gProjectionPresets As XsdProjectionPresets.projectionPresets
    Public gDatums As XsdDatums.datums
    Public gProjections As XsdProjections.projections
    Public gSymbols As XsdSymbols.symbols
    Public gSymbolsOzi As XsdSymbols.symbols
    Public gDemFtpFiles As XsdDemFtpFiles.demFtpFiles
    Public cClipCoordinatesFormat As String = "Cartography.ClipCoordinatesType"
    ''' <summary>
    ''' The fixed en-US culture keeps '.' as the decimal separator regardless of the machine's
    ''' regional settings.
    ''' </summary>
    Friend AppCultureInfo As New System.Globalization.CultureInfo("en-US")
    ''' <summary>
    ''' Doubles that differ by less than 1e-10 are meant to be treated as equal.
    ''' </summary>
    Public Const Epsln As Double = 0.0000000001 ' Tolerance 
End Module
