' Converts between geodetic coordinates in radians and Cassini-Soldner easting and northing using
' truncated series. The forward function builds the northing from the meridian arc length to the
' point, minus the arc to the origin latitude, plus correction terms in the longitude offset. The
' inverse recovers a footpoint latitude from that arc and then applies series corrections for the
' easting. Both functions use the same origin arc series, apply scaleX to easting and scaleY to
' northing, and mirror each other's false easting and northing. Both return Nothing on a NaN
' result or any exception.
Imports System.Math

Public Module PjCassiniSoldner

    ''' <summary>
    ''' Convert geodetic coordinates to cartesian coordinates using a direct 
    ''' <b>Cassini-Soldner oblique</b> equations
    ''' </summary>
    Public Function CassiniSoldnerFor(ByVal GeoPoint As Coordinates.GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        Try
            Dim centerLon, centerLat, e2, e1sq As Double
            Dim v, T, C, A, M, Mo As Double
            Dim X, Y, Z As Double

            ' convert user input units (degrees) into SI units (radians)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))

            'convert geodetic coordinates (given in radians) into projection coordinates (given in meters or feet)
            e2 = Datum.eccentricity ^ 2
            e1sq = Datum.eccentricitySec ^ 2

            ' v is the prime-vertical radius of curvature at the point, T the squared tangent and
            ' C the second-eccentricity term. A is the longitude offset from the central meridian
            ' times the cosine of the latitude.
            v = Datum.rMajor / Math.Sqrt(1 - (e2 * Math.Sin(GeoPoint.Latitude) ^ 2))
            T = Math.Tan(GeoPoint.Latitude) ^ 2
            C = e1sq * Math.Cos(GeoPoint.Latitude) ^ 2
            A = Functions.AdjustRad(GeoPoint.Longitude - centerLon, Math.PI) * Math.Cos(GeoPoint.Latitude)
            ' M and Mo are the meridian arc lengths from the equator to the point and to the
            ' origin latitude, using a series truncated after the e2 cubed terms. The inverse
            ' repeats the same Mo expression, so the two must change together.
            M = Datum.rMajor * ((1 - (e2 / 4) - ((3 * e2 ^ 2) / 64) - ((5 * e2 ^ 3) / 256)) * GeoPoint.Latitude - (((3 * e2) / 8) + ((3 * e2 ^ 2) / 32) + ((45 * e2 ^ 3) / 1024)) * Math.Sin(2 * GeoPoint.Latitude) + ((15 * e2 ^ 2) / 256 + (45 * e2 ^ 3) / 1024) * Math.Sin(4 * GeoPoint.Latitude) - ((35 * e2 ^ 3) / 3072) * Math.Sin(6 * GeoPoint.Latitude))
            Mo = Datum.rMajor * ((1 - (e2 / 4) - ((3 * e2 ^ 2) / 64) - ((5 * e2 ^ 3) / 256)) * centerLat - (((3 * e2) / 8) + ((3 * e2 ^ 2) / 32) + ((45 * e2 ^ 3) / 1024)) * Math.Sin(2 * centerLat) + ((15 * e2 ^ 2) / 256 + (45 * e2 ^ 3) / 1024) * Math.Sin(4 * centerLat) - ((35 * e2 ^ 3) / 3072) * Math.Sin(6 * centerLat))
            ' At the origin itself A is 0 and M equals Mo, so X and Y are 0 and the result is just
            ' the false easting and northing.
            X = A - ((T * A ^ 3) / 6) - ((8 - T + 8 * C) * T * A ^ 5) / 120
            X = Projection.scaleX * X * v
            Y = ((A ^ 2) / 2) + (5 - T + 6 * C) * A ^ 4 / 24
            Y = Projection.scaleY * (M - Mo + v * Math.Tan(GeoPoint.Latitude) * Y)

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
    ''' Convert Cassini-Soldner projection cartesian Easting, Northing and Height 
    ''' coordinates to geodetic Longitude, Latitude and Height using an inverse 
    ''' <b>Cassini-Soldner oblique</b> equations 
    ''' </summary>
    Public Function CassiniSoldnerInv(ByVal CartPoint As Coordinates.CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            Dim centerLon, centerLat, e2, e1sq As Double
            Dim e1, J2, J4, J6, J8, phi0, phi1 As Double
            Dim M, Mo, D, e22, T1, R1, N1 As Double
            Dim Lat, Lon, Z As Double

            'convert projection coordinates (in meters or feet) into geodetic coordinates (in radians)
            centerLon = Functions.DegToRad(Convert.ToDouble(Projection.centerLon))
            centerLat = Functions.DegToRad(Convert.ToDouble(Projection.centerLat))

            ' remove false values 
            Dim dX As Double = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            Dim dY As Double = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)

            e2 = Datum.eccentricity ^ 2
            e1sq = Datum.eccentricitySec ^ 2

            Mo = Datum.rMajor * ((1 - (e2 / 4) - ((3 * e2 ^ 2) / 64) - ((5 * e2 ^ 3) / 256)) * centerLat - (((3 * e2) / 8) + ((3 * e2 ^ 2) / 32) + ((45 * e2 ^ 3) / 1024)) * Math.Sin(2 * centerLat) + ((15 * e2 ^ 2) / 256 + (45 * e2 ^ 3) / 1024) * Math.Sin(4 * centerLat) - ((35 * e2 ^ 3) / 3072) * Math.Sin(6 * centerLat))
            ' Dividing the northing offset by scaleY and adding Mo gives the arc length M of the
            ' footpoint latitude.
            M = Mo + (dY) / Projection.scaleY

            ' initial value
            phi0 = M / (Datum.rMajor * (1 - e2 / 4 - 3 * e2 * e2 / 64 - 5 * e2 * e2 * e2 / 256))

            e1 = (1 - Math.Sqrt(1 - e2)) / (1 + Math.Sqrt(1 - e2))    'Rapp's 

            J2 = 3 * e1 / 2 - 27 * e1 ^ 3 / 32
            J4 = 21 * e1 * e1 / 16 - 55 * e1 ^ 4 / 32
            J6 = 151 * e1 ^ 3 / 96
            J8 = 1097 * e1 ^ 4 / 512

            ' phi1 = Footprint Latitude
            phi1 = phi0 + J2 * Math.Sin(2 * phi0) + J4 * Math.Sin(4 * phi0) + J6 * Math.Sin(6 * phi0) + J8 * Math.Sin(8 * phi0)

            e22 = e1sq * Math.Cos(phi1) ^ 2
            T1 = Math.Tan(phi1) ^ 2
            ' 3 / 2 is floating-point division in Visual Basic, so the exponent is 1.5. R1 and N1
            ' are the meridian and prime-vertical radii at the footpoint.
            R1 = Datum.rMajor * (1 - e2) / (1 - e2 * Math.Sin(phi1) ^ 2) ^ (3 / 2)
            N1 = Datum.rMajor / Math.Sqrt(1 - e2 * Math.Sin(phi1) ^ 2)

            ' D is the easting offset expressed in units of the footpoint's prime-vertical radius,
            ' with scaleX removed.
            D = dX / (N1 * Projection.scaleX)


            Lat = phi1 - ((N1 * Math.Tan(phi1)) / R1) * (D * D / 2 - (1 + 3 * T1) * D ^ 4 / 24)
            ' A series latitude beyond plus or minus pi/2 is rejected here rather than wrapped.
            If Math.Abs(Lat) > (Math.PI / 2) Then Return Nothing

            Dim T1D3 As Double = T1 * (D ^ 3) / 3
            Dim T1SqD5_15 As Double = (1 + 3 * T1) * T1 * (D ^ 5) / 15
            Lon = Functions.AdjustRad(centerLon + (D - T1D3 + T1SqD5_15) / Math.Cos(phi1), Math.PI)      ' using a French Gov document

            ' The longitude is wrapped into plus or minus pi, as in the forward function.
            If Math.Abs(Lon) > Math.PI Then Return Nothing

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

End Module
