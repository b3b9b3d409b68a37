' Converts between geographic radians and grid meters on an oblique Mercator cylinder whose centre
' line passes through the projection's centre at centreLineAzimuth. The resulting skew grid is
' then turned by centreLineBearing. Both functions first derive the same set of constants from the
' datum, centre point and azimuth, then push the point through them. The forward path goes from a
' conformal parameter to skew coordinates and then rotates. The inverse rotates back, undoes those
' steps, and corrects latitude with an even-sine series. No state is kept, so both need the same
' datum and projection; height passes through, and NaN or an exception gives Nothing.
Imports Cartography.Coordinates
Module PjObliqueMercator
#Region " Oblique Mercator Projection For "

    '------------------------------------------------------------------------------
    ' Oblique  Mercator Projection For
    '            Purpose:  calculates coordinates on a rectangular grid for
    '                      given input longitude and latitude values.
    '------------------------------------------------------------------------------
    Public Function ObliqueMercatorFor(ByVal GeoPoint As GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters
        Try


            'Natural origin longitude in radians

            Dim LonO As Double = DegToRad(CDbl(Projection.centerLon))
            ' 2.8b
            'Natural origin latitude in radians

            Dim LatO As Double = DegToRad(CDbl(Projection.centerLat))
            ' 2.8b

            Dim AzimuthO As Double = DegToRad(CDbl(Projection.centerLineAzimuth))
            Dim AngleO As Double = DegToRad(CDbl(Projection.centerLineBearing))


            Dim EccSq As Double = Datum.eccentricity ^ 2

            ' BCoef and BParm depend only on the datum, the centre latitude and scaleY. On a
            ' sphere (eccentricity 0), BCoef is 1 and BParm reduces to rMajor * scaleY.
            Dim BCoef As Double = (1 + EccSq * Math.Cos(LatO) ^ 4 / (1 - EccSq)) ^ 0.5

            Dim BParm As Double = Datum.rMajor * BCoef * CDbl(Projection.scaleY) * (1 - EccSq) ^ 0.5 _
                / (1 - EccSq * Math.Sin(LatO) ^ 2)

            ' 2.19
            Dim TanZ As Double = Math.Tan(Math.PI / 4 - LatO / 2) / _
                ((1 - Datum.eccentricity * Math.Sin(LatO)) / (1 + Datum.eccentricity * Math.Sin(LatO))) ^ (Datum.eccentricity / 2)

            ' 2.19
            Dim DCoef As Double = BCoef * (1 - EccSq) ^ 0.5 / (Math.Cos(LatO) * (1 - EccSq * Math.Sin(LatO) ^ 2) ^ 0.5)

            ' ACoef is 1 when DCoef < 1, so that (ACoef - 1) ^ 0.5 below is 0 instead of the NaN
            ' that a negative base would give. Otherwise it is DCoef squared. IIf evaluates both
            ' branches and returns Object, which is converted back to Double.
            Dim ACoef As Double
            ' 2.13
            ACoef = IIf(DCoef < 1, 1, DCoef ^ 2)

            ' Math.Sign(LatO) is 0 on the equator, so there CCoef equals DCoef. Worked case for a
            ' sphere with LatO 0: BCoef 1, TanZ = Tan(Math.PI / 4) = 1, DCoef 1, ACoef 1, CCoef 1,
            ' HCoef 1 and LCoef 0. LonC then equals LonO.
            Dim CCoef As Double = DCoef + (ACoef - 1) ^ 0.5 * Math.Sign(LatO)

            Dim HCoef As Double = CCoef * TanZ ^ BCoef

            Dim LCoef As Double = (CCoef - 1 / CCoef) / 2

            ' GammaO comes from Asin, so a ratio Sin(AzimuthO) / DCoef outside [-1, 1] gives NaN.
            ' That NaN reaches X and Y, and the call returns Nothing.
            Dim GammaO As Double = Math.Asin(Math.Sin(AzimuthO) / DCoef)


            Dim LonC As Double = LonO - (Math.Asin(LCoef * Math.Tan(GammaO)) / BCoef)


            Dim BiFac As Double
            If AzimuthO = Math.PI / 2 Then
                BiFac = BParm * (LonO - LonC)
            Else
                ' 2.14
                BiFac = BParm / BCoef * (Math.Atan((ACoef - 1) ^ 0.5 / Math.Cos(AzimuthO))) * Math.Sign(LatO)
            End If


            ' 2.19
            Dim tanZee As Double = Math.Tan(Math.PI / 4 - GeoPoint.Latitude / 2) / _
                ((1 - Datum.eccentricity * Math.Sin(GeoPoint.Latitude)) / (1 + Datum.eccentricity * Math.Sin(GeoPoint.Latitude))) ^ (Datum.eccentricity / 2)

            ' 2.15
            Dim QParm As Double = HCoef / tanZee ^ BCoef



            ' SCoef and TCoef are the hyperbolic sine and cosine of ln QParm. At a latitude of
            ' exactly Math.PI / 2, tanZee is 0 and QParm is not finite. SCoef and TCoef then make
            ' UCoef NaN, and the call ends in Nothing.
            Dim SCoef As Double = (QParm - 1 / QParm) / 2

            Dim TCoef As Double = (QParm + 1 / QParm) / 2

            ' The longitude offset here, and in the Cos inside UeiBY, is measured from LonC rather
            ' than from the centre longitude LonO.
            Dim VCoef As Double = Math.Sin(BCoef * (GeoPoint.Longitude - LonC))

            Dim UCoef As Double = (SCoef * Math.Sin(GammaO) - VCoef * Math.Cos(GammaO)) / TCoef


            ' 2.17
            Dim VeeBY As Double = BParm * Math.Log((1 - UCoef) / (1 + UCoef)) / (2 * BCoef)


            ' Atan keeps UeiBY within BParm * (Math.PI / 2) / BCoef of zero in either direction,
            ' whatever the point.
            Dim UeiBY As Double = BParm * Math.Atan((SCoef * Math.Cos(GammaO) + VCoef * Math.Sin(GammaO)) / _
                Math.Cos(BCoef * (GeoPoint.Longitude - LonC))) / BCoef


            ' Rotates (v, u) by the centre line bearing into easting and northing. With a bearing
            ' of 0, RotEasting is VeeBY and RotNorthing is UeiBY.
            Dim RotEasting As Double = VeeBY * Math.Cos(AngleO) + UeiBY * Math.Sin(AngleO)


            Dim RotNorthing As Double = UeiBY * Math.Cos(AngleO) - VeeBY * Math.Sin(AngleO)




            ' 2.78
            Dim X As Double = RotEasting + CDbl(Projection.falseEasting)

            Dim Y As Double = RotNorthing + CDbl(Projection.falseNorthing)

            Dim Z As Double = GeoPoint.Height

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

#Region " Oblique Mercator Projection Inv "

    '------------------------------------------------------------------------------
    ' Oblique Mercator Projection Inv
    '            Purpose:  calculates longitude and latitude values for input
    '                      coordinates on a rectangular grid.
    '------------------------------------------------------------------------------
    Public Function ObliqueMercatorInv(ByVal CartPoint As CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad
        Try

            'Natural origin longitude in radians

            Dim LonO As Double = DegToRad(CDbl(Projection.centerLon))
            ' 2.4g
            'Natural origin latitude in radians

            Dim LatO As Double = DegToRad(CDbl(Projection.centerLat))
            ' 2.4g


            Dim AzimuthO As Double = DegToRad(CDbl(Projection.centerLineAzimuth))
            Dim AngleO As Double = DegToRad(CDbl(Projection.centerLineBearing))
            ' 2.78
            Dim Easting As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim Northing As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            ' Every constant from EccSq through Loncn repeats the arithmetic in
            ' ObliqueMercatorFor. Changing one copy without the other stops the two functions from
            ' inverting each other.
            Dim EccSq As Double = Datum.eccentricity ^ 2
            ' 2.17
            Dim BCoef As Double = (1 + EccSq * Math.Cos(LatO) ^ 4 / (1 - EccSq)) ^ 0.5
            ' 2.15
            Dim BParm As Double = Datum.rMajor * BCoef * CDbl(Projection.scaleY) * (1 - EccSq) ^ 0.5 _
                / (1 - EccSq * Math.Sin(LatO) ^ 2)

            ' 2.9
            ' 2.19
            Dim TanZ As Double = Math.Tan(Math.PI / 4 - LatO / 2) / _
                ((1 - Datum.eccentricity * Math.Sin(LatO)) / (1 + Datum.eccentricity * Math.Sin(LatO))) ^ (Datum.eccentricity / 2)

            ' 2.18
            Dim DCoef As Double = BCoef * (1 - EccSq) ^ 0.5 / (Math.Cos(LatO) * (1 - EccSq * Math.Sin(LatO) ^ 2) ^ 0.5)

            ' 2.13
            Dim ACoef As Double = IIf(DCoef < 1, 1, DCoef ^ 2)

            ' 2.14
            Dim CCoef As Double = DCoef + (ACoef - 1) ^ 0.5 * Math.Sign(LatO)

            ' 2.19
            Dim HCoef As Double = CCoef * TanZ ^ BCoef

            Dim LCoef As Double = (CCoef - 1 / CCoef) / 2

            Dim GammaO As Double = Math.Asin(Math.Sin(AzimuthO) / DCoef)


            Dim Loncn As Double = LonO - (Math.Asin(LCoef * Math.Tan(GammaO)) / BCoef)

            Dim BIFAC As Double

            If AzimuthO = Math.PI / 2 Then
                BIFAC = BParm * (LonO - Loncn)
            Else
                BIFAC = BParm / BCoef * (Math.Atan((ACoef - 1) ^ 0.5 / Math.Cos(AzimuthO))) * Math.Sign(LatO)
            End If


            ' Substituting ObliqueMercatorFor's RotEasting and RotNorthing into these two lines
            ' gives back VeeBY and UeiBY exactly. So XPrime plays the part of VeeBY and YPrime
            ' that of UeiBY.
            Dim XPrime As Double = Easting * Math.Cos(AngleO) - Northing * Math.Sin(AngleO)
            Dim YPrime As Double = Northing * Math.Cos(AngleO) + Easting * Math.Sin(AngleO)


            ' 2.15
            Dim QCoef As Double = Math.E ^ -(BCoef * XPrime / BParm)
            ' With XPrime 0, QCoef is 1, so SCoef is 0 and TCoef is 1.
            Dim SCoef As Double = (QCoef - 1 / QCoef) / 2
            Dim TCoef As Double = (QCoef + 1 / QCoef) / 2

            Dim VCoef As Double = Math.Sin(BCoef * YPrime / BParm)

            ' UCoef of 1 drives TPrime to 0 and the latitude to Math.PI / 2, and UCoef of -1 gives
            ' -Math.PI / 2. Beyond that range the ratio under the square root is negative and
            ' gives NaN, which ends in Nothing.
            Dim UCoef As Double = (VCoef * Math.Cos(GammaO) + SCoef * Math.Sin(GammaO)) / TCoef

            ' At the grid origin SCoef, VCoef and UCoef are 0, so TPrime is HCoef ^ (1 / BCoef).
            ' In the equatorial sphere case that is 1, giving latitude 0, and the Atan term in
            ' Longitude vanishes, leaving Loncn.
            Dim TPrime As Double = (HCoef / ((1 + UCoef) / (1 - UCoef)) ^ 0.5) ^ (1 / BCoef)

            ' 2.4g
            Dim Latitude As Double = Math.PI / 2 - 2 * Math.Atan(TPrime)

            ' The same even-sine series as in MercatorInv turns the first latitude into the
            ' ellipsoidal one. No centre latitude is added afterwards, because this latitude is
            ' not an offset.
            Dim Coef1 As Double = EccSq / 2 + 5 * EccSq ^ 2 / 24 + EccSq ^ 3 / 12 + 13 * EccSq ^ 4 / 360

            Dim N2X As Double = 2 * Latitude
            Dim Coef2 As Double = 7 * EccSq ^ 2 / 48 + 29 * EccSq ^ 3 / 240 + 811 * EccSq ^ 4 / 11520

            Dim N4X As Double = 4 * Latitude
            Dim Coef3 As Double = 7 * EccSq ^ 3 / 120 + 81 * EccSq ^ 4 / 1120

            Dim N6X As Double = 6 * Latitude
            Dim Coef4 As Double = 4279 * EccSq ^ 4 / 161280

            Dim N8X As Double = 8 * Latitude

            Latitude = Latitude + (Coef1 * Math.Sin(N2X)) + (Coef2 * Math.Sin(N4X)) + (Coef3 * Math.Sin(N6X)) + (Coef4 * Math.Sin(N8X))

            Dim Longitude As Double = Loncn - Math.Atan((SCoef * Math.Cos(GammaO) - VCoef * Math.Sin(GammaO)) / Math.Cos(BCoef * YPrime / BParm)) / BCoef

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
