' Converts between geodetic coordinates in radians and a Lambert conformal conic projection whose
' single standard parallel is the origin latitude, so the cone constant n is just the sine of
' centerLat. The forward function computes the radii of the point's parallel and of the origin
' parallel, then places the point by its angle about the cone apex. The inverse reverses this and
' solves for latitude by fixed-point iteration. Both functions apply the false easting and
' northing, scale radii by scaleY, and return Nothing on NaN results or any exception.
Imports System.math

Public Module PjLambertConformalConic

#Region "Lambert standard"

    ''' <summary>
    ''' Convert geodetic coordinates to Lambert Conformal Conic cartesian coordinates 
    ''' </summary>
    Public Function LambertConformalConicFor(ByVal GeoPoint As Coordinates.GeoCoordRad, ByVal datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        Try

            Const r90 As Double = Math.PI / 2
            Const r45 As Double = Math.PI / 4

            Dim centerLon, centerLat, stdLat, stdLat2, e2, t1, t2, n, k As Double
            Dim Y2, X2 As Double
            Dim A, E, S2, El As Double
            Dim Northing, Z As Double

            ' convert user input units (degrees) into SI units (radians)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            stdLat = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            stdLat2 = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            ' The pole opposite the origin's hemisphere has an unbounded radius, so it is rejected
            ' before the math. A centerLat of exactly 0 gives n = 0, an infinite El and a NaN
            ' easting, which also ends in Nothing.
            If decimal.Compare(Projection.centerLat, 0) > 0 And (GeoPoint.Latitude = -r90) Then Return Nothing
            If decimal.Compare(Projection.centerLat, 0) < 0 And (GeoPoint.Latitude = r90) Then Return Nothing

            ' convert geodetic coordinates (given in radians) into projection coordinates (given in meters or feet)
            A = Math.Cos(centerLat)
            e2 = datum.eccentricity ^ 2

            ' k is m at the origin latitude; divided by n times t2 raised to n, it gives the cone
            ' constant El.
            k = A / ((1 - e2 * Math.Sin(centerLat) ^ 2) ^ 0.5)

            t1 = Math.Tan(r45 - (GeoPoint.Latitude / 2)) / (((1 - (datum.eccentricity * Math.Sin(GeoPoint.Latitude))) / (1 + (datum.eccentricity * Math.Sin(GeoPoint.Latitude)))) ^ (datum.eccentricity / 2))
            t2 = Math.Tan(r45 - (centerLat / 2)) / (((1 - (datum.eccentricity * Math.Sin(centerLat))) / (1 + (datum.eccentricity * Math.Sin(centerLat)))) ^ (datum.eccentricity / 2))
            n = Math.Sin(centerLat)
            El = k / (n * (t2 ^ n))

            X2 = datum.rMajor * El * (t1 ^ n) * Projection.scaleY
            Y2 = datum.rMajor * El * (t2 ^ n) * Projection.scaleY

            ' IEEERemainder wraps the longitude difference into the range -pi to pi before it is
            ' multiplied by n; for example, a difference of 3pi/2 becomes -pi/2.
            S2 = n * Math.IEEERemainder(GeoPoint.Longitude - centerLon, 2 * Math.PI)
            E = X2 * Math.Sin(S2)
            ' Northing is the origin radius minus the point radius times the cosine of the angle,
            ' so a point on the origin parallel at the central meridian lands on the false origin.
            Northing = Y2 - (X2 * Math.Cos(S2))

            Z = GeoPoint.Height

            ' add false values 
            E += Convert.ToDouble(Projection.falseEasting)
            Northing += Convert.ToDouble(Projection.falseNorthing)

            If Double.IsNaN(E) Or Double.IsNaN(Northing) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New Coordinates.CartMeters(E, Northing, Z)
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Convert Lambert Conformal Conic projection cartesian Easting, Northing and Height 
    ''' coordinates to geodetic Longitude, Latitude and Height coordinates 
    ''' </summary>
    Public Function LambertConformalConicInv(ByVal CartPoint As Coordinates.CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            Const r90 As Double = math.PI / 2
            Const r45 As Double = math.PI / 4

            Dim centerLon, centerLat, stdLat, stdLat2, e2, A, t1, n, k As Double
            Dim Y2, X2, t0 As Double
            Dim Z, El, E, Northing, S2Theta As Double
            Dim GlLat, GLon, NewGlLat, TestGlLat As Double

            ' convert user input units (degrees) into SI units (radians)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            stdLat = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            stdLat2 = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            'convert projection coordinates (given in meters or feet) into geodetic coordinates (in radians)
            E = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            Northing = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)

            A = math.Cos(centerLat)
            e2 = datum.eccentricity ^ 2

            k = A / ((1 - e2 * Math.Sin(centerLat) ^ 2) ^ 0.5)

            t0 = Math.Tan(r45 - (centerLat / 2)) / (((1 - (datum.eccentricity * Math.Sin(centerLat))) / (1 + (datum.eccentricity * Math.Sin(centerLat)))) ^ (datum.eccentricity / 2))

            n = Math.Sin(centerLat)
            El = k / (n * (t0 ^ n))

            Y2 = datum.rMajor * El * (t0 ^ n) * projection.scaleY
            ' Math.Atan returns only (-pi/2, pi/2), and Y2 - Northing = 0 with E = 0 gives NaN.
            S2Theta = Math.Atan(E / (Y2 - Northing))
            X2 = (E ^ 2 + (Y2 - Northing) ^ 2) ^ 0.5

            ' In the southern case n and El are negative. Giving the radius the sign of n keeps
            ' the ratio below positive, so raising it to the fractional power 1/n does not produce
            ' NaN.
            If System.Math.Sign(X2) <> System.Math.Sign(n) Then X2 = -X2

            t1 = ((X2 / (datum.rMajor * projection.scaleY * El)) ^ (1 / n))

            ' GLon is the polar angle divided by n plus the central meridian, with no wrapping
            ' into plus or minus pi.
            GLon = ((S2Theta / n) + centerLon)

            ' The spherical latitude from t1 starts the iteration. Each pass applies the
            ' eccentricity factor at the previous estimate and stops on exact equality or after
            ' 101 passes; the last estimate is used either way.
            TestGlLat = r90 - (2 * Math.Atan(t1))
            NewGlLat = Double.MaxValue

            For ctr As Integer = 0 To 100
                NewGlLat = r90 - (2 * Math.Atan(t1 * ((((1 - datum.eccentricity * math.Sin(TestGlLat)) / (1 + datum.eccentricity * Math.Sin(TestGlLat)))) ^ (datum.eccentricity / 2))))
                If (NewGlLat = TestGlLat) Then Exit For
                TestGlLat = NewGlLat
            Next

            GlLat = NewGlLat
            Z = CartPoint.Z

            If Double.IsNaN(GlLat) Or Double.IsNaN(GLon) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New Coordinates.GeoCoordRad(GLon, GlLat, Z)
            End If

        Catch ex As Exception
            Return Nothing
        End Try


    End Function

#End Region

End Module
