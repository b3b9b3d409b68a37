' Converts a point between radians and grid meters by multiplying its longitude and latitude
' offsets from the projection centre by the datum's major radius, and converts back by dividing by
' it. LongitudeLatitudeFor and LongitudeLatitudeInv share no state and read the centre and false
' offsets on every call, so a round trip needs the same datum and projection both ways. Height
' passes through unchanged, and each returns Nothing when a result is NaN or an exception is
' thrown.
Imports Cartography.Coordinates
Public Module PjLongitudeLatitude
#Region " Longitude-Latitude Projection For "
    '------------------------------------------------------------------------------
    ' Geographic Projection For
    '            Purpose:  calculates coordinates on a rectangular grid for
    '                      input longitude and latitude values.
    '------------------------------------------------------------------------------
    Public Function LongitudeLatitudeFor(ByVal GeoPoint As GeoCoordRad, ByVal datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters ' 2.57
        Try

            ' 2.29 Linear units are assumed to be read from the map file as meters.
            ' 2.58

            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            ' GeoPoint's angles enter the arithmetic directly as radians: they meet Math.PI bounds
            ' and Sin or Cos elsewhere. The projection's centre values go through DegToRad first.
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' Example: with rMajor 6378137, a longitude offset of 0.01 rad that AdjustRad leaves
            ' as it is gives X = 63781.37 m before the false easting is added.
            Dim X As Double = (datum.rMajor * AdjustRad(GeoPoint.Longitude - LongZero, Math.PI))
            Dim Y As Double = (datum.rMajor * AdjustRad(GeoPoint.Latitude - LatitudeZero, Math.PI / 2))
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

#Region " Longitude-Latitude Projection Inv "

    '------------------------------------------------------------------------------
    ' Geographic Projection Inv
    '            Purpose:  calculates longitude and latitude values for input
    '                      coordinates on a rectangular grid.
    '------------------------------------------------------------------------------
    Public Function LongitudeLatitudeInv(ByVal CartPoint As CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad ' 2.57
        Try

            Dim LongZero As Double = DegToRad(CDbl(Projection.centerLon))
            Dim LatitudeZero As Double = DegToRad(CDbl(Projection.centerLat))

            ' 2.59
            Dim Easting As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim Northing As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            ' 2.29 Linear units are assumed to be meters.
            Dim Longitude As Double = Easting / Datum.rMajor
            ' 2.59
            If Math.Abs(Longitude) > Math.PI Then Return Nothing

            ' The check above rejects an easting offset beyond Math.PI * rMajor, about 20037508 m
            ' for rMajor 6378137. Easting 100000 gives 0.01568 rad and passes, and only then is
            ' the centre longitude added back.
            Longitude = AdjustRad(Longitude + LongZero, Math.PI)

            Dim Latitude As Double = Northing / Datum.rMajor

            ' A northing offset past Math.PI / 2 * rMajor, about 10018754 m for the same radius,
            ' gives Nothing rather than a wrapped latitude.
            If Math.Abs(Latitude) > Math.PI / 2 Then Return Nothing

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
