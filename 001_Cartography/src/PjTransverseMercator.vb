' Converts between geographic radians and grid meters with the ellipsoidal transverse Mercator
' series, using separate x and y scale factors. TransverseMercatorFor expands in powers of the
' longitude offset times the cosine of latitude and adds the meridian arc length measured from the
' centre latitude. TransverseMercatorInv turns the northing back into an arc length and finds a
' footprint latitude from it. It then corrects latitude and longitude with series in the scaled
' easting. Both evaluate the same meridian-arc series at the centre latitude, so an edit there
' belongs in each. No state is kept, height passes through, and NaN or an exception gives Nothing.
Imports Cartography.Coordinates
Public Module PjTransverseMercator
#Region " Transverse Mercator Projection For "

    '------------------------------------------------------------------------------
    ' Transverse  Mercator Projection For
    '            Purpose:  calculates coordinates on a rectangular grid for
    '                      given input longitude and latitude values.
    '------------------------------------------------------------------------------
    Public Function TransverseMercatorFor(ByVal GeoPoint As GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters ' 2.57
        Try

            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.33
            Dim EccSq As Double = Datum.eccentricity ^ 2
            ' 2.33
            Dim EccPrimeSq As Double = Datum.eccentricitySec ^ 2

            ' 2.33
            Dim nu As Double = Datum.rMajor / Math.Sqrt(1 - EccSq * Math.Sin(GeoPoint.Latitude) ^ 2)
            ' 2.33
            Dim T As Double = Math.Tan(GeoPoint.Latitude) ^ 2

            ' 2.33
            Dim C As Double = EccPrimeSq * Math.Cos(GeoPoint.Latitude) ^ 2

            ' 2.33
            Dim A As Double = AdjustRad(GeoPoint.Longitude - LongZero, Math.PI) * Math.Cos(GeoPoint.Latitude)

            ' 2.56
            Dim M As Double = Datum.rMajor * ((1 - EccSq / 4 - 3 * EccSq ^ 2 / 64 - 5 * EccSq ^ 3 / 256) * GeoPoint.Latitude - (3 * EccSq / 8 + 3 * EccSq ^ 2 / 32 + 45 * EccSq ^ 3 / 1024) * Math.Sin(2 * GeoPoint.Latitude) + (15 * EccSq ^ 2 / 256 + 45 * EccSq ^ 3 / 1024) * Math.Sin(4.0 * GeoPoint.Latitude) - 35 * EccSq ^ 3 / 3072 * Math.Sin(6.0 * GeoPoint.Latitude))


            ' M0_ uses the same arc series as M but at the centre latitude, so M - M0_ is the arc
            ' from the centre latitude to the point. Both are 0 for a latitude of 0, since every
            ' term holds the latitude or the Sin of a multiple of it.
            Dim M0_ As Double = Datum.rMajor * ((1 - EccSq / 4 - 3 * EccSq ^ 2 / 64 - 5 * EccSq ^ 3 / 256) * LatitudeZero - (3 * EccSq / 8 + 3 * EccSq ^ 2 / 32 + 45 * EccSq ^ 3 / 1024) * Math.Sin(2 * LatitudeZero) + (15 * EccSq ^ 2 / 256 + 45 * EccSq ^ 3 / 1024) * Math.Sin(4.0 * LatitudeZero) - 35 * EccSq ^ 3 / 3072 * Math.Sin(6.0 * LatitudeZero))

            ' 2.33
            Dim XPrime As Double = A + (1 - T + C) * A ^ 3 / 6 + (5 - 18 * T + T ^ 2 + 72 * C - 58 * EccPrimeSq) * A ^ 5 / 120

            ' XPrime is multiplied by scaleX and nu here, and TransverseMercatorInv divides
            ' Easting by NU1 * scaleX to undo it. On the central meridian A is 0, so XPrime is 0
            ' and X is the false easting.
            XPrime = CDbl(Projection.scaleX) * XPrime * nu


            ' 2.33
            Dim YPrime As Double = ((A ^ 2) / 2) + ((5 - T + 9 * C + 4 * C ^ 2) * (A ^ 4)) / 24 + ((61 - 58 * T + T ^ 2 + 600 * C - 330 * EccPrimeSq) * (A ^ 6)) / 720

            ' When A is 0, this leaves scaleY * (M - M0_). For a point on the equator with centre
            ' latitude 0, Y is then just the false northing.
            YPrime = CDbl(Projection.scaleY) * (M - M0_ + nu * Math.Tan(GeoPoint.Latitude) * YPrime)


            ' 2.78
            Dim X As Double = XPrime + CDbl(Projection.falseEasting)

            Dim Y As Double = YPrime + CDbl(Projection.falseNorthing)

            Dim Z As Double = GeoPoint.Height
            ' 2.8d
            If Double.IsNaN(X) Or Double.IsNaN(Y) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New CartMeters(X, Y, Z)
            End If


        Catch ex As System.Exception
            Return Nothing
        End Try

    End Function

#End Region

#Region " Transverse Mercator Projection Inv "

    '------------------------------------------------------------------------------
    ' Transverse Mercator Projection Inv
    '            Purpose:  calculates longitude and latitude values for input
    '                      coordinates on a rectangular grid.
    '------------------------------------------------------------------------------
    Public Function TransverseMercatorInv(ByVal CartPoint As CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad
        Try

            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.59
            Dim Easting As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim Northing As Double = CartPoint.Y - CDbl(Projection.falseNorthing)


            Dim EccSq As Double = Datum.eccentricity ^ 2
            Dim EccPrimeSq As Double = Datum.eccentricitySec ^ 2

            ' 2.56
            Dim M0_ As Double = Datum.rMajor * ((1 - EccSq / 4 - 3 * EccSq ^ 2 / 64 - 5 * EccSq ^ 3 / 256) * LatitudeZero - (3 * EccSq / 8 + 3 * EccSq ^ 2 / 32 + 45 * EccSq ^ 3 / 1024) * Math.Sin(2 * LatitudeZero) + (15 * EccSq ^ 2 / 256 + 45 * EccSq ^ 3 / 1024) * Math.Sin(4.0 * LatitudeZero) - 35 * EccSq ^ 3 / 3072 * Math.Sin(6.0 * LatitudeZero))


            ' Dividing by scaleY undoes the factor applied in TransverseMercatorFor and gives the
            ' arc length from the equator. With centre latitude 0 and Northing 0, M, MU and
            ' FOOTPRINT_LAT are all 0.
            Dim M As Double = M0_ + Northing / CDbl(Projection.scaleY)



            ' MU divides M by rMajor times the leading coefficient of the arc series, the same
            ' coefficient that multiplies the latitude in M0_.
            Dim MU As Double = M / (Datum.rMajor * (1 - EccSq / 4.0 - 3 * EccSq * EccSq / 64.0 - 5 * EccSq * EccSq * EccSq / 256.0))


            ' ET1 and its four coefficients depend only on the eccentricity. With eccentricity 0,
            ' ET1 and every coefficient are 0 and FOOTPRINT_LAT equals MU.
            Dim ET1 As Double = (1 - Math.Sqrt(1 - EccSq)) / (1 + Math.Sqrt(1 - EccSq))

            Dim ETA1 As Double = 3.0 * ET1 / 2.0 - 27.0 * ET1 ^ 3 / 32.0
            Dim ETB1 As Double = 21.0 * ET1 * ET1 / 16.0 - 55.0 * ET1 ^ 4 / 32.0
            Dim ETC1 As Double = 151.0 * ET1 ^ 3 / 96.0
            Dim ETD1 As Double = 1097.0 * ET1 ^ 4 / 512.0

            Dim FOOTPRINT_LAT As Double = MU + ETA1 * Math.Sin(2.0 * MU) + ETB1 * Math.Sin(4.0 * MU) + ETC1 * Math.Sin(6.0 * MU) + ETD1 * Math.Sin(8.0 * MU)

            Dim C1 As Double = EccPrimeSq * Math.Cos(FOOTPRINT_LAT) ^ 2
            Dim T1 As Double = Math.Tan(FOOTPRINT_LAT) ^ 2

            Dim RHO1 As Double = Datum.rMajor * (1 - EccSq) / (1 - EccSq * (Math.Sin(FOOTPRINT_LAT)) ^ 2) ^ 1.5
            Dim NU1 As Double = Datum.rMajor / Math.Sqrt(1 - EccSq * (Math.Sin(FOOTPRINT_LAT)) ^ 2)
            ' DD is the easting offset in units of NU1 with scaleX removed. A zero Easting makes
            ' DD 0, so Latitude is FOOTPRINT_LAT and Longitude becomes AdjustRad of LongZero.
            Dim DD As Double = Easting / (NU1 * CDbl(Projection.scaleX))

            Dim Longitude As Double
            Dim Latitude As Double


            Latitude = FOOTPRINT_LAT - (NU1 * Math.Tan(FOOTPRINT_LAT) / RHO1) * (DD * DD / 2 - _
                (5 + 3 * T1 + 10 * C1 - 4 * C1 * C1 - 9 * EccPrimeSq) * DD ^ 4 / 24 + _
                (61 + 90 * T1 + 298 * C1 + 45 * T1 * T1 - 3 * C1 * C1 - 252 * EccPrimeSq) * DD ^ 6 / 720)

            ' 2.18
            If Math.Abs(Latitude) > Math.PI / 2 Then Return Nothing


            Latitude = AdjustRad(Latitude, Math.PI / 2)

            ' The longitude series is divided by Cos(FOOTPRINT_LAT), so near a pole it grows
            ' quickly. Once it passes Math.PI, the check below answers with Nothing.
            Longitude = (DD - (1 + 2 * T1 + C1) * DD ^ 3 / 6 + (5 - 2 * C1 + 28 * T1 - 3 * C1 * C1 + 8 * EccPrimeSq + 24 * T1 * T1) * DD ^ 5 / 120) / Math.Cos(FOOTPRINT_LAT)


            ' 2.18
            If Math.Abs(Longitude) > Math.PI Then Return Nothing

            ' LongZero is added back only after the range check, mirroring its subtraction inside
            ' A in TransverseMercatorFor.
            Longitude = AdjustRad(Longitude + LongZero, Math.PI)

            Dim Height As Double = CartPoint.Z
            ' 2.8g
            If Double.IsNaN(Latitude) Or Double.IsNaN(Longitude) Or Double.IsNaN(Height) Then
                Return Nothing
            Else
                Return New GeoCoordRad(Longitude, Latitude, Height)
            End If

        Catch ex As System.Exception
            Return Nothing
        End Try

    End Function

#End Region


End Module
