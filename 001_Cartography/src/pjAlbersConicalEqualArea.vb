' Converts points between geodetic latitude and longitude in radians and Albers equal-area conic
' easting and northing, with one function for each direction. Both functions read the origin and
' the two standard parallels from the projection record in degrees and convert them to radians.
' From the datum's rMajor and eccentricity they derive the cone constant n, the constant q and the
' radius of the origin parallel. The forward function adds the false easting and northing last,
' and the inverse removes them first. Each function returns Nothing instead of throwing, whether
' an exception occurs or any result component is NaN.
Imports System.math

Public Module PjAlbersConicalEqualArea

#Region "Albers"

    ''' <summary>
    ''' Convert geodetic coordinates to Albers Conical Equal Area cartesian coordinates 
    ''' </summary>
    Public Function AlbersConicalEqualAreaFor(ByVal GeoPoint As Coordinates.GeoCoordRad, _
                ByVal datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        Try
            ' see http://www.posc.org/Epicentre.2_2/DataModel/ExamplesofUsage/eu_cs30.html

            Dim centerLon, centerLat, firstStdLat, secondStdLat, e2, qo, qp, q1, q2 As Double
            Dim m1, m2, n, q, rho, rhoo, dLon, X, Y, Z As Double

            ' convert user input units (degrees) into SI units (radians)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            firstStdLat = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            secondStdLat = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            'convert geodetic coordinates (given in radians) into projection coordinates (given in meters or feet)
            e2 = datum.eccentricity ^ 2
            ' Each q term is the same authalic expression taken at a different latitude: the
            ' point, the origin and the two standard parallels. With an eccentricity of 0 the
            ' 1/(2e) factor is infinite and its product with Log(1) is NaN, so a spherical datum
            ' reaches the NaN check and yields Nothing.
            qo = (1 - e2) * ((Math.Sin(GeoPoint.Latitude)) / (1 - e2 * (Math.Sin(GeoPoint.Latitude) ^ 2)) - (1 / (2 * datum.eccentricity)) * Math.Log((1 - datum.eccentricity * Math.Sin(GeoPoint.Latitude)) / (1 + datum.eccentricity * Math.Sin(GeoPoint.Latitude))))
            qp = (1 - e2) * ((Math.Sin(centerLat)) / (1 - e2 * (Math.Sin(centerLat) ^ 2)) - (1 / (2 * datum.eccentricity)) * Math.Log((1 - datum.eccentricity * Math.Sin(centerLat)) / (1 + datum.eccentricity * Math.Sin(centerLat))))
            q1 = (1 - e2) * ((Math.Sin(firstStdLat)) / (1 - e2 * (Math.Sin(firstStdLat) ^ 2)) - (1 / (2 * datum.eccentricity)) * Math.Log((1 - datum.eccentricity * Math.Sin(firstStdLat)) / (1 + datum.eccentricity * Math.Sin(firstStdLat))))
            q2 = (1 - e2) * ((Math.Sin(secondStdLat)) / (1 - e2 * (Math.Sin(secondStdLat) ^ 2)) - (1 / (2 * datum.eccentricity)) * Math.Log((1 - datum.eccentricity * Math.Sin(secondStdLat)) / (1 + datum.eccentricity * Math.Sin(secondStdLat))))
            m1 = Math.Cos(firstStdLat) / (1 - e2 * (Math.Sin(firstStdLat) ^ 2)) ^ 0.5
            m2 = Math.Cos(secondStdLat) / (1 - e2 * (Math.Sin(secondStdLat) ^ 2)) ^ 0.5
            ' n is the cone constant from the two standard parallels. If the parallels are equal,
            ' the numerator and denominator are both 0, n becomes NaN and the function returns
            ' Nothing.
            n = ((m1 ^ 2) - (m2 ^ 2)) / (q2 - q1)
            q = (m1 ^ 2) + (n * q1)
            dLon = n * (GeoPoint.Longitude - centerLon)

            ' rho is the radius of the point's parallel and rhoo the radius of the origin
            ' parallel, both scaled by scaleY only. VB evaluates this left to right as (rMajor *
            ' root) / n * scaleY, so the scale multiplies the quotient.
            rho = datum.rMajor * (q - n * qo) ^ 0.5 / n * Projection.scaleY
            rhoo = datum.rMajor * (q - n * qp) ^ 0.5 / n * Projection.scaleY

            X = rho * Math.Sin(dLon)
            ' Northing is measured from the origin parallel: a point at the origin latitude on the
            ' central meridian gives dLon 0 and rho = rhoo, so X and Y are 0 before the false
            ' values.
            Y = rhoo - rho * Math.Cos(dLon)

            Z = GeoPoint.Height

            ' add false values 
            X += Convert.ToDouble(Projection.falseEasting)
            Y += Convert.ToDouble(Projection.falseNorthing)

            ' Or evaluates all three tests, so any NaN, such as one from the square root of a
            ' negative value, becomes Nothing rather than a coordinate.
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
    ''' Convert Albers Conical Equal Area cartesian (Easting, Northing, Height)
    ''' coordinates to geodetic (Longitude, Latitude, Height) coordinates 
    ''' </summary>
    Public Function AlbersConicalEqualAreaInv(ByVal CartPoint As Coordinates.CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            ' see http://www.posc.org/Epicentre.2_2/DataModel/ExamplesofUsage/eu_cs30.html

            Dim centerLon, centerLat, firstStdLat, secondStdLat, qo, qp, q1 As Double
            Dim e2, m1, m2, n, q, f, q3, rho, rhos As Double
            Dim dE, dN, theta, Lon, Lat, Z As Double

            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))
            firstStdLat = Functions.DegToRad(Convert.ToDouble(Projection.firstStdLat))
            secondStdLat = Functions.DegToRad(Convert.ToDouble(Projection.secondStdLat))

            dE = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            dN = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)

            e2 = Datum.eccentricity ^ 2
            ' The names differ from the forward function: here qo belongs to the origin latitude
            ' and qp and q1 to the first and second standard parallels, so n and q get the same
            ' values as in the forward direction.
            qo = (1 - e2) * ((Math.Sin(centerLat)) / (1 - e2 * (Math.Sin(centerLat) ^ 2)) - (1 / (2 * Datum.eccentricity)) * Math.Log((1 - Datum.eccentricity * Math.Sin(centerLat)) / (1 + Datum.eccentricity * Math.Sin(centerLat))))
            qp = (1 - e2) * ((Math.Sin(firstStdLat)) / (1 - e2 * (Math.Sin(firstStdLat) ^ 2)) - (1 / (2 * Datum.eccentricity)) * Math.Log((1 - Datum.eccentricity * Math.Sin(firstStdLat)) / (1 + Datum.eccentricity * Math.Sin(firstStdLat))))
            q1 = (1 - e2) * ((Math.Sin(secondStdLat)) / (1 - e2 * (Math.Sin(secondStdLat) ^ 2)) - (1 / (2 * Datum.eccentricity)) * Math.Log((1 - Datum.eccentricity * Math.Sin(secondStdLat)) / (1 + Datum.eccentricity * Math.Sin(secondStdLat))))
            m1 = Math.Cos(firstStdLat) / (1 - e2 * (Math.Sin(firstStdLat) ^ 2)) ^ 0.5
            m2 = Math.Cos(secondStdLat) / (1 - e2 * (Math.Sin(secondStdLat) ^ 2)) ^ 0.5
            n = ((m1 ^ 2) - (m2 ^ 2)) / (q1 - qp)
            q = (m1 ^ 2) + (n * qp)
            ' f is the radius of the origin parallel, the same value as rhoo in the forward
            ' function.
            f = Datum.rMajor * (q - n * qo) ^ 0.5 / n * Projection.scaleY

            ' theta and rho are the polar angle and radius of the point about the cone apex, which
            ' lies f above the false origin; rho is divided back by scaleY before it is combined
            ' with rMajor.
            theta = Math.Atan(dE / (f - dN))
            rho = (dE ^ 2 + (f - dN) ^ 2) ^ 0.5 / Projection.scaleY

            q3 = (q - ((rho ^ 2) * (n ^ 2) / (Datum.rMajor ^ 2))) / n
            ' rhos is the authalic latitude, from q3 divided by the q value at the pole; Lat then
            ' converts it to geodetic latitude with a series in e2 truncated after the cubed
            ' terms.
            rhos = Math.Asin(q3 / (1 - ((1 - e2) / (2 * Datum.eccentricity)) * Math.Log((1 - Datum.eccentricity) / (1 + Datum.eccentricity))))

            Lon = (theta / n) + centerLon
            Lat = rhos + ((e2 / 3) + ((31 * (e2 ^ 2)) / 180) + ((517 * (e2 ^ 3)) / 5040)) * Math.Sin(2 * rhos) + ((((23 * (e2 ^ 2)) / 360) + ((251 * (e2 ^ 3)) / 3780)) * Math.Sin(4 * rhos))

            Z = CartPoint.Z

            If Double.IsNaN(Lat) Or Double.IsNaN(Lon) Or Double.IsNaN(Z) Then
                Return Nothing
            Else
                Return New Coordinates.GeoCoordRad(Lon, Lat, Z)
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Module
