' Converts between geodetic coordinates in radians and a Lambert conformal conic projection
' defined by two standard parallels and an origin latitude. Both functions derive the cone
' constant n from m and t at the two standard parallels, the constant El from the first parallel,
' and the origin radius from t at centerLat. The forward function then places the point by radius
' and angle about the cone apex, while the inverse undoes that and iterates for latitude. False
' easting and northing are added forward and removed first in the inverse, radii carry scaleY, and
' any NaN result or exception returns Nothing.
Imports System.math

Public Module PjLambertConformalConic2SP

#Region "Lambert 2 std parallels"

    ''' <summary>
    ''' Convert geodetic coordinates to Lambert Conformal Conic cartesian coordinates 
    ''' </summary>
    Public Function LambertConformalConic2SPFor(ByVal GeoPoint As Coordinates.GeoCoordRad, ByVal datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        Try

            Const r90 As Double = Math.PI / 2
            Const r45 As Double = Math.PI / 4

            Dim centerLon, centerLat, stdLat1, stdLat2, e2, t1, t2, t3, t4, n As Double
            Dim m1, m2, m3, El, a1, a2 As Double
            Dim dLon, X, Y, Z As Double

            ' convert user input units (degrees) into SI units (RADIANS)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            stdLat1 = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            stdLat2 = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            ' As in the single-parallel form, the pole on the far side from the origin latitude is
            ' rejected, because its t value, and so its radius, is unbounded.
            If decimal.Compare(Projection.centerLat, 0) > 0 And (GeoPoint.Latitude = -r90) Then Return Nothing
            If decimal.Compare(Projection.centerLat, 0) < 0 And (GeoPoint.Latitude = r90) Then Return Nothing

            ' convert geodetic coordinates (given in radians) into projection coordinates (given in meters or feet)
            e2 = datum.eccentricity ^ 2
            m1 = Math.Cos(centerLat) / (1 - (e2 * Math.Sin(centerLat) ^ 2)) ^ 0.5
            m2 = Math.Cos(stdLat1) / (1 - (e2 * Math.Sin(stdLat1) ^ 2)) ^ 0.5
            m3 = Math.Cos(stdLat2) / (1 - (e2 * Math.Sin(stdLat2) ^ 2)) ^ 0.5

            t1 = Math.Tan(r45 - GeoPoint.Latitude / 2) / (((1 - datum.eccentricity * Math.Sin(GeoPoint.Latitude)) / _
                        (1 + datum.eccentricity * Math.Sin(GeoPoint.Latitude))) ^ (datum.eccentricity / 2))
            t2 = Math.Tan(r45 - centerLat / 2) / (((1 - datum.eccentricity * Math.Sin(centerLat)) / _
                        (1 + datum.eccentricity * Math.Sin(centerLat))) ^ (datum.eccentricity / 2))
            t3 = Math.Tan(r45 - stdLat1 / 2) / (((1 - datum.eccentricity * Math.Sin(stdLat1)) / _
                        (1 + datum.eccentricity * Math.Sin(stdLat1))) ^ (datum.eccentricity / 2))
            t4 = Math.Tan(r45 - stdLat2 / 2) / (((1 - datum.eccentricity * Math.Sin(stdLat2)) / _
                        (1 + datum.eccentricity * Math.Sin(stdLat2))) ^ (datum.eccentricity / 2))

            ' n is the difference of the logs of m over the difference of the logs of t between
            ' the two standard parallels. Equal parallels make both differences 0, so n is NaN and
            ' the result is Nothing.
            n = (Math.Log(m2) - Math.Log(m3)) / (Math.Log(t3) - Math.Log(t4))

            El = m2 / (n * (t3 ^ n))
            ' a1 is the radius of the point's parallel and a2 that of the origin parallel. A point
            ' at the origin latitude on the central meridian gives X 0 and Y 0 before the false
            ' values.
            a1 = datum.rMajor * El * (t1 ^ n) * Projection.scaleY
            a2 = datum.rMajor * El * (t2 ^ n) * Projection.scaleY

            ' IEEERemainder wraps the longitude difference into the range -pi to pi, so 3pi/2
            ' becomes -pi/2 before it is multiplied by n.
            dLon = n * Math.IEEERemainder(GeoPoint.Longitude - centerLon, 2 * Math.PI)

            X = a1 * Math.Sin(dLon)
            Y = a2 - (a1 * Math.Cos(dLon))

            Z = GeoPoint.Height

            ' add false values 
            X += Convert.ToDouble(Projection.falseEasting)
            Y += Convert.ToDouble(Projection.falseNorthing)

            If Double.IsNaN(X) Or Double.IsNaN(Y) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New Coordinates.CartMeters(X, Y, Z)
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Convert Lambert Conformal Conic projection cartesian Easting, Northing and Height 
    ''' coordinates to geodetic Longitude, Latitude and Height coordinates.
    ''' </summary>
    Public Function LambertConformalConic2SPInv(ByVal CartPoint As Coordinates.CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            Const r90 As Double = math.PI / 2
            Const r45 As Double = math.PI / 4

            Dim centerLon, centerLat, stdLat1, stdLat2, e2 As Double
            Dim m1, m2, m3, El, a1, X, Y, tanLon, rho As Double
            Dim GLat, GLon, Z, NewGlLat, TestGlLat As Double
            Dim n, t2, t3, t4 As Double


            ' convert user input units (degrees) into SI units (RADIANS)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            stdLat1 = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            stdLat2 = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            'convert projection coordinates (given in meters or feet) into geodetic coordinates (in radians)
            X = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            Y = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)

            e2 = Datum.eccentricity ^ 2
            m1 = Math.Cos(centerLat) / (1 - (e2 * Math.Sin(centerLat) ^ 2)) ^ 0.5
            m2 = Math.Cos(stdLat1) / (1 - (e2 * Math.Sin(stdLat1) ^ 2)) ^ 0.5
            m3 = Math.Cos(stdLat2) / (1 - (e2 * Math.Sin(stdLat2) ^ 2)) ^ 0.5

            t2 = Math.Tan(r45 - centerLat / 2) / (((1 - Datum.eccentricity * Math.Sin(centerLat)) / (1 + Datum.eccentricity * Math.Sin(centerLat))) ^ (Datum.eccentricity / 2))
            t3 = Math.Tan(r45 - stdLat1 / 2) / (((1 - Datum.eccentricity * Math.Sin(stdLat1)) / (1 + Datum.eccentricity * Math.Sin(stdLat1))) ^ (Datum.eccentricity / 2))
            t4 = Math.Tan(r45 - stdLat2 / 2) / (((1 - Datum.eccentricity * Math.Sin(stdLat2)) / (1 + Datum.eccentricity * Math.Sin(stdLat2))) ^ (Datum.eccentricity / 2))

            n = (Math.Log(m2) - Math.Log(m3)) / (Math.Log(t3) - Math.Log(t4))
            El = m2 / (n * (t3 ^ n))

            ' Here a1 is the origin radius, not the point radius as in the forward function.
            a1 = Datum.rMajor * El * (t2 ^ n) * projection.scaleY


            rho = ((X ^ 2) + (a1 - Y) ^ 2) ^ 0.5
            ' With parallels in the southern hemisphere, n and El are negative; giving rho the
            ' sign of n keeps the ratio raised to 1/n positive.
            If System.Math.Sign(rho) <> System.Math.Sign(n) Then
                rho = -rho
            End If

            ' t3 is reused for the point's t value. It may be overwritten only after n and El,
            ' which depend on the first standard parallel's t, have been computed.
            t3 = (rho / (Datum.rMajor * projection.scaleY * El)) ^ (1 / n)
            tanLon = Math.Atan(X / (a1 - Y))

            GLon = ((tanLon / n) + centerLon)

            ' The spherical latitude from t starts a fixed-point loop that reapplies the
            ' eccentricity factor at each estimate. The loop stops on exact equality or after 101
            ' passes; if it never settles, the last estimate is returned.
            TestGlLat = r90 - 2 * Math.Atan(t3)
            NewGlLat = Double.MaxValue

            For ctr As Integer = 0 To 100
                NewGlLat = r90 - 2 * Math.Atan(t3 * (((1 - Datum.eccentricity * Math.Sin(TestGlLat)) / (1 + Datum.eccentricity * Math.Sin(TestGlLat))) ^ (Datum.eccentricity / 2)))
                If TestGlLat = NewGlLat Then Exit For
                TestGlLat = NewGlLat
            Next

            GLat = NewGlLat

            Z = CartPoint.Z

            If Double.IsNaN(GLat) Or Double.IsNaN(GLon) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New Coordinates.GeoCoordRad(GLon, GLat, Z)
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Module
