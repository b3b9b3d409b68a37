' Converts between geographic radians and grid meters as an orthographic view of a sphere of
' radius rMajor centred on the projection's centre point, so only the facing hemisphere has grid
' coordinates. OrthographicFor computes the cosine of the angular distance from the centre to
' decide visibility before projecting. OrthographicInv turns the grid distance from the false
' origin into that angle, then recovers latitude and longitude, with separate handling when the
' centre is at a pole. Neither keeps state; height passes through, and NaN or an exception gives
' Nothing.
Imports Cartography.Coordinates
Public Module PjOrthographic
#Region " Orthographic Projection For "

    '------------------------------------------------------------------------------
    ' Orthographic Projection For
    '            Purpose:  uses the input latitude and longitude values to
    '                      calculate coordinates on a rectangular grid.
    '------------------------------------------------------------------------------
    Public Function OrthographicFor(ByVal GeoPoint As GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters
        Try


            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            Dim DeltaLon As Double = AdjustRad(GeoPoint.Longitude - LongZero, Math.PI)

            Dim SinLATX As Double = Math.Sin(GeoPoint.Latitude)
            Dim CosLATX As Double = Math.Cos(GeoPoint.Latitude)
            ' SinLat0 and CosLat0 are taken from LatitudeZero, the centre latitude.
            Dim SinLat0 As Double = Math.Sin(LatitudeZero)
            Dim CosLat0 As Double = Math.Cos(LatitudeZero)
            Dim CosDELX As Double = Math.Cos(DeltaLon)

            ' Zee is the cosine of the angular distance from the centre. For centre (0, 0), a
            ' point on the equator with DeltaLon Math.PI / 2 gives Zee near 0 and X = rMajor,
            ' while DeltaLon Math.PI gives Zee -1 and the point is rejected.
            Dim Zee As Double = SinLat0 * SinLATX + CosLat0 * CosLATX * CosDELX

            ' 2.8
            If Not (Zee > 0 Or Math.Abs(Zee) <= 1.0E-10) Then Return Nothing

            ' The test above returns Nothing when Zee is below -1e-10 or NaN. Points up to that
            ' tolerance past the horizon still project.
            Dim X As Double = Datum.rMajor * CosLATX * Math.Sin(DeltaLon)

            ' When DeltaLon is 0 and the point is the centre itself, both X and Y are 0 before the
            ' false offsets are added.
            Dim Y As Double = Datum.rMajor * (CosLat0 * SinLATX - SinLat0 * CosLATX * CosDELX)

            Dim Z As Double = GeoPoint.Height

            X = X + CDbl(Projection.falseEasting)
            Y = Y + CDbl(Projection.falseNorthing)

            ' 2.8g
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

#Region " Orthographic Projection Inv "


    '------------------------------------------------------------------------------
    ' Orthographic Projection Inv
    '            Purpose:  uses the input rectangular coordinates to calculate
    '                      longitude and latitude values.
    '------------------------------------------------------------------------------
    Public Function OrthographicInv(ByVal CartPoint As CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad

        Try

            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.59
            Dim Easting As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim Northing As Double = CartPoint.Y - CDbl(Projection.falseNorthing)


            ' AbsX is the grid distance from the false origin. Anything further than rMajor + 1e-7
            ' lies outside the projected disc and gives Nothing; for example, 6378138 m when
            ' rMajor is 6378137.
            Dim AbsX As Double = Math.Sqrt(Easting ^ 2 + Northing ^ 2)
            ' 2.28
            If AbsX > Datum.rMajor + 0.0000001 Then Return Nothing

            ' 2.28
            Dim Z As Double = Asinz(AbsX / Datum.rMajor)


            Dim SinLat0 As Double = Math.Sin(LatitudeZero)
            Dim CosLat0 As Double = Math.Cos(LatitudeZero)

            Dim SinZee As Double = Math.Sin(Z)
            Dim CosZee As Double = Math.Cos(Z)


            ' Longitude starts as LongZero and keeps that value whenever neither branch below
            ' assigns it.
            Dim Longitude As Double = LongZero

            Dim Latitude As Double

            ' At the centre AbsX is 0, so the centre latitude is taken directly; this avoids the
            ' division by AbsX in the general formula.
            If Math.Abs(AbsX) <= 1.0E-10 Then
                Latitude = LatitudeZero
            Else
                Latitude = Asinz(CosZee * SinLat0 + (Northing * SinZee * CosLat0 / AbsX))
            End If

            ' 2.8
            Dim delY As Double = Math.Abs(LatitudeZero) - Math.PI / 2

            ' Here delY measures how far the centre latitude is from a pole. Within 1e-10 the
            ' centre counts as polar, and longitude comes from the direction of (Easting,
            ' Northing) alone, with the argument order chosen by hemisphere.
            If Math.Abs(delY) <= 1.0E-10 Then
                '2.28
                If LatitudeZero >= 0 Then
                    Longitude = AdjustRad(LongZero + Math.Atan2(Easting, -Northing), Math.PI)
                Else
                    Longitude = AdjustRad(LongZero - Math.Atan2(-Easting, Northing), Math.PI)
                End If
            End If

            ' delY is reused from here on as the denominator term of the general longitude
            ' formula. This assignment has to stay after the polar test, which needs the earlier
            ' value.
            delY = CosZee - SinLat0 * Math.Sin(Latitude)

            ' Atan2 copes with a zero second argument. The update is skipped in the polar aspect, or
            ' when both delY and Easting are within 1e-10 of zero, which keeps the earlier longitude.
            If Math.Abs(Math.Abs(LatitudeZero) - Math.PI / 2) > 1.0E-10 And ((Math.Abs(delY) >= 1.0E-10) Or (Math.Abs(Easting) >= 1.0E-10)) Then
                ' 2.22
                Longitude = AdjustRad(LongZero + Math.Atan2(Easting * SinZee * CosLat0, delY * AbsX), Math.PI)
            End If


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
