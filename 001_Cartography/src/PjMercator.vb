' Converts between geographic radians and grid meters on a Mercator cylinder that allows for the
' datum's eccentricity and has separate x and y scale factors. MercatorFor applies the
' isometric-latitude formula to the latitude measured from the projection's centre latitude.
' MercatorInv recovers that offset with a spherical first guess plus an even-sine series in the
' squared eccentricity, then adds the centre latitude back. Both read every parameter on each call
' and keep no state, so the pair only match when they get the same datum and projection. Height
' passes through, and NaN or an exception yields Nothing.
Imports Cartography.Coordinates
Public Module PjMercator
#Region " Mercator Projection For "

    '------------------------------------------------------------------------------
    ' Symmetric  Mercator Projection For
    '            Purpose:  calculates coordinates on a rectangular grid for
    '                      given input longitude and latitude values.
    '------------------------------------------------------------------------------
    Public Function MercatorFor(ByVal GeoPoint As GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters
        Try


            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            ' LatitudeZero is subtracted before the formula below rather than from the resulting
            ' Y, and MercatorInv adds it back after its series. The two must change together.
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.8b
            Dim DeltaLatitude As Double = AdjustRad(GeoPoint.Latitude - LatitudeZero, Math.PI / 2)

            ' A latitude offset within 1e-10 of either pole is refused: Tan near Math.PI / 2 grows
            ' without bound and the log has no finite value there.
            If Math.Abs(Math.Abs(DeltaLatitude) - Math.PI / 2) < 1.0E-10 Then Return Nothing

            Dim X As Double = (Datum.rMajor * CDbl(Projection.scaleX) * AdjustRad(GeoPoint.Longitude - LongZero, Math.PI))
            ' Worked case with rMajor 6378137, scaleY 1 and eccentricity 0: an offset of Math.PI /
            ' 4 gives 6378137 * ln(tan(3 * Math.PI / 8)) = 6378137 * 0.88137, about 5621521 m. An
            ' offset of 0 gives ln(1) = 0, so Y is just the false northing.
            Dim Y As Double = (Datum.rMajor * CDbl(Projection.scaleY) * Math.Log(Math.Tan(Math.PI / 4 + DeltaLatitude / 2.0) * Math.Pow(((1 - Datum.eccentricity * Math.Sin(DeltaLatitude)) / (1 + Datum.eccentricity * Math.Sin(DeltaLatitude))), (Datum.eccentricity / 2.0))))
            Dim Z As Double = GeoPoint.Height

            X = X + CDbl(Projection.falseEasting)
            Y = Y + CDbl(Projection.falseNorthing)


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

#Region " Mercator Projection Inv "

    '------------------------------------------------------------------------------
    ' Symmetric Mercator Projection Inv
    '            Purpose:  calculates longitude and latitude values for input
    '                      coordinates on a rectangular grid.
    '------------------------------------------------------------------------------
    Public Function MercatorInv(ByVal CartPoint As CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad
        Try


            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.59
            Dim Easting As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim Northing As Double = CartPoint.Y - CDbl(Projection.falseNorthing)


            Dim EccentricitySquare As Double = Datum.eccentricity ^ 2

            ' 2.29 Linear units are assumed to be meters.
            Dim Longitude As Double = Easting / (Datum.rMajor * CDbl(Projection.scaleX))
            ' 2.59
            If Math.Abs(Longitude) > Math.PI Then Return Nothing

            Longitude = AdjustRad(Longitude + LongZero, Math.PI)

            Dim Tempx As Double = Northing / (Datum.rMajor * CDbl(Projection.scaleY))

            ' With Northing 0, Tempx becomes 1, Atan gives Math.PI / 4 and the first latitude is
            ' 0. Every sine term below is then 0 as well.
            Tempx = Math.E ^ -Tempx


            Dim Latitude As Double = Math.PI / 2 - 2 * Math.Atan(Tempx)

            ' Coef1 to Coef4 weight the Sin of 2, 4, 6 and 8 times the spherical latitude to
            ' correct it for the ellipsoid. With eccentricity 0 all four are 0 and the spherical
            ' value stands.
            Dim Coef1 As Double = EccentricitySquare / 2 + 5 * EccentricitySquare ^ 2 / 24 + EccentricitySquare ^ 3 / 12 + 13 * EccentricitySquare ^ 4 / 360

            Dim N2X As Double = 2 * (Latitude)

            Dim Coef2 As Double = 7 * EccentricitySquare ^ 2 / 48 + 29 * EccentricitySquare ^ 3 / 240 + 811 * EccentricitySquare ^ 4 / 11520

            Dim N4X As Double = 4 * Latitude

            Dim Coef3 As Double = 7 * EccentricitySquare ^ 3 / 120 + 81 * EccentricitySquare ^ 4 / 1120

            Dim N6X As Double = 6 * Latitude

            Dim Coef4 As Double = 4279 * EccentricitySquare ^ 4 / 161280

            Dim N8X As Double = 8 * Latitude

            Latitude = Latitude + (Coef1 * Math.Sin(N2X)) + (Coef2 * Math.Sin(N4X)) + (Coef3 * Math.Sin(N6X)) + (Coef4 * Math.Sin(N8X))

            ' The corrected offset is bounds-checked before LatitudeZero is added, mirroring
            ' MercatorFor, which applied its formula to the offset from the centre.
            If Math.Abs(Latitude) > Math.PI / 2 Then Return Nothing
            ' 2.8c

            Latitude = AdjustRad(Latitude + LatitudeZero, Math.PI / 2)

            Dim Height As Double = CartPoint.Z

            ' 2.8g
            If Double.IsNaN(Latitude) Or Double.IsNaN(Longitude) Or Double.IsNaN(Height) Then
                Return Nothing
            Else
                Return New GeoCoordRad(Longitude, Latitude, Height)
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Module
