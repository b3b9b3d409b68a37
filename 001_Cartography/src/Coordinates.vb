' Models geographic, Earth-centred cartesian (ECEF), UTM and projected-metre coordinates as
' serializable classes, with conversions driven by a datum record. Angles in GeoCoordRad are
' radians. A typical path is GeoCoordRad to ECEF, ConvDatum to shift between datums, then ECEF
' back to GeoCoordRad. For UTM, GeoCoordRad builds a Transverse Mercator projection record and
' goes through ProjectionForward, and GeoCoordUTM rebuilds the same record and goes through
' CartMeters.ProjectionInverse. Both dispatchers choose the projection routine by its exact name
' string.
Option Explicit On
Option Strict On

Imports System
Imports System.Environment

Public Module Coordinates

#Region "Structures for different types of coordinates"

    ''' <summary>
    ''' Sexagesimal forms keep the sign in its own field so that a value below one degree, such as
    ''' minus zero degrees thirty minutes, can still be negative.
    ''' </summary>
    <Serializable()> Public Class CoordDMM
        Public Sign As Integer
        Public Degree As Integer
        Public Minutes As Double

        Public Sub New(ByVal lSign As Integer, ByVal lDegree As Integer, ByVal lMinutes As Double)
            Sign = lSign
            Degree = lDegree
            Minutes = lMinutes
        End Sub
    End Class

    <Serializable()> Public Class CoordDMS
        Public Sign As Integer
        Public Degree As Integer
        Public Minutes As Integer
        Public Seconds As Double

        Public Sub New(ByVal lSign As Integer, ByVal lDegree As Integer, ByVal lMinutes As Integer, ByVal lSeconds As Double)
            Sign = lSign
            Degree = lDegree
            Minutes = lMinutes
            Seconds = lSeconds
        End Sub
    End Class

    <Serializable()> Public Class GeoCoordRad
        Public Longitude As Double
        Public Latitude As Double
        Public Height As Double

        Public Sub New(ByVal lLongitude As Double, ByVal lLatitude As Double, Optional ByVal lHeight As Double = 0.0)
            Longitude = lLongitude
            Latitude = lLatitude
            Height = lHeight
        End Sub

        Public Function ToGeoCoordECEF(ByVal Datum As XsdDatums.datumType) As GeoCoordECEF
            ' à partir des coordonnées géographiques, conversion en coordonnées cartésiennes L1 -8.89

            Dim eccentricity2 As Double = Datum.eccentricity ^ 2
            ' Prime vertical radius of curvature: equal to rMajor at the equator, where
            ' sin(Latitude) is 0, and growing toward the poles.
            Dim equRadius As Double = Datum.rMajor / Math.Sqrt(1 - eccentricity2 * Math.Sin(Latitude) ^ 2)

            ' Worked case: at Latitude 0 and Longitude 0 with Height 0, vX is rMajor and vY is 0.
            Dim vX As Double = (equRadius + Height) * Math.Cos(Latitude) * Math.Cos(Longitude)
            Dim vY As Double = (equRadius + Height) * Math.Cos(Latitude) * Math.Sin(Longitude)
            ' rMinor squared over rMajor squared scales the radius down to its polar-axis
            ' component, so vZ reaches rMinor plus Height at the pole.
            Dim vZ As Double = (equRadius * Datum.rMinor ^ 2 / Datum.rMajor ^ 2 + Height) * Math.Sin(Latitude)

            Return New GeoCoordECEF(vX, vY, vZ)
        End Function

        Public Function ToGeoCoordUTM(ByVal Datum As XsdDatums.datumType) As GeoCoordUTM
            ' De coordonnées géographiques en coordonnées cartésiennes
            Dim utmMeters As CartMeters

            Dim ZoneHoriz As Integer
            Dim ZoneNS As Char

            Dim increment As Integer = 6

            ' Counts the whole six-degree bands between the Greenwich meridian and the point, with
            ' the sign dropped. The hemisphere is restored by the comparison below.
            Dim numberOrigin As Integer = Math.Abs(CInt(Truncate(RadToDeg(Longitude) / increment)))

            ' East of Greenwich the zone is 30 + n + 1, and otherwise it is 30 - n. For example,
            ' 2.35 degrees east gives n = 0 and zone 31. A longitude of exactly 0 is not greater
            ' than 0, so it falls in zone 30.
            ZoneHoriz = CInt(IIf(Longitude > 0, Int(180 / increment) + numberOrigin + 1, Int(180 / increment) - numberOrigin))
            ZoneNS = CChar(IIf(Latitude >= 0, "N", "S"))

            Dim sysCoordUTM As New XsdMap.projType
            sysCoordUTM.name = "Transverse Mercator"

            sysCoordUTM.falseEasting = 500000
            ' The southern hemisphere gets a ten-million-metre false northing so that northings
            ' stay positive, and GeoCoordUTM.ToGeoCoordRad must choose the same value from ZoneNS.
            sysCoordUTM.falseNorthing = CInt(IIf(Latitude >= 0, 0, 10000000))

            sysCoordUTM.scaleX = 0.9996D
            sysCoordUTM.scaleY = 0.9996D
            sysCoordUTM.centerLat = 0

            ' Meridian Central
            sysCoordUTM.centerLon = CDec((ZoneHoriz - Int(180 / increment) - 1) * increment + Int(increment / 2))

            ' Conversion sur ellipsodïde (Datum est ellipsoïde)
            utmMeters = ProjectionForward(Datum, sysCoordUTM)

            ' The zone and hemisphere letter travel with the metres, because the inverse needs
            ' them to rebuild the central meridian and false northing.
            Return New GeoCoordUTM(ZoneHoriz, ZoneNS, utmMeters.X, utmMeters.Y, utmMeters.Z)
        End Function

        Public Function ProjectionForward(ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters

            ' The match is on the exact name string, and any other name throws. Names added here
            ' also need a matching case in CartMeters.ProjectionInverse.
            Select Case Projection.name
                Case "Albers Conical Equal Area"
                    Return PjAlbersConicalEqualArea.AlbersConicalEqualAreaFor(Me, Datum, Projection)

                Case "Lambert Conformal Conic"
                    Return PjLambertConformalConic.LambertConformalConicFor(Me, Datum, Projection)

                Case "Lambert Conformal Conic 2SP"
                    Return PjLambertConformalConic2SP.LambertConformalConic2SPFor(Me, Datum, Projection)

                Case "Longitude/Latitude"
                    Return PjLongitudeLatitude.LongitudeLatitudeFor(Me, Datum, Projection)

                Case "Mercator"
                    Return PjMercator.MercatorFor(Me, Datum, Projection)

                Case "Oblique Mercator"
                    Return PjObliqueMercator.ObliqueMercatorFor(Me, Datum, Projection)

                Case "Orthographic"
                    Return PjOrthographic.OrthographicFor(Me, Datum, Projection)

                Case "Transverse Mercator"
                    Return PjTransverseMercator.TransverseMercatorFor(Me, Datum, Projection)

                Case "Cassini"
                    Return PjCassiniSoldner.CassiniSoldnerFor(Me, Datum, Projection)

                Case Else
                    Throw New System.Exception(My.Resources.Messages.InvProjName)

            End Select

        End Function

    End Class

    <Serializable()> Public Class GeoCoordECEF
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(ByVal lX As Double, ByVal lY As Double, ByVal lZ As Double)
            X = lX
            Y = lY
            Z = lZ
        End Sub

        Public Function ToGeoCoordRad(ByVal Datum As XsdDatums.datumType) As GeoCoordRad
            ' à partir des coordonnées cartésiennes, on exprime les coordonnées géographiques L1, 9.7

            'Constantes du problème
            Dim eccentricity2 As Double = Datum.eccentricity ^ 2
            ' Squared second eccentricity, used to correct the latitude estimate in a single
            ' non-iterative step.
            Dim eccentricitySec2 As Double = Datum.eccentricitySec ^ 2

            Dim Longitude, Latitude, Height As Double
            Dim Theta As Double
            Dim equRadius As Double
            Dim p As Double = Math.Sqrt(X ^ 2 + Y ^ 2)

            ' Auxiliary angle from the Z-to-horizontal-distance ratio, scaled by the axis ratio.
            ' It serves as the starting estimate for the latitude formula below.
            Theta = Math.Atan(Z * Datum.rMajor / (p * Datum.rMinor))

            'Calcul de Latitude
            Latitude = Math.Atan((Z + eccentricitySec2 * Datum.rMinor * Math.Sin(Theta) ^ 3) /
                                 (p - eccentricity2 * Datum.rMajor * Math.Cos(Theta) ^ 3))
            'Calcul de longitude
            Longitude = Math.Atan2(Y, X)

            'Calcul de la hauteur
            equRadius = Datum.rMajor / Math.Sqrt(1 - eccentricity2 * Math.Sin(Latitude) ^ 2)
            ' The height is the horizontal distance projected along the normal, minus the prime
            ' vertical radius at the computed latitude.
            Height = p / Math.Cos(Latitude) - equRadius

            Return New GeoCoordRad(Longitude, Latitude, Height)
        End Function

        Public Function ConvDatum(ByVal FromDatum As XsdDatums.datumType, ByVal ToDatum As XsdDatums.datumType) As GeoCoordECEF
            ' Conversion des coordonées cartésiennes locales d'un datum à l'autre
            Dim rotationX, rotationY, rotationZ As Double
            Dim UXD1, UYD1, UZD1 As Double 'Coordonnées X, Y et Z du point d'origine sur le datum Datum 1
            Dim UXD0, UYD0, UZD0 As Double 'Coordonnées X,Y et Z du point de destination sur le datum Datum 0
            Dim scalingE As Double

            ' The datum scaling is in parts per million, so a scaling of 2 gives a factor of
            ' 1.000002.
            scalingE = (1.0# + FromDatum.scaling / 1000000.0#)
            ' Rotations are first converted from degrees to radians and then divided by
            ' App.cSecsXGr. The products below treat them as small angles, with no sines or
            ' cosines.
            rotationX = FromDatum.rotationX * Math.PI / 180.0# / App.cSecsXGr
            rotationY = FromDatum.rotationY * Math.PI / 180.0# / App.cSecsXGr
            rotationZ = FromDatum.rotationZ * Math.PI / 180.0# / App.cSecsXGr

            ' First stage: applies FromDatum's shift, rotation and scale to move the point into
            ' the common intermediate frame.
            UXD1 = scalingE * (X + Z * rotationY - Y * rotationZ) + FromDatum.centerX
            UYD1 = scalingE * (Y + X * rotationZ - Z * rotationX) + FromDatum.centerY
            UZD1 = scalingE * (Z + Y * rotationX - X * rotationY) + FromDatum.centerZ

            ' Passage du datum à WGS84
            scalingE = (1.0# - ToDatum.scaling / 1000000.0#)
            rotationX = ToDatum.rotationX * Math.PI / 180.0# / App.cSecsXGr
            rotationY = ToDatum.rotationY * Math.PI / 180.0# / App.cSecsXGr
            rotationZ = ToDatum.rotationZ * Math.PI / 180.0# / App.cSecsXGr

            ' The rotation terms carry the opposite signs to the first stage, and the centre
            ' offset is subtracted rather than added.
            UXD0 = scalingE * (UXD1 - UZD1 * rotationY + UYD1 * rotationZ) - ToDatum.centerX
            UYD0 = scalingE * (UYD1 - UXD1 * rotationZ + UZD1 * rotationX) - ToDatum.centerY
            UZD0 = scalingE * (UZD1 - UYD1 * rotationX + UXD1 * rotationY) - ToDatum.centerZ

            Return New GeoCoordECEF(UXD0, UYD0, UZD0)
        End Function

    End Class

    <Serializable()> Public Class GeoCoordUTM
        Public Zone As Integer
        Public ZoneNS As Char
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(ByVal lZone As Integer, ByVal lZoneNS As Char, ByVal lX As Double, ByVal lY As Double, Optional ByVal lZ As Double = 0.0)
            Zone = lZone
            ZoneNS = lZoneNS
            X = lX
            Y = lY
            Z = lZ
        End Sub

        Public Function ToGeoCoordRad(ByVal Datum As XsdDatums.datumType) As GeoCoordRad
            Dim CartMeters As CartMeters
            Dim sysCoordUTM As New XsdMap.projType

            Dim increment As Integer = 6

            sysCoordUTM.name = "Transverse Mercator"
            sysCoordUTM.falseEasting = 500000
            ' Only an uppercase "N" selects a false northing of zero. Any other character,
            ' including "n", is treated as southern.
            sysCoordUTM.falseNorthing = CInt(IIf(CStr(ZoneNS) = "N", 0, 10000000))

            sysCoordUTM.scaleX = 0.9996D
            sysCoordUTM.scaleY = 0.9996D
            sysCoordUTM.centerLat = 0

            ' Meridian Central
            sysCoordUTM.centerLon = CDec((Zone - Int(180 / increment) - 1) * increment + Int(increment / 2))

            ' Conversion to GeoCoordRad
            CartMeters = New CartMeters(X, Y, Z)
            ' The stored Z is passed along unchanged for the inverse projection routine to use.
            Return CartMeters.ProjectionInverse(Datum, sysCoordUTM)
        End Function

    End Class

    <Serializable()> Public Class CartMeters
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(ByVal lX As Double, ByVal lY As Double, Optional ByVal lZ As Double = 0.0)
            X = lX
            Y = lY
            Z = lZ
        End Sub

        Public Function ProjectionInverse(ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad

            ' The nine names here match ProjectionForward's list, so any projection usable forward
            ' can also be inverted. An unrecognised name raises the same error.
            Select Case Projection.name
                Case "Albers Conical Equal Area"
                    Return PjAlbersConicalEqualArea.AlbersConicalEqualAreaInv(Me, Datum, Projection)

                Case "Lambert Conformal Conic"
                    Return PjLambertConformalConic.LambertConformalConicInv(Me, Datum, Projection)

                Case "Lambert Conformal Conic 2SP"
                    Return PjLambertConformalConic2SP.LambertConformalConic2SPInv(Me, Datum, Projection)

                Case "Longitude/Latitude"
                    Return PjLongitudeLatitude.LongitudeLatitudeInv(Me, Datum, Projection)

                Case "Oblique Mercator"
                    Return PjObliqueMercator.ObliqueMercatorInv(Me, Datum, Projection)

                Case "Mercator"
                    Return PjMercator.MercatorInv(Me, Datum, Projection)

                Case "Orthographic"
                    Return PjOrthographic.OrthographicInv(Me, Datum, Projection)

                Case "Transverse Mercator"
                    Return PjTransverseMercator.TransverseMercatorInv(Me, Datum, Projection)

                Case "Cassini"
                    Return PjCassiniSoldner.CassiniSoldnerInv(Me, Datum, Projection)

                Case Else
                    Throw New System.Exception(My.Resources.Messages.InvProjName)
            End Select

        End Function

    End Class

#End Region
End Module
