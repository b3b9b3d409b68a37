' Shared cartographic helpers cover several areas: angle normalisation and sexagesimal
' conversions, plane rotations and areas, a determinant and Cramer's-rule solver, ellipsoid
' distance, azimuth and destination, conversions between screen pixels and map meters, and
' calibration of raster maps from ground control points. Calibration runs in a fixed order.
' EvaluateCoeffFor solves the forward coefficients from the points through LinearEqSystem and
' Determinant. EvaluateCoeffInv then derives the inverse set, and only after that can the raster
' PixToDist and DistToPix overloads and EvaluateCoverMap use the map's gref collections. Name
' lookups read the lists held in App, and the remaining functions pack numbers into char arrays,
' convert fonts and colours, and generate names.
Option Explicit On
Option Strict On
Imports System.IO

Public Module Functions

    ' arcsin(x), x is limited to the range (-1, 1)
    Public Function Asinz(ByVal Radiant As Double) As Double

        ' Math.Asin returns NaN outside [-1, 1], so a value that rounding pushes just past the
        ' limit, such as 1.0000000001, is clamped and yields π/2 instead of NaN.
        If Math.Abs(Radiant) > 1 Then
            Radiant = CDbl(IIf(Radiant > 1, 1.0, -1.0))
        End If
        Return Math.Asin(Radiant)

    End Function

    ' Polygon area on a plane
    ' The polygon is defined by the list of vertices
    ' p0, p1, p2 .... pn-1, pn (the last vertex must be the same as the first vertex)
    Public Function PolygonArea(ByVal cartMeters() As Coordinates.CartMeters) As Double

        ' Shoelace sum over consecutive vertex pairs; because the list repeats the first vertex at
        ' the end, the last pair closes the ring. Example (0,0),(2,0),(2,2),(0,2),(0,0): the terms
        ' are 0, 4, 4, 0, so the area is 8 / 2 = 4. Abs makes clockwise and counterclockwise order
        ' give the same result, and fewer than two vertices give 0.
        Dim Area As Double = 0
        For i = 0 To (cartMeters.Length - 2)
            Area += (cartMeters(i).X * cartMeters(i + 1).Y) - (cartMeters(i + 1).X * cartMeters(i).Y)
        Next
        Return Math.Abs(Area / 2)

    End Function

    '(Rotazione punto di un angolo attorno ad un centro)
    Public Function RotatePoint(ByVal lPoint As System.Drawing.Point, ByVal lCenter As System.Drawing.Point, _
                                ByVal lAngleRadiant As Double) As System.Drawing.Point

        ' The rotation acts on this offset from the centre. With Y growing upward a positive angle
        ' turns counterclockwise, so (10,0) rotated about (0,0) by π/2 becomes (0,10).
        Dim nx As Double = lPoint.X - lCenter.X
        Dim ny As Double = lPoint.Y - lCenter.Y

        Dim n1x As Double = nx * Math.Cos(lAngleRadiant) - ny * Math.Sin(lAngleRadiant)
        Dim n1y As Double = nx * Math.Sin(lAngleRadiant) + ny * Math.Cos(lAngleRadiant)

        ' lPoint.X - nx is just lCenter.X, so the result is the centre plus the rotated offset;
        ' CInt then rounds to the nearest integer, with halves going to even.
        Dim lNewX As Double = lPoint.X - nx + n1x
        Dim lNewY As Double = lPoint.Y - ny + n1y
        Dim lNewP As New System.Drawing.Point(CInt(lNewX), CInt(lNewY))
        Return lNewP

    End Function

    '(Rotazione punto di un angolo attorno ad un centro)
    Public Function RotatePointMeters(ByVal lPoints As Coordinates.CartMeters, ByVal lCenter As Coordinates.CartMeters, _
                                ByVal lAngleRadiant As Double) As Coordinates.CartMeters

        ' Same rotation as RotatePoint, but kept in Double meters with no rounding; the result is
        ' always built with 0 as its third argument.
        Dim nx As Double = lPoints.X - lCenter.X
        Dim ny As Double = lPoints.Y - lCenter.Y

        Dim n1x As Double = nx * Math.Cos(lAngleRadiant) - ny * Math.Sin(lAngleRadiant)
        Dim n1y As Double = nx * Math.Sin(lAngleRadiant) + ny * Math.Cos(lAngleRadiant)

        Dim lNewX As Double = lPoints.X - nx + n1x
        Dim lNewY As Double = lPoints.Y - ny + n1y
        Return New Coordinates.CartMeters(lNewX, lNewY, 0)

    End Function

    ''' <summary>
    ''' Rotates by the negative of rotationAngle in an X-east, Y-north frame. With an offset of
    ''' (10,0) from the centre and θ = π/2, xr is the centre X and yr is the centre Y - 10, so a
    ''' positive angle turns clockwise, the opposite sense to RotatePoint. Zone and hemisphere come
    ''' from coordinate, not from the centre, and the last constructor argument is 0.
    ''' </summary>
    Public Function RotateCoordinateUtm(ByVal coordinate As Coordinates.GeoCoordUTM, ByVal rotationCoordinate As Coordinates.GeoCoordUTM, ByVal rotationAngle As Double) As Coordinates.GeoCoordUTM

        ' A zero angle returns the very instance passed in rather than a new one.
        If rotationAngle = 0 Then
            Return coordinate
        End If

        'xr ← (x - xo) * cos(θ) + (y - yo) * sin(θ) + xo
        'yr ← (xo - x) * sin(θ) + (y - yo) * cos(θ) + yo
        Dim xr, yr As Double
        xr = (coordinate.X - rotationCoordinate.X) * Math.Cos(rotationAngle) + (coordinate.Y - rotationCoordinate.Y) * Math.Sin(rotationAngle) + rotationCoordinate.X
        yr = (rotationCoordinate.X - coordinate.X) * Math.Sin(rotationAngle) + (coordinate.Y - rotationCoordinate.Y) * Math.Cos(rotationAngle) + rotationCoordinate.Y
        Return New Coordinates.GeoCoordUTM(coordinate.Zone, coordinate.ZoneNS, xr, yr, 0)

    End Function

    ''' <summary>
    ''' Cuts the fractional part toward zero. Math.Round rounds halves to even, so Temp may land one
    ''' step past Number, and the comparison steps it back. Examples: 2.7 rounds to 3, which exceeds
    ''' 2.7, giving 2; -2.7 rounds to -3, which is below -2.7, giving -2; 2.5 rounds to 2 and is
    ''' kept.
    ''' </summary>
    Public Function Truncate(ByVal Number As Double) As Double

        'Round(Number, 0) is equivalent to VB6 CInt(Number)
        Dim Temp As Double = Math.Round(Number, 0)
        If Number >= 0 Then
            Truncate = CDbl(IIf(Temp > Number, Temp - 1, Temp))
        Else
            Truncate = CDbl(IIf(Temp < Number, Temp + 1, Temp))
        End If

    End Function

    ''' <summary>
    ''' Single overload of the same rule; the arithmetic runs in Double and is narrowed with CSng,
    ''' so -3.6 returns -3.
    ''' </summary>
    Public Function Truncate(ByVal Number As Single) As Single

        'Round(Number, 0) is equivalent to VB6 CInt(Number)
        Dim Temp As Double = Math.Round(Number, 0)
        If Number >= 0 Then
            Truncate = CSng(IIf(Temp > Number, Temp - 1, Temp))
        Else
            Truncate = CSng(IIf(Temp < Number, Temp + 1, Temp))
        End If

    End Function

    ''' <summary>
    ''' Determinant by Gaussian elimination on a copy, which leaves Matrix untouched. A zero pivot
    ''' is replaced by swapping in the first later nonzero column of the same row, flipping the
    ''' sign, and the result is 0 when the rest of the row is zero. Each pivot is multiplied into
    ''' Det and the lower-right block is reduced. Example [[0,2],[3,4]]: the columns swap to
    ''' [[2,0],[4,3]] with Det = -1, then Det = -2, the block becomes 3 - 4·0/2 = 3, and the result
    ''' is -6.
    ''' </summary>
    Public Function Determinant(ByVal Matrix(,) As Double) As Double

        Dim SignVar As Boolean

        Dim Det As Double = 1
        ' UBound gives the highest index, so a 3x3 matrix yields 2 and 2; unequal bounds mean a
        ' non-square matrix, which throws the resource message.
        Dim DimSup1 As Integer = UBound(Matrix, 1)
        Dim DimSup2 As Integer = UBound(Matrix, 2)
        If DimSup1 <> DimSup2 Then
            Throw New System.Exception(My.Resources.Messages.MatrixMustBeNxN)
        End If
        Dim AuxMet(DimSup1, DimSup2) As Double
        ' Array.Copy treats both 2-D arrays as flat row-major sequences, so (n+1)² elements land
        ' in the same positions.
        Array.Copy(Matrix, AuxMet, (DimSup1 + 1) * (DimSup2 + 1))

        For i = 0 To DimSup1
            If AuxMet(i, i) = 0 Then
                Dim j As Integer = i
                Do
                    ' SignVar doubles as the exit flag; it stays False only while the scan has
                    ' just stepped past a zero entry and must test the next column.
                    SignVar = True
                    If AuxMet(i, j) = 0 Then
                        If j = DimSup1 Then
                            Return 0
                        End If
                        SignVar = False
                        j = j + 1
                    End If
                    If AuxMet(i, j) <> 0 Then
                        ' Columns are swapped only from row i down; the rows above are finished
                        ' and never read again, so the result is unaffected.
                        For k = i To DimSup1
                            Dim Temp As Double = AuxMet(k, j)
                            AuxMet(k, j) = AuxMet(k, i)
                            AuxMet(k, i) = Temp
                        Next
                        Det = -Det
                        SignVar = True
                    End If
                Loop Until SignVar
            End If
            Det = Det * AuxMet(i, i)
            If (i - DimSup1) < 0 Then
                Dim m As Integer = i + 1
                For k = m To DimSup1
                    For n = m To DimSup1
                        ' Row k minus the pivot row scaled by AuxMet(k,i)/AuxMet(i,i); column i
                        ' itself is not zeroed because later passes read only columns m and above.
                        AuxMet(k, n) = AuxMet(k, n) - AuxMet(k, i) * AuxMet(i, n) / AuxMet(i, i)
                    Next
                Next
            End If
        Next
        Return Det

    End Function

    ''' <summary>
    ''' Brings an angle into [-MaxRadiant, MaxRadiant] by removing whole multiples of 2·MaxRadiant,
    ''' using ever coarser multiples for huge inputs, for at most five passes; whatever remains
    ''' after the fifth pass is returned as is. Example with MaxRadiant = π and Radiant = 10: 10/π
    ''' truncates to 3, so the second branch removes one 2π, giving 3.717; the next pass removes 2π
    ''' again, giving -2.566, which is in range and returned.
    ''' </summary>
    Public Function AdjustRad(ByVal Radiant As Double, ByVal MaxRadiant As Double) As Double

        Dim lCount As Long = 0
        Do While lCount <= 4
            If Math.Abs(Radiant) <= MaxRadiant Then Return Radiant
            If Math.Abs(Truncate(Radiant / MaxRadiant)) < 2 Then
                Radiant -= Math.Sign(Radiant) * (MaxRadiant * 2)
            ElseIf Math.Abs(Truncate(Radiant / (MaxRadiant * 2))) < Integer.MaxValue Then
                Radiant -= Truncate(Radiant / (MaxRadiant * 2)) * (MaxRadiant * 2)
            ElseIf Math.Abs(Truncate(Radiant / (Integer.MaxValue * (MaxRadiant * 2)))) < Integer.MaxValue Then
                Radiant -= Truncate(Radiant / (Integer.MaxValue * (MaxRadiant * 2))) * (MaxRadiant * 2 * Integer.MaxValue)
            ElseIf Math.Abs(Truncate(Radiant / (Long.MaxValue * (MaxRadiant * 2)))) < Integer.MaxValue Then
                Radiant -= Truncate(Radiant / (Long.MaxValue * (MaxRadiant * 2))) * (MaxRadiant * 2 * Long.MaxValue)
            Else
                Radiant -= Math.Sign(Radiant) * (MaxRadiant * 2)
            End If
            lCount += 1
        Loop
        Return Radiant

    End Function

    ''' <summary>
    ''' Normalises into [0, 360) by repeated steps of 360, so the number of loop passes grows with
    ''' the input's size: -30 gives 330, 725 gives 5 and exactly 360 gives 0.
    ''' </summary>
    Public Function AdjustDeg(ByVal Degrees As Double) As Double

        Dim AngDeg As Double = Degrees
        Do While AngDeg >= 360
            AngDeg = AngDeg - 360
        Loop
        Do While AngDeg < 0
            AngDeg = AngDeg + 360
        Loop
        Return AngDeg

    End Function

    ''' <summary>
    ''' Tests membership in a degree interval that may wrap past 0. When MinDeg exceeds MaxDeg the
    ''' interval is taken to cross 0, so Min 350 and Max 10 accept 355 and 5 and reject 180. Degrees
    ''' is expected already in [0, 360), as AdjustDeg produces.
    ''' </summary>
    Public Function InDeg(ByVal Degrees As Double, ByVal MinDeg As Double, ByVal MaxDeg As Double) As Boolean

        If MinDeg <= MaxDeg Then
            Return Degrees >= MinDeg And Degrees <= MaxDeg
        Else
            Return (Degrees >= MinDeg And Degrees < 360) Or (Degrees >= 0 And Degrees <= MaxDeg)
        End If

    End Function

    ''' <summary>
    ''' Converts meters to a named unit by dividing by that unit's scale, which is meters per unit:
    ''' with scale 1000, 2500 m gives 2.5. The name must exist in App.gConversionUnits, since the
    ''' lookup returns Nothing otherwise.
    ''' </summary>
    Public Function MtToXXX(ByVal DistanceMt As Double, ByVal ConversionUnit As String) As Double

        Dim lConversionUnit As XsdConversionUnits.conversionUnitType = GetConversionUnit(App.gConversionUnits, ConversionUnit)
        Return DistanceMt / lConversionUnit.scale

    End Function

    ''' <summary>
    ''' Inverse of MtToXXX: it multiplies by the scale, so 2.5 in a unit of scale 1000 gives 2500 m.
    ''' </summary>
    Public Function XXXToMt(ByVal DistanceXXX As Double, ByVal ConversionUnit As String) As Double

        Dim lConversionUnit As XsdConversionUnits.conversionUnitType = GetConversionUnit(App.gConversionUnits, ConversionUnit)
        Return DistanceXXX * lConversionUnit.scale

    End Function

    Public Function RadToDeg(ByVal Radiant As Double) As Double
        Return Radiant * 180 / Math.PI
    End Function

    Public Function DegToRad(ByVal Degree As Double) As Double
        Return Degree * Math.PI / 180
    End Function

    ''' <summary>
    ''' Solves Matrix·x = KnowValues by Cramer's rule: unknown i is the determinant of Matrix with
    ''' column i replaced by the known values, divided by the determinant of Matrix. Example
    ''' [[2,0],[0,4]] with knowns [6,8]: Det = 8; [[6,0],[8,4]] has determinant 24, giving 3;
    ''' [[2,6],[0,8]] has 16, giving 2. It evaluates n+1 determinants, matching the 2x2 and 3x3
    ''' systems the calibration builds.
    ''' </summary>
    Public Function LinearEqSystem(ByVal Matrix(,) As Double, ByVal KnowValues() As Double) As Double()

        Dim DimSup1 As Integer = UBound(Matrix, 1)
        Dim DimSup2 As Integer = UBound(Matrix, 2)
        ' The checks run in order: square matrix, then one known value per row, then a nonzero
        ' determinant; each failure throws its resource message instead of returning partial
        ' results.
        Dim DimSup3 As Integer = UBound(KnowValues)
        If DimSup1 <> DimSup2 Then
            Throw New System.Exception(My.Resources.Messages.MatrixMustBeNxN)
        End If
        If DimSup2 <> DimSup3 Then
            Throw New System.Exception(My.Resources.Messages.KValSameRank)
        End If
        Dim Det As Double = Determinant(Matrix)
        If Det = 0 Then
            Throw New System.Exception(My.Resources.Messages.MatrixDet0)
        End If
        Dim Result(DimSup1) As Double
        For i = 0 To DimSup1
            ' A fresh copy for each unknown keeps the substitutions independent; reusing one array
            ' would carry the previous column's replacement into the next determinant.
            Dim AuxMet(DimSup1, DimSup1) As Double
            Array.Copy(Matrix, AuxMet, CInt(Math.Pow(DimSup1 + 1, 2)))

            For k = 0 To DimSup1
                AuxMet(k, i) = KnowValues(k)
            Next
            Result(i) = Determinant(AuxMet) / Det
        Next
        Return Result

    End Function

    ' Degrees to degrees and decimal minutes
    Public Function DegToDmm(ByVal Degree As Double, ByVal DecimalMin As Integer) As Coordinates.CoordDMM
        Dim lSign As Integer
        Dim lSegDeg As Integer
        Dim lSegMin As Double

        ' The sign is kept apart because the whole-degree part may be 0, and -0.5 must still come
        ' out negative; Math.Sign gives 0 for 0, which is mapped to +1.
        lSign = CInt(IIf(Math.Sign(Degree) = 0, 1, Math.Sign(Degree)))
        lSegDeg = Math.Abs(CInt(Truncate(Degree)))
        ' Minutes are rounded to DecimalMin places and can reach exactly 60, which the check below
        ' carries into the degrees. Example -12.9999999 with 2 places: degrees 12, minutes
        ' 59.999994 round to 60.00, so the result becomes sign -1, 13°, 0.00'.
        lSegMin = Math.Round((Math.Abs(Degree) - lSegDeg) * 60, DecimalMin)
        If lSegMin >= 60 Then
            lSegMin = 0
            lSegDeg += 1
        End If

        Return New Coordinates.CoordDMM(lSign, lSegDeg, lSegMin)

    End Function

    Public Function DmmToDeg(ByVal Degmin As Coordinates.CoordDMM) As Double
        ' Rebuilds signed decimal degrees from absolute parts, so the Degree field's own sign is
        ' ignored and only Sign decides: sign -1, 12°, 30' gives -12.5.
        Return (Math.Abs(Degmin.Degree) + Degmin.Minutes / 60) * Degmin.Sign
    End Function

    ' Degrees to degrees, minutes and decimal seconds
    Public Function DegToDms(ByVal Degree As Double, ByVal DecimalSec As Integer) As Coordinates.CoordDMS
        Dim lSign As Integer
        Dim lSegDeg As Integer
        Dim lSegMin As Integer
        Dim lDMin As Double
        Dim lSegSec As Double

        ' Like DegToDmm, except that minutes are truncated to a whole number and only seconds are
        ' rounded. Example 45.5125: degrees 45, minutes 0.5125·60 = 30.75 truncated to 30, seconds
        ' 0.75·60 = 45, giving 45°30'45''.
        lSign = CInt(IIf(Math.Sign(Degree) = 0, 1, Math.Sign(Degree)))
        lSegDeg = Math.Abs(CInt(Truncate(Degree)))
        lDMin = (Math.Abs(Degree) - lSegDeg) * 60
        lSegMin = CInt(Truncate(lDMin))
        lSegSec = Math.Round((lDMin - lSegMin) * 60, DecimalSec)
        ' Rounded seconds can reach 60 and carry into minutes. Minutes reaching 60 then carry into
        ' degrees, while truncated minutes alone never exceed 59.
        If lSegSec >= 60 Then
            lSegSec = 0
            lSegMin += 1
            If lSegMin = 60 Then
                lSegMin = 0
                lSegDeg += 1
            End If
        End If
        Return New Coordinates.CoordDMS(lSign, lSegDeg, lSegMin, lSegSec)

    End Function

    Public Function DmsToDeg(ByVal Degminsec As Coordinates.CoordDMS) As Double
        ' Seconds are divided by App.cSecsXGr; as in DmmToDeg, only Sign sets the sign of the
        ' result.
        Return (Math.Abs(Degminsec.Degree) + Degminsec.Minutes / 60 + Degminsec.Seconds / App.cSecsXGr) * _
            Degminsec.Sign

    End Function

    Public Function RadToDms(ByVal Radiant As Double, ByVal DecimalSec As Integer) As Coordinates.CoordDMS
        ' The Rad/Dms and Rad/Dmm functions below only chain RadToDeg or DegToRad with the degree
        ' conversions, so rounding and carrying follow DegToDms and DegToDmm.
        Return DegToDms(RadToDeg(Radiant), DecimalSec)
    End Function

    Public Function DmsToRad(ByVal Degminsec As Coordinates.CoordDMS) As Double
        Return DegToRad(DmsToDeg(Degminsec))

    End Function

    Public Function RadToDmm(ByVal Radiant As Double, ByVal DecimalMin As Integer) As Coordinates.CoordDMM
        Return DegToDmm(RadToDeg(Radiant), DecimalMin)
    End Function

    Public Function DmmToRad(ByVal Degmin As Coordinates.CoordDMM) As Double
        Return DegToRad(DmmToDeg(Degmin))
    End Function

    ' long = eq to WEST; lat = eq to SOUTH
    ' result in radiant

    Public Function OppositeLonRad(ByVal Radiant As Double) As Double
        ' Shifts by half a turn toward the opposite sign: 1 gives 1 - π and -1 gives π - 1.
        ' Math.Sign(0) is 0, so an input of 0 comes back unchanged.
        Return Math.Sign(-Radiant) * Math.PI + Radiant
    End Function

    Public Function OppositeLatRad(ByVal Radiant As Double) As Double
        ' Shifts by a quarter turn toward the opposite sign, so 0.5 gives 0.5 - π/2; 0 stays 0 for
        ' the same Math.Sign reason.
        Return Math.Sign(-Radiant) * Math.PI / 2 + Radiant
    End Function

    Public Function OppositeLonDeg(ByVal Degrees As Double) As Double
        ' Degree forms of the two functions above: 30 gives -150 here and -60 in OppositeLatDeg,
        ' while -30 gives 150 here.
        Return Math.Sign(-Degrees) * 180 + Degrees
    End Function

    Public Function OppositeLatDeg(ByVal Degrees As Double) As Double
        Return Math.Sign(-Degrees) * 90 + Degrees
    End Function

    ''' <summary>
    ''' Changes datum through Earth-centred Cartesian coordinates: the point goes to ECEF on the
    ''' source ellipsoid, is shifted between datums, and comes back to geographic on the target.
    ''' Datums are compared only by name, and equal names return the input instance untouched.
    ''' </summary>
    Public Function ConvDatum(ByVal FromGeoCoordRad As Coordinates.GeoCoordRad, ByVal FromDatum As XsdDatums.datumType, _
                      ByVal ToDatum As XsdDatums.datumType) As Coordinates.GeoCoordRad
        If FromDatum.name = ToDatum.name Then
            Return FromGeoCoordRad
        End If
        Dim GeoCoordECEF_ As Coordinates.GeoCoordECEF = FromGeoCoordRad.ToGeoCoordECEF(FromDatum)
        Dim GeoCoordECEF2 As Coordinates.GeoCoordECEF = GeoCoordECEF_.ConvDatum(FromDatum, ToDatum)
        Return GeoCoordECEF2.ToGeoCoordRad(ToDatum)

    End Function

    ''' <summary>
    ''' The sphere case (eccentricity 0) uses the haversine formula with rMajor as the radius.
    ''' Otherwise the longitude difference on the auxiliary sphere is iterated until two passes
    ''' differ by at most 5e-14 radians, and a series in the second-eccentricity term turns the
    ''' final arc into meters.
    ''' </summary>
    Public Function OrthodromicDistance(ByVal FromPoint As Coordinates.GeoCoordRad, ByVal ToPoint As Coordinates.GeoCoordRad, _
                                            ByVal Datum As XsdDatums.datumType) As Double

        ' Name        : OrthodromicDistance
        ' Purpose     : Calculates the orthodromic distance between two coordinates
        ' Return      : The distance in meters
        ' FromPoint   : Start coordinate (in radiant)
        ' ToPoint     : Destination coordinate (in radiant)
        ' Datum       : Datum to use for resolution

        Dim s, C, e, _A, _B, x, y, Delta_lambda, Delta_lambda_n, g, AA, BB, sin_Delta_lambda_n, cristoffel1, cristoffel2, _
            cos_Delta_lambda_n, sin_sigma, cos_sigma, sigma_m, sin_alpha1, cos2_alpha, cos2sigma_mm, _C As Double
        Dim i As Integer

        If Datum.eccentricity = 0 Then
            'Use Haversine formula
            Dim dLat As Double = FromPoint.Latitude - ToPoint.Latitude
            Dim dLon As Double = FromPoint.Longitude - ToPoint.Longitude
            Dim a As Double = Math.Sin(dLat / 2) * Math.Sin(dLat / 2) + _
                                Math.Cos(FromPoint.Latitude) * Math.Cos(ToPoint.Latitude) * _
                                Math.Sin(dLon / 2) * Math.Sin(dLon / 2)
            ' Atan(√a/√(1-a)) is the half central angle for a between 0 and 1; for exact antipodes
            ' a = 1, the ratio is infinite, Atan gives π/2, and the distance is half the
            ' circumference.
            Return 2 * Datum.rMajor * Math.Atan(Math.Sqrt(a) / Math.Sqrt(1 - a))
        End If

        ' Ellipsoid
        e = 5.0E-14
        ' Flattening ellipsoid
        _A = Datum.flattening
        _B = 1 - _A
        ' x and y become (1 - f)·tan φ, the tangents of the reduced latitudes, and s and C are
        ' their cosines. AA is sin U1, BB is cos U1·cos U2, g is cos U1·sin U2 and cristoffel1 is
        ' sin U1·sin U2, all fixed during the loop.
        x = _B * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude)
        y = _B * Math.Sin(ToPoint.Latitude) / Math.Cos(ToPoint.Latitude)
        s = 1 / Math.Sqrt(x * x + 1)
        C = 1 / Math.Sqrt(y * y + 1)
        AA = s * x
        BB = s * C
        g = BB * y
        cristoffel1 = g * x
        Delta_lambda = ToPoint.Longitude - FromPoint.Longitude
        ' At most 101 passes run; a converged pass returns from inside, and only an unconverged
        ' run reaches the fixed cases after the loop.
        For i = 0 To 100
            sin_Delta_lambda_n = Math.Sin(Delta_lambda)
            cos_Delta_lambda_n = Math.Cos(Delta_lambda)
            ' x and y are reused for the two components of sin σ: cos U2·sin λ and cos U1·sin U2 -
            ' sin U1·cos U2·cos λ.
            x = C * sin_Delta_lambda_n
            y = g - AA * C * cos_Delta_lambda_n
            ' sin_sigma and cos_sigma hold sin σ and cos σ. sigma_m is σ itself, taken with Atan2
            ' so that it covers 0 to π.
            sin_sigma = Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2))
            cos_sigma = BB * cos_Delta_lambda_n + cristoffel1
            sigma_m = Math.Atan2(sin_sigma, cos_sigma)

            ' For identical points sin_sigma is 0, so this is 0/0 = NaN; every later comparison
            ' with NaN is False, so the loop runs out and the fallback returns 0.
            sin_alpha1 = BB * sin_Delta_lambda_n / sin_sigma
            cos2_alpha = 1 - sin_alpha1 * sin_alpha1
            cristoffel2 = cristoffel1 + cristoffel1
            ' With cos²α > 0, cristoffel2 becomes cos σ - 2·sin U1·sin U2/cos²α, the cosine of
            ' twice the arc midpoint; when cos²α is 0 it keeps the doubled product. cos2sigma_mm
            ' is then 2·cristoffel2² - 1.
            If cos2_alpha > 0 Then cristoffel2 = -cristoffel2 / cos2_alpha + cos_sigma
            cos2sigma_mm = cristoffel2 * cristoffel2 * 2 - 1
            ' _C is the correction f/16·cos²α·(4 + f·(4 - 3·cos²α)), and Delta_lambda_n keeps the
            ' previous value for the convergence test.
            _C = ((-3 * cos2_alpha + 4) * _A + 4) * cos2_alpha * _A / 16
            Delta_lambda_n = Delta_lambda
            Delta_lambda = ((cos2sigma_mm * cos_sigma * _C + cristoffel2) * sin_sigma * _C + sigma_m) * sin_alpha1
            ' New λ = L + (1 - C)·f·sin α·(σ + C·sin σ·(cos 2σm + C·cos σ·(2cos²2σm - 1))), where
            ' L is the plain longitude difference; the previous line builds the bracket times sin
            ' α.
            Delta_lambda = (1 - _C) * Delta_lambda * _A + ToPoint.Longitude - FromPoint.Longitude

            ' If |λn+1 - λn| ≤ € then end
            If Math.Abs(Delta_lambda_n - Delta_lambda) <= e Then
                ' After convergence the variables are reused for the distance series. With u² =
                ' (1/(1-f)² - 1)·cos²α, k = (√(1+u²) - 1)/(√(1+u²) + 1). _C becomes (1 + k²/4)/(1
                ' - k) and Delta_lambda_n becomes -k·(1 - 3k²/8).
                Delta_lambda = Math.Sqrt((1 / (_B * _B) - 1) * cos2_alpha + 1) + 1
                Delta_lambda = (Delta_lambda - 2) / Delta_lambda
                _C = 1 - Delta_lambda
                _C = (Delta_lambda * Delta_lambda / 4 + 1) / _C
                Delta_lambda_n = (0.375 * Delta_lambda * Delta_lambda - 1) * Delta_lambda
                Delta_lambda = cos2sigma_mm * cos_sigma
                BB = 1 - 2 * cos2sigma_mm
                ' Distance = b·A·(σ - Δσ), where b = (1 - f)·rMajor and Δσ is built from sin σ,
                ' cos σ and cos 2σm; the minus sign comes from the negative Delta_lambda_n.
                BB = ((((sin_sigma * sin_sigma * 4 - 3) * BB * cristoffel2 * Delta_lambda_n / 6 - Delta_lambda) * _
                        Delta_lambda_n / 4 + cristoffel2) * sin_sigma * Delta_lambda_n + sigma_m) * _C * _B * Datum.rMajor
                Return BB
            End If
        Next i

        ' Degenerate cases between points with difference of latitude equal to 0
        ' or difference of longitude equal to 0
        If Math.Abs(FromPoint.Longitude - ToPoint.Longitude) <= 1.0E-10 And _
            Math.Abs(FromPoint.Latitude - ToPoint.Latitude) <= 1.0E-10 Then
            'Points are both the same
            Return 0
        ElseIf Math.Abs(FromPoint.Latitude) <= 1.0E-10 And Math.Abs(ToPoint.Latitude) <= 1.0E-10 Then
            'Both points on the equator, distance is delta as radiants multiply by r
            Return Math.Abs(FromPoint.Longitude - ToPoint.Longitude) * Datum.rMajor
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Returns the initial azimuth in radians in [0, 2π), with 0 pointing north and π/2 east.
    ''' Flattening is derived from rMajor and rMinor, not read from the datum. Three cases apply:
    ''' points on the same meridian, nearly antipodal points near the equator, and a general
    ''' iteration; both iterations return 0 if they do not settle within 8 passes.
    ''' </summary>
    Public Function ComputeAzimuth(ByVal FromPoint As Coordinates.GeoCoordRad, ByVal ToPoint As Coordinates.GeoCoordRad, _
                               ByVal Datum As XsdDatums.datumType) As Double

        ' Name        : ComputeAzimuth
        ' Purpose     : Calculates the azimuth of the shortest path between 2 points on the ellipsoid, it uses
        '               "Direct and inverse solutions of geodesics on the ellipsoid with application of nested
        '               equations" published by T. Vincenty in 1975
        ' Return      : The azimuth at start in radiants
        ' FromPoint   : Start coordinate (in radiant)
        ' ToPoint     : Destination coordinate (in radiant)
        ' Datum       : Datum to use for resolution

        Dim f, g, f2, f3, f4, h, e2, _u2, _u4, _u6, _u8, _u10, A_, B_, _C, _D, _E, _F, meridianArcLength As Double
        Dim c0, c1, c2, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12 As Double
        Dim lonDiff, absLonDiff, distance, azimuth0, azimuth1, ep2, antipodalLimit As Double
        Dim sinAlpha0, alphaN, alphaPrev, deltaAlpha, tmp, cos2Alpha, cSeries, sinAlphaNew, alpha1, alpha2 As Double
        Dim k2, k4, k6, k8, seriesA, antipodalArc As Double
        Dim U1, U2, sinU1, cosU1, sinU2, cosU2, lambda, deltaLambda, lambdaCorr, lambdaNew As Double
        Dim cosLambda, sinLambda, cos_sigma, sin_sigma, sigma, sin_alpha, cosSq_alpha, cosSq_alpha2, cosSq_alpha3 As Double
        Dim termA, termB, termC, termD, corr, cos2sigma_m, cos4sigma_m, cos6sigma_m, sin2sigma, sin3sigma As Double
        Dim u2b, kA, kB, kC, kD, tanRatio, sinAlphaOverCosU1 As Double
        Dim iter, iterAntipodal As Integer

        f = (Datum.rMajor - Datum.rMinor) / Datum.rMajor
        g = 1 - f
        f2 = f * f
        f3 = f * f2
        f4 = f * f3
        e2 = f * (2 - f)
        _u2 = e2
        _u4 = _u2 * _u2
        _u6 = _u4 * _u2
        _u8 = _u6 * _u2
        _u10 = _u8 * _u2
        ' A_ through _F are the meridian-arc series coefficients in powers of e², the same values
        ' getMeridianArcLengthRadians builds for itself.
        A_ = 1 + (0.75 * _u2) + (0.703125 * _u4) + (0.68359375 * _u6) + (0.67291259765625 * _u8) + (0.6661834716796875 * _u10)
        B_ = (0.75 * _u2) + (0.9375 * _u4) + (1.025390625 * _u6) + (1.07666015625 * _u8) + (1.1103057861328125 * _u10)
        _C = (0.234375 * _u4) + (0.41015625 * _u6) + (0.538330078125 * _u8) + (0.63446044921875 * _u10)
        _D = (0.068359375 * _u6) + (0.15380859375 * _u8) + (0.23792266845703125 * _u10)
        _E = (0.01922607421875 * _u8) + (0.0528717041015625 * _u10)
        _F = (0.00528717041015625 * _u10)
        meridianArcLength = Datum.rMajor * (1 - _u2) * Math.PI * A_ - 1
        ' c0 to c12 are polynomial coefficients in f, combined with powers of cos²α into cSeries
        ' and into termA to termD.
        c0 = 1
        c1 = -0.25 * f * (1 + f + f2)
        c2 = 0.1875 * f2 * (1 + 2.25 * f)
        c3 = 0.1953125 * f3
        h = f3 * (1 + 2.25 * f)
        c4 = -f2 * (1 + f + f2) / 4
        c5 = 0.1875 * h
        c6 = -0.1953125 * f4
        c7 = -c4
        c8 = -0.25 * h
        c9 = 0.29296875 * f4
        c10 = 0.03125 * h
        c11 = 0.05859375 * f4
        c12 = 5 * f4 / 768
        ' The difference is wrapped into [-π, π) so the path goes the short way around; a raw 3π/2
        ' becomes -π/2, and the sign later chooses east or west.
        lonDiff = castToAngleRange(ToPoint.Longitude - FromPoint.Longitude)
        absLonDiff = Math.Abs(lonDiff)

        If absLonDiff < 5.0E-14 Then
            ' Points on the same meridian
            distance = getMeridianArcLengthRadians(FromPoint.Latitude, ToPoint.Latitude, Datum)
            ' On one meridian the azimuth is 0 when the target lies further north and π otherwise,
            ' which includes equal latitudes.
            azimuth1 = CDbl(IIf(ToPoint.Latitude > FromPoint.Latitude, 0, Math.PI))
            Return azimuth1
        Else
            ep2 = e2 / (1 - e2)
            ' antipodalLimit is π·(1 - f). Points both within 0.007 rad of the equator and at
            ' least that far apart in longitude take a separate iteration for α.
            antipodalLimit = Math.PI * g
            If absLonDiff >= antipodalLimit And FromPoint.Latitude < 0.007 And FromPoint.Latitude > -0.007 And _
                ToPoint.Latitude < 0.007 And ToPoint.Latitude > -0.007 Then
                ' Nearly antipodal points on the equator
                sinAlpha0 = (Math.PI - absLonDiff) / (Math.PI * f)
                alphaN = Math.Asin(sinAlpha0)
                iterAntipodal = 0
                deltaAlpha = Double.MaxValue
                Do While deltaAlpha >= 5.0E-13
                    iterAntipodal += 1
                    If iterAntipodal > 8 Then Return 0
                    tmp = Math.Cos(alphaN)
                    cos2Alpha = tmp * tmp
                    cSeries = c0 + c1 * cos2Alpha + c2 * cos2Alpha * cos2Alpha + c3 * cos2Alpha * cos2Alpha * cos2Alpha
                    sinAlphaNew = sinAlpha0 / cSeries
                    tmp = Math.Asin(sinAlphaNew)
                    alphaPrev = alphaN
                    alphaN = tmp
                    deltaAlpha = Math.Abs(tmp - alphaPrev)
                Loop
                ' A westward difference mirrors the angle to 2π - α; castToAngleRange can give a
                ' negative value, which is lifted by 2π into [0, 2π).
                alpha1 = CDbl(IIf(lonDiff < 0, 2 * Math.PI - tmp, tmp))
                azimuth1 = castToAngleRange(alpha1)
                If azimuth1 < 0 Then azimuth1 = 2 * Math.PI + azimuth1
                alpha2 = 2 * Math.PI - alpha1
                tmp = Math.Cos(alpha1)
                k2 = ep2 * tmp * tmp
                k4 = k2 * k2
                k6 = k4 * k2
                k8 = k6 * k2
                seriesA = 1 + 0.25 * k2 + 0.046875 * k4 + 0.01953125 * k6 + -0.01068115234375 * k8
                tmp = Math.Sin(alpha1)
                antipodalArc = Datum.rMajor * Math.PI * (1 - f * Math.Abs(tmp) * cSeries - seriesA * g)
                distance = Datum.rMajor * absLonDiff - antipodalArc
                Return azimuth1
            Else
                ' Reduced latitudes are U = atan((1 - f)·tan φ); their sines and cosines stay
                ' fixed during the iteration.
                U1 = Math.Atan(g * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude))
                U2 = Math.Atan(g * Math.Sin(ToPoint.Latitude) / Math.Cos(ToPoint.Latitude))
                sinU1 = Math.Sin(U1)
                cosU1 = Math.Cos(U1)
                sinU2 = Math.Sin(U2)
                cosU2 = Math.Cos(U2)
                lambda = lonDiff
                iter = 0
                deltaLambda = Double.MaxValue
                ' λ starts at the plain longitude difference and is refined until two passes
                ' differ by less than 5e-14; after 8 passes without that, 0 is returned.
                Do While deltaLambda >= 5.0E-14
                    iter += 1
                    If iter > 8 Then Return 0
                    cosLambda = Math.Cos(lambda)
                    sinLambda = Math.Sin(lambda)
                    cos_sigma = sinU1 * sinU2 + cosU1 * cosU2 * cosLambda
                    sin_sigma = Math.Sqrt(sinLambda * cosU2 * sinLambda * cosU2 + _
                                (sinU2 * cosU1 - sinU1 * cosU2 * cosLambda) * (sinU2 * cosU1 - sinU1 * cosU2 * cosLambda))
                    sigma = Math.Atan2(sin_sigma, cos_sigma)
                    sin_alpha = cosU1 * cosU2 * sinLambda / sin_sigma
                    cosSq_alpha = 1 - sin_alpha * sin_alpha
                    cosSq_alpha2 = cosSq_alpha * cosSq_alpha
                    cosSq_alpha3 = cosSq_alpha * cosSq_alpha2
                    termA = f + c4 * cosSq_alpha + c5 * cosSq_alpha2 + c6 * cosSq_alpha3
                    termB = c7 * cosSq_alpha + c8 * cosSq_alpha2 + c9 * cosSq_alpha3
                    termC = c10 * cosSq_alpha2 + c11 * cosSq_alpha3
                    termD = c12 * cosSq_alpha3
                    corr = 0
                    ' corr turns cos σ into cos 2σm; when cos²α is at or below 5e-15 the geodesic
                    ' lies along the equator and the correction stays 0.
                    If cosSq_alpha > 5.0E-15 Then corr = -2 * sinU1 * sinU2 / cosSq_alpha
                    cos2sigma_m = cos_sigma + corr
                    cos4sigma_m = 2 * cos2sigma_m * cos2sigma_m - 1
                    ' cos4sigma_m and cos6sigma_m come from the double- and triple-angle
                    ' identities on cos 2σm, and sin3sigma from the triple-angle identity on sin
                    ' σ, so the series need no further trigonometric calls.
                    cos6sigma_m = cos2sigma_m * (4 * cos2sigma_m * cos2sigma_m - 3)
                    sin2sigma = 2 * sin_sigma * cos_sigma
                    sin3sigma = sin_sigma * (3 - 4 * sin_sigma * sin_sigma)
                    lambdaCorr = sin_alpha * (termA * sigma + termB * sin_sigma * cos2sigma_m + termC * sin2sigma * cos4sigma_m + _
                                termD * sin3sigma * cos6sigma_m)
                    lambdaNew = lonDiff + lambdaCorr
                    deltaLambda = Math.Abs(lambdaNew - lambda)
                    lambda = lonDiff + lambdaCorr
                Loop
                u2b = ep2 * cosSq_alpha
                kA = 1 + u2b * (0.25 + u2b * (-0.046875 + u2b * (0.01953125 - u2b * 0.01068115234375)))
                kB = u2b * (-0.25 + u2b * (0.0625 + u2b * (-0.029296875 + u2b * 0.01708984375)))
                kC = u2b * u2b * (-0.0078125 + u2b * (0.005859375 - u2b * 0.0042724609375))
                kD = u2b * u2b * u2b * (-0.0006510416666666666 + u2b * 0.0008138020833333334)
                distance = Datum.rMinor * (kA * sigma + kB * sin_sigma * cos2sigma_m + kC * sin2sigma * cos4sigma_m + _
                                kD * sin3sigma * cos6sigma_m)
                ' The default is due east (π/2) or due west (3π/2) by the sign of the longitude
                ' difference, and it stands only when both reduced-latitude sines are below 5e-15.
                ' Otherwise sin_alpha/cos U1 is sin α1, dividing it by tanRatio gives cos α1, and
                ' Atan2 returns α1 in its proper quadrant.
                azimuth0 = CDbl(IIf(lonDiff < 0, 3 * Math.PI / 2, Math.PI / 2))
                If Math.Abs(sinU1) >= 5.0E-15 Or Math.Abs(sinU2) >= 5.0E-15 Then
                    tanRatio = sinLambda * cosU2 / (sinU2 * cosU1 - cosLambda * sinU1 * cosU2)
                    sinAlphaOverCosU1 = sin_alpha / cosU1
                    azimuth0 = Math.Atan2(sinAlphaOverCosU1, sinAlphaOverCosU1 / tanRatio)
                End If
                ' Example: an Atan2 result of -π/2 stays -π/2 after castToAngleRange and becomes
                ' 3π/2 on the next line.
                azimuth1 = castToAngleRange(azimuth0)
                If azimuth1 < 0 Then azimuth1 = 2 * Math.PI + azimuth1
                Return azimuth1
            End If
        End If

    End Function

    ''' <summary>
    ''' The arc σ on the auxiliary sphere starts at distance/(b·A) and is refined until successive
    ''' values differ by at most 5e-14, with no limit on passes. Latitude and longitude then follow
    ''' from σ, and the longitude is wrapped into [-π, π).
    ''' </summary>
    Public Function ComputeDestination(ByVal FromPoint As Coordinates.GeoCoordRad, _
                                       ByVal Azimuth As Double, ByVal Distance As Double, _
                                           ByVal Datum As XsdDatums.datumType) As Coordinates.GeoCoordRad

        ' Name        : ComputeDestination
        ' Purpose     : Calculates the destination point from a start point, an azimuth and a distance
        '               on the ellipsoid (direct geodesic problem)
        ' Return      : The destination coordinate (in radiant)
        ' FromPoint   : Start coordinate (in radiant)
        ' Azimuth     : Azimuth at start (in radiant)
        ' Distance    : Distance in meters
        ' Datum       : Datum to use for resolution

        Dim f, g, tu1, sinAz, cosAz, sigma1, cosU1, sinU1, sin_alpha, cosSq_alpha As Double
        Dim tmpK, tmpA, tmpB, sigma, delta, sin_sigma, cos_sigma, cos2sigma_m, tmpV, lat, lon As Double

        f = (Datum.rMajor - Datum.rMinor) / Datum.rMajor
        g = 1 - f
        tu1 = g * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude)
        sinAz = Math.Sin(Azimuth)
        cosAz = Math.Cos(Azimuth)
        ' sigma1 holds twice the arc from the equator crossing to the start, so cos(sigma1 +
        ' sigma) below is cos 2σm directly; a cosAz of exactly 0 sets it to 0.
        sigma1 = CDbl(IIf(cosAz <> 0, Math.Atan2(tu1, cosAz) * 2, 0))
        cosU1 = 1 / Math.Sqrt(tu1 * tu1 + 1)
        sinU1 = tu1 * cosU1
        sin_alpha = cosU1 * sinAz
        cosSq_alpha = 1 - sin_alpha * sin_alpha
        ' tmpK is k = (√(1+u²) - 1)/(√(1+u²) + 1) with u² = (1/(1-f)² - 1)·cos²α. tmpA becomes A =
        ' (1 + k²/4)/(1 - k), and tmpB becomes -k·(1 - 3k²/8), the same pair as in
        ' OrthodromicDistance.
        tmpK = Math.Sqrt((1 / g / g - 1) * cosSq_alpha + 1) + 1
        tmpK = (tmpK - 2) / tmpK
        tmpA = 1 - tmpK
        tmpA = (tmpK * tmpK / 4 + 1) / tmpA
        tmpB = (0.375 * tmpK * tmpK - 1) * tmpK
        ' tu1 is reused for distance/(b·A), which is both the first guess for σ and the constant
        ' term of every refinement.
        tu1 = Distance / g / Datum.rMajor / tmpA
        sigma = tu1
        delta = Double.MaxValue
        Do While delta > 5.0E-14
            sin_sigma = Math.Sin(sigma)
            cos_sigma = Math.Cos(sigma)
            cos2sigma_m = Math.Cos(sigma1 + sigma)
            ' Inside the loop tmpA keeps the previous σ for the convergence test and tmpK holds
            ' cos σ·(2cos²2σm - 1). sigma briefly holds 4cos²2σm - 3 before being overwritten with
            ' the new σ.
            tmpV = cos2sigma_m * cos2sigma_m * 2 - 1
            tmpA = sigma
            tmpK = tmpV * cos_sigma
            sigma = tmpV + tmpV - 1
            sigma = (((sin_sigma * sin_sigma * 4 - 3) * sigma * cos2sigma_m * tmpB / 6 + tmpK) * tmpB / 4 - cos2sigma_m) * _
                        sin_sigma * tmpB + tu1
            delta = Math.Abs(sigma - tmpA)
        Loop
        ' sigma1 is reused for cos U1·cos σ·cos α1 - sin U1·sin σ, which together with sin α forms
        ' the latitude's horizontal term, scaled by (1 - f).
        sigma1 = cosU1 * cos_sigma * cosAz - sinU1 * sin_sigma
        tmpA = g * Math.Sqrt(sin_alpha * sin_alpha + sigma1 * sigma1)
        tmpB = sinU1 * cos_sigma + cosU1 * sin_sigma * cosAz
        lat = Math.Atan2(tmpB, tmpA)
        tmpA = cosU1 * cos_sigma - sinU1 * sin_sigma * cosAz
        ' tmpK is the longitude on the auxiliary sphere; tmpA then becomes C and tmpB the bracket
        ' times sin α, giving longitude = start + tmpK - (1 - C)·f·tmpB.
        tmpK = Math.Atan2(sin_sigma * sinAz, tmpA)
        tmpA = ((-3 * cosSq_alpha + 4) * f + 4) * cosSq_alpha * f / 16
        tmpB = ((tmpV * cos_sigma * tmpA + cos2sigma_m) * sin_sigma * tmpA + sigma) * sin_alpha
        lon = FromPoint.Longitude + tmpK - (1 - tmpA) * tmpB * f
        lon = castToAngleRange(lon)
        Return New Coordinates.GeoCoordRad(lon, lat, 0)

    End Function

    ''' <summary>
    ''' Subtracts the nearest whole number of turns to land in [-π, π): 3π/2 gives -π/2, π gives -π,
    ''' and -π stays -π.
    ''' </summary>
    Private Function castToAngleRange(ByVal alpha As Double) As Double
        Return alpha - 2 * Math.PI * Math.Floor(alpha / (2 * Math.PI) + 0.5)
    End Function

    ''' <summary>
    ''' Meridian arc = rMajor·(1 - e²)·(A·Δφ + periodic sine terms). Except when P1 is about 0 and
    ''' |P2| lies within about 5e-15 of π/2, absP2 is reused for the sine-series sum, and absP1 is
    ''' then reused for A·Δφ. In the general case the absolute value makes the order of the two
    ''' latitudes irrelevant.
    ''' </summary>
    Private Function getMeridianArcLengthRadians(ByVal P1 As Double, ByVal P2 As Double, ByVal Datum As XsdDatums.datumType) As Double

        ' Returns the length in meters of the meridian arc between the latitudes P1 and P2 (in radiant)
        Dim f, g, f2, f3, f4, e2, _u2, _u4, _u6, _u8, _u10, A_, B_, _C, _D, _E, _F, delta_sigma As Double

        f = (Datum.rMajor - Datum.rMinor) / Datum.rMajor
        g = 1 - f
        f2 = f * f
        f3 = f * f2
        f4 = f * f3
        e2 = f * (2 - f)
        _u2 = e2
        _u4 = _u2 * _u2
        _u6 = _u4 * _u2
        _u8 = _u6 * _u2
        _u10 = _u8 * _u2
        A_ = 1 + (0.75 * _u2) + (0.703125 * _u4) + (0.68359375 * _u6) + (0.67291259765625 * _u8) + (0.6661834716796875 * _u10)
        B_ = (0.75 * _u2) + (0.9375 * _u4) + (1.025390625 * _u6) + (1.07666015625 * _u8) + (1.1103057861328125 * _u10)
        _C = (0.234375 * _u4) + (0.41015625 * _u6) + (0.538330078125 * _u8) + (0.63446044921875 * _u10)
        _D = (0.068359375 * _u6) + (0.15380859375 * _u8) + (0.23792266845703125 * _u10)
        _E = (0.01922607421875 * _u8) + (0.0528717041015625 * _u10)
        _F = (0.00528717041015625 * _u10)
        Dim absP1, absP2 As Double
        absP1 = Math.Abs(P1)
        absP2 = Math.Abs(P2)
        delta_sigma = P2 - P1
        If (absP1 > 5.0E-15) Or (absP2 <= 1.5707963267948915) Or (absP2 >= 1.5707963267949017) Then
            Dim s2 As Double = Math.Sin(P2 * 2) - Math.Sin(P1 * 2)
            Dim s4 As Double = Math.Sin(P2 * 4) - Math.Sin(P1 * 4)
            Dim s6 As Double = Math.Sin(P2 * 6) - Math.Sin(P1 * 6)
            Dim s8 As Double = Math.Sin(P2 * 8) - Math.Sin(P1 * 8)
            Dim s10 As Double = Math.Sin(P2 * 10) - Math.Sin(P1 * 10)
            absP2 = -s2 * B_ / 2 + s4 * _C / 4 - s6 * _D / 6 + s8 * _E / 8 - s10 * _F / 10
        End If
        absP1 = delta_sigma * A_
        Return Math.Abs(Datum.rMajor * (1 - e2) * (absP1 + absP2))
    End Function

    ' mouse pixel referred and translated in a panel
    ' X equivalent to panel Width * ScaleFact, Y equivalent to panel Height * ScaleFact
    Public Function PixToDist(ByVal ScaleFact As Double, ByVal VectShift As Coordinates.CartMeters, _
                              ByVal VectMapScrollPix As System.Drawing.Point, ByVal CartPixel As System.Drawing.Point) As Coordinates.CartMeters

        ' The scrolled pixel is scaled by ScaleFact and shifted, with Y negated because screen
        ' rows grow downward while map Y grows upward. Example: ScaleFact 2, VectShift (100, 500),
        ' scroll (10, 0) and pixel (5, 20) give X = 15·2 - 100 = -70 and Y = -40 + 500 = 460.
        Dim X As Double = ((CartPixel.X + VectMapScrollPix.X) * ScaleFact) - VectShift.X
        Dim Y As Double = (-(CartPixel.Y + VectMapScrollPix.Y) * ScaleFact) + VectShift.Y
        Return New Coordinates.CartMeters(X, Y, 0)

    End Function

    Public Function DistToPix(ByVal ScaleFact As Double, ByVal VectShift As Coordinates.CartMeters, _
                              ByVal VectMapScrollPix As System.Drawing.Point, ByVal PointDist As Coordinates.CartMeters) As System.Drawing.Point

        ' Inverse of the PixToDist above: (-70, 460) maps back to ((-70 + 100)/2 - 10, (-460 +
        ' 500)/2 - 0) = (5, 20); CInt rounds halves to even.
        Dim X As Integer = CInt(((PointDist.X + VectShift.X) / ScaleFact) - VectMapScrollPix.X)
        Dim Y As Integer = CInt(((-PointDist.Y + VectShift.Y) / ScaleFact) - VectMapScrollPix.Y)
        Dim CartPixel As New System.Drawing.Point(X, Y)
        Return CartPixel

    End Function

    Public Function PixToDist(ByVal ZoomFact As Double, ByVal MousePix As System.Drawing.Point, _
                              ByVal RastMapScrollPix As System.Drawing.Point, ByVal Map As XsdMap.map) As Coordinates.CartMeters
        ' The scrolled mouse pixel is divided by ZoomFact to get a raster pixel at zoom 1, then
        ' measured from the raster centre, the same origin the calibration matrices use. Example:
        ' zoom 2, mouse (300, 200), scroll (100, 0) and an 800x600 map give dX = 200 - 400 = -200
        ' and dY = 100 - 300 = -200.
        Dim dX As Double = ((MousePix.X + RastMapScrollPix.X) / ZoomFact) - (Map.size.width / 2)
        Dim dY As Double = ((MousePix.Y + RastMapScrollPix.Y) / ZoomFact) - (Map.size.height / 2)
        Dim VectX As Double, VectY As Double, VectMapX As Double, VectMapY As Double
        ' The coefficient count selects the model: 4 scales X and Y separately and adds offsets,
        ' while 6 is a full affine map that mixes dX and dY. Any other count, including none,
        ' returns Nothing.
        Select Case Map.gref.forCoeffCollection.Count
            Case 4
                ' similarity
                VectX = (Map.gref.forCoeffCollection(0) * dX) + Map.gref.forCoeffCollection(1)
                VectY = (Map.gref.forCoeffCollection(2) * dY) + Map.gref.forCoeffCollection(3)
                Return New Coordinates.CartMeters(VectX, VectY, 0)
            Case 6
                ' affine
                VectMapX = (Map.gref.forCoeffCollection(0) * dX) + (Map.gref.forCoeffCollection(1) * dY) + Map.gref.forCoeffCollection(2)
                VectMapY = (Map.gref.forCoeffCollection(3) * dX) + (Map.gref.forCoeffCollection(4) * dY) + Map.gref.forCoeffCollection(5)
                Return New Coordinates.CartMeters(VectMapX, VectMapY, 0)
            Case Else
                Return Nothing
        End Select

    End Function

    Public Function DistToPix(ByVal ZoomFact As Double, ByVal PointDist As Coordinates.CartMeters, _
                            ByVal RastMapScrollPix As System.Drawing.Point, ByVal Map As XsdMap.map) As System.Drawing.Point
        Dim dX As Double
        Dim dY As Double
        Dim lMouseX As Integer
        Dim lMouseY As Integer
        ' Inverse coefficients map meters back to centred raster pixels; with a count other than 4
        ' or 6, dX and dY stay 0, so the result is the raster centre at the given zoom and scroll.
        Select Case Map.gref.invCoeffCollection.Count
            Case 4
                dX = (Map.gref.invCoeffCollection(0) * PointDist.X) + Map.gref.invCoeffCollection(1)
                dY = (Map.gref.invCoeffCollection(2) * PointDist.Y) + Map.gref.invCoeffCollection(3)
            Case 6
                dX = (Map.gref.invCoeffCollection(0) * PointDist.X) + (Map.gref.invCoeffCollection(1) * PointDist.Y) + _
                        Map.gref.invCoeffCollection(2)
                dY = (Map.gref.invCoeffCollection(3) * PointDist.X) + (Map.gref.invCoeffCollection(4) * PointDist.Y) + _
                        Map.gref.invCoeffCollection(5)
        End Select
        ' Undoes the centring and zoom, then the scroll, so the raster PixToDist followed by this
        ' returns the starting pixel up to CInt rounding.
        lMouseX = CInt((dX + (Map.size.width / 2)) * ZoomFact) - RastMapScrollPix.X
        lMouseY = CInt((dY + (Map.size.height / 2)) * ZoomFact) - RastMapScrollPix.Y
        Dim lPixel As New System.Drawing.Point(lMouseX, lMouseY)

        Return lPixel

    End Function

    ''' <summary>
    ''' Accepts exactly the nine names listed, compared as whole strings; any other text returns
    ''' False.
    ''' </summary>
    Public Function IsValidProjection(ByVal Projection As String) As Boolean

        Select Case Projection
            Case "Albers Conical Equal Area"
                Return True
            Case "Lambert Conformal Conic"
                Return True
            Case "Lambert Conformal Conic 2SP"
                Return True
            Case "Longitude/Latitude"
                Return True
            Case "Oblique Mercator"
                Return True
            Case "Mercator"
                Return True
            Case "Orthographic"
                Return True
            Case "Transverse Mercator"
                Return True
            Case "Cassini"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Normalises the parameters in place. The projection entry's flags say which parameters apply,
    ''' and each inapplicable one is reset to a neutral value: 0 for offsets, centres, azimuths and
    ''' standard latitudes, and 1 for the two scales. Conic projections then get fallback values
    ''' where the stored ones are unusable.
    ''' </summary>
    Public Sub AdjustProjParameters(ByRef lProj As XsdMap.projType)
        Dim lEnumProjection As XsdProjections.projectionType = GetProjection(App.gProjections, lProj.name)
        If Not lEnumProjection.falseEasting Then lProj.falseEasting = 0               'Not Applicable Not used
        If Not lEnumProjection.falseNorthing Then lProj.falseNorthing = 0             'Not Applicable Not used
        If Not lEnumProjection.centerLon Then lProj.centerLon = 0                     'Not Applicable Not used
        If Not lEnumProjection.centerLat Then lProj.centerLat = 0                     'Not Applicable Not used
        If Not lEnumProjection.scaleX Then lProj.scaleX = 1                           'Not Applicable Not used
        If Not lEnumProjection.scaleY Then lProj.scaleY = 1                           'Not Applicable Not used
        If Not lEnumProjection.centerLineAzimuth Then lProj.centerLineAzimuth = 0     'Not Applicable Not used
        If Not lEnumProjection.centerLineBearing Then lProj.centerLineBearing = 0     'Not Applicable Not used
        If Not lEnumProjection.firstStdLat Then lProj.firstStdLat = 0                 'Not Applicable Not used
        If Not lEnumProjection.secondStdLat Then lProj.secondStdLat = 0

        Select Case lProj.name
            Case "Lambert Conformal Conic", "Lambert Conformal Conic 2SP"
                ' For both Lambert variants a centre latitude of 0 or of magnitude 90 or more is
                ' replaced by 45, so a stored 90 becomes 45 while -30 is kept.
                If lProj.centerLat = 0 Or Math.Abs(lProj.centerLat) >= 90.0 Then lProj.centerLat = 45
            Case Else
        End Select

        Select Case lProj.name
            Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                ' If either standard parallel is 0, both are set together to 35 and 55, so a lone
                ' valid value is not paired with a default.
                If lProj.firstStdLat = 0 Or lProj.secondStdLat = 0 Then
                    lProj.firstStdLat = 35
                    lProj.secondStdLat = 55
                End If
            Case Else
        End Select

    End Sub

    'evaluate lat/lon of cover map
    Public Sub EvaluateCoverMap(ByRef Map As XsdMap.map)
        ' Each bound samples three raster pixels along one edge at zoom 1 with no scroll: two
        ' corners and the midpoint. They pass through the forward coefficients to map meters and
        ' are inverse-projected to radians, and the extreme value is kept. The forward
        ' coefficients must already exist. If any of the three inverse projections gives Nothing,
        ' that bound falls back to -180, 180, -90 or 90.
        Dim _coverMapD As Coordinates.GeoCoordRad, _coverMapE As Coordinates.GeoCoordRad, _
              _coverMapF As Coordinates.GeoCoordRad
        Dim lDatum As XsdDatums.datumType = GetDatum(App.gDatums, Map.datum)
        ' find min lon (west)
        _coverMapD = Functions.PixToDist(1, New Drawing.Point(0, 0), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapE = Functions.PixToDist(1, New Drawing.Point(0, Map.size.height), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        ' The mid-edge sample means a bound is not taken from the two corners alone.
        _coverMapF = Functions.PixToDist(1, New Drawing.Point(0, CInt(Map.size.height / 2)), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)

        If IsNothing(_coverMapD) Or IsNothing(_coverMapE) Or IsNothing(_coverMapF) Then
            Map.metadata.bounds.minlon = CDec(-180)
        Else
            ' Bounds are stored as Decimal degrees, converted from the radians the inverse
            ' projection returns.
            Map.metadata.bounds.minlon = CDec(Functions.RadToDeg(Math.Min(Math.Min(_coverMapD.Longitude, _
                _coverMapE.Longitude), _coverMapF.Longitude)))
        End If
        ' find max lon (east)
        _coverMapD = Functions.PixToDist(1, New Drawing.Point(Map.size.width, 0), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapE = Functions.PixToDist(1, New Drawing.Point(Map.size.width, Map.size.height), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapF = Functions.PixToDist(1, New Drawing.Point(Map.size.width, CInt(Map.size.height / 2)), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(_coverMapD) Or IsNothing(_coverMapE) Or IsNothing(_coverMapF) Then
            Map.metadata.bounds.maxlon = CDec(180)
        Else
            Map.metadata.bounds.maxlon = CDec(Functions.RadToDeg(Math.Max(Math.Max(_coverMapD.Longitude, _
                _coverMapE.Longitude), _coverMapF.Longitude)))
        End If
        ' find min lat (south)
        _coverMapD = Functions.PixToDist(1, New Drawing.Point(0, Map.size.height), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapE = Functions.PixToDist(1, New Drawing.Point(Map.size.width, Map.size.height), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapF = Functions.PixToDist(1, New Drawing.Point(CInt(Map.size.width / 2), Map.size.height), New Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(_coverMapD) Or IsNothing(_coverMapE) Or IsNothing(_coverMapF) Then
            Map.metadata.bounds.minlat = CDec(-90)
        Else
            Map.metadata.bounds.minlat = CDec(Functions.RadToDeg(Math.Min(Math.Min(_coverMapD.Latitude, _
                _coverMapE.Latitude), _coverMapF.Latitude)))
        End If
        ' find max lat (north)
        _coverMapD = Functions.PixToDist(1, New System.Drawing.Point(0, 0), New System.Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapE = Functions.PixToDist(1, New System.Drawing.Point(Map.size.width, 0), New System.Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        _coverMapF = Functions.PixToDist(1, New System.Drawing.Point(CInt(Map.size.width / 2), 0), New System.Drawing.Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(_coverMapD) Or IsNothing(_coverMapE) Or IsNothing(_coverMapF) Then
            Map.metadata.bounds.maxlat = CDec(90)
        Else
            Map.metadata.bounds.maxlat = CDec(Functions.RadToDeg(Math.Max(Math.Max(_coverMapD.Latitude, _
                _coverMapE.Latitude), _coverMapF.Latitude)))
        End If

    End Sub

    ''' <summary>
    ''' Fits the forward raster-to-map coefficients. Two control points give the 4-coefficient
    ''' scale-and-offset model, three give the affine model, and more are averaged over point
    ''' triangles. Every path throws the resource message on too few points, on a failed calibration
    ''' check, or on a NaN coefficient.
    ''' </summary>
    Public Sub EvaluateCoeffFor(ByRef Map As XsdMap.map)
        ' This is the highest coefficient index, so loops from 0 to ForCoeffQty cover all six
        ' affine coefficients.
        Const ForCoeffQty As Integer = 5

        Dim s As Double, SomaForCoeff As XsdMap.forCoeffCollection, Qty As Integer, Map2 As XsdMap.map
        Dim i As Integer, j As Integer, k As Integer, n As Integer

        Select Case Map.gref.grefpntCollection.Count
            Case 0, 1
                ' minimum number of points is 2 for the similarity transform and 3 for the affine transform
                Throw New System.Exception(My.Resources.Messages.TooFewPoints)
            Case 2
                EvaluateCoeffSimilarityFor(Map)
                If Not CheckGoodCalibration(Map) Then
                    Throw New System.Exception(My.Resources.Messages.PointsNoGood)
                End If
            Case 3
                EvaluateCoeffAffineFor(Map)
                If Not CheckGoodCalibration(Map) Then
                    Throw New System.Exception(My.Resources.Messages.PointsNoGood)
                End If
            Case Else
                ' average of the affine coefficients of every good triangle of points
                SomaForCoeff = New XsdMap.forCoeffCollection
                For i = 0 To ForCoeffQty
                    SomaForCoeff.Add(0)
                Next i

                Qty = 0
                ' Each triple i < j < k is tried once; five points give 10 triangles.
                For i = 0 To (Map.gref.grefpntCollection.Count - 3)
                    For j = i + 1 To (Map.gref.grefpntCollection.Count - 2)
                        For k = j + 1 To (Map.gref.grefpntCollection.Count - 1)
                            ' Four vertices, with the first repeated at the end, close the
                            ' triangle as PolygonArea requires.
                            Dim TempRast(3) As Coordinates.CartMeters
                            TempRast(0) = New Coordinates.CartMeters(Map.gref.grefpntCollection(i).x, Map.gref.grefpntCollection(i).y, 0)
                            TempRast(1) = New Coordinates.CartMeters(Map.gref.grefpntCollection(j).x, Map.gref.grefpntCollection(j).y, 0)
                            TempRast(2) = New Coordinates.CartMeters(Map.gref.grefpntCollection(k).x, Map.gref.grefpntCollection(k).y, 0)
                            TempRast(3) = New Coordinates.CartMeters(Map.gref.grefpntCollection(i).x, Map.gref.grefpntCollection(i).y, 0)
                            s = Functions.PolygonArea(TempRast)
                            ' skip triangles too small for a good calibration
                            If s <= (CDbl(Map.size.width) * CDbl(Map.size.height) * 2 / 100) Then
                                GoTo NextPoint
                            End If
                            ' A deep copy lets the three chosen points replace the control list
                            ' while Map itself stays untouched; the copy keeps the same datum,
                            ' projection and size.
                            Map2 = CType(Functions.ObjectCopy(Map), XsdMap.map)

                            If (Map2.gref.grefpntCollection.Count > 0) Then
                                Map2.gref.grefpntCollection.RemoveRange(0, Map2.gref.grefpntCollection.Count)
                            End If
                            Dim lRastCoord As New XsdMap.grefpntType
                            lRastCoord.x = Map.gref.grefpntCollection.Item(i).x
                            lRastCoord.y = Map.gref.grefpntCollection.Item(i).y
                            lRastCoord.lat = Map.gref.grefpntCollection.Item(i).lat
                            lRastCoord.lon = Map.gref.grefpntCollection.Item(i).lon
                            Map2.gref.grefpntCollection.Add(lRastCoord)

                            lRastCoord = New XsdMap.grefpntType
                            lRastCoord.x = Map.gref.grefpntCollection.Item(j).x
                            lRastCoord.y = Map.gref.grefpntCollection.Item(j).y
                            lRastCoord.lat = Map.gref.grefpntCollection.Item(j).lat
                            lRastCoord.lon = Map.gref.grefpntCollection.Item(j).lon
                            Map2.gref.grefpntCollection.Add(lRastCoord)

                            lRastCoord = New XsdMap.grefpntType
                            lRastCoord.x = Map.gref.grefpntCollection.Item(k).x
                            lRastCoord.y = Map.gref.grefpntCollection.Item(k).y
                            lRastCoord.lat = Map.gref.grefpntCollection.Item(k).lat
                            lRastCoord.lon = Map.gref.grefpntCollection.Item(k).lon
                            Map2.gref.grefpntCollection.Add(lRastCoord)

                            ' A singular system makes LinearEqSystem throw; that triangle is
                            ' skipped rather than aborting the whole fit.
                            Try
                                EvaluateCoeffAffineFor(Map2)
                            Catch ex As Exception
                                GoTo NextPoint
                            End Try

                            ' Only triangles that pass the check add their six coefficients to the
                            ' sums, and Qty counts them for the average.
                            If CheckGoodCalibration(Map2) Then
                                Qty = Qty + 1
                                For n = 0 To ForCoeffQty
                                    SomaForCoeff(n) = SomaForCoeff(n) + Map2.gref.forCoeffCollection(n)
                                Next n
                            End If
NextPoint:
                        Next k
                    Next j
                Next i
                ' With no accepted triangle there is nothing to average. Otherwise each sum is
                ' divided by Qty, so first coefficients of 0.9 and 1.1 from two triangles give
                ' 1.0.
                If Qty = 0 Then
                    Throw New System.Exception(My.Resources.Messages.PointsNoGood)
                End If
                For i = 0 To ForCoeffQty
                    SomaForCoeff(i) = SomaForCoeff(i) / Qty
                Next i
                ' The new collection replaces the old one, dropping any earlier coefficients on
                ' Map.
                Map.gref.forCoeffCollection = SomaForCoeff

        End Select
        ' Final guard for all three paths: a NaN in any coefficient fails the fit.
        For i = 0 To Map.gref.forCoeffCollection.Count - 1
            If Double.IsNaN(Map.gref.forCoeffCollection(i)) Then
                Throw New System.Exception(My.Resources.Messages.PointsNoGood)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Projects the map's projection centre forward and converts it to a raster pixel through the
    ''' inverse coefficients. It returns True when each step produces a value and False when one
    ''' gives Nothing or throws; the pixel is not compared with the raster bounds.
    ''' </summary>
    Private Function CheckGoodCalibration(ByRef Map As XsdMap.map) As Boolean
        Dim RGeo As Coordinates.GeoCoordRad, DistGeo As Coordinates.CartMeters, test_ As System.Drawing.Point

        Try
            RGeo = New Coordinates.GeoCoordRad(Functions.DegToRad(Map.proj.centerLon), Functions.DegToRad(Map.proj.centerLat), 0)
            If Not IsNothing(RGeo) Then
                DistGeo = RGeo.ProjectionForward(GetDatum(App.gDatums, Map.datum), Map.proj)
                If Not IsNothing(DistGeo) Then
                    test_ = Functions.DistToPix(1, DistGeo, New System.Drawing.Point(0, 0), Map)
                Else
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Derives the inverse set from the forward one, choosing the model by its count; any other
    ''' count leaves the inverse collection as it was. A NaN in the result throws.
    ''' </summary>
    Public Sub EvaluateCoeffInv(ByRef Map As XsdMap.map)

        Select Case Map.gref.forCoeffCollection.Count
            Case 4
                EvaluateCoeffSimilarityInv(Map)
            Case 6
                EvaluateCoeffAffineInv(Map)
        End Select

        For i = 0 To Map.gref.invCoeffCollection.Count - 1
            If Double.IsNaN(Map.gref.invCoeffCollection(i)) Then
                Throw New System.Exception(My.Resources.Messages.PointsNoGood)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Two independent one-dimensional fits: map X = a0·dX + a1 and map Y = b0·dY + b1, where dX
    ''' and dY are offsets from the raster centre. The matrices are sized by the point count, which
    ''' is 2 on this path, giving 2x2 systems.
    ''' </summary>
    Private Sub EvaluateCoeffSimilarityFor(ByRef Map As XsdMap.map)
        Dim a() As Double, b() As Double
        Dim Datum As XsdDatums.datumType = GetDatum(App.gDatums, Map.datum)
        Dim CoeffMatrixX(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double
        Dim CoeffMatrixY(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double
        Dim projX() As Double, projY() As Double, RGeoProj As Coordinates.GeoCoordRad, i As Integer
        Dim PGeo As Coordinates.CartMeters, j As Integer, k As Integer

        For i = 0 To Map.gref.grefpntCollection.Count - 1
            CoeffMatrixX(i, 0) = Map.gref.grefpntCollection(i).x - (Map.size.width / 2)
            CoeffMatrixX(i, 1) = 1
            CoeffMatrixY(i, 0) = Map.gref.grefpntCollection(i).y - (Map.size.height / 2)
            CoeffMatrixY(i, 1) = 1
        Next i

        ReDim projX(Map.gref.grefpntCollection.Count - 1), projY(Map.gref.grefpntCollection.Count - 1)
        For i = 0 To Map.gref.grefpntCollection.Count - 1
            ' Control points store degrees; they are projected forward with the map's datum and
            ' projection to get the map-meter targets.
            RGeoProj = New Coordinates.GeoCoordRad(Functions.DegToRad(Map.gref.grefpntCollection(i).lon), Functions.DegToRad(Map.gref.grefpntCollection(i).lat), 0)
            PGeo = RGeoProj.ProjectionForward(Datum, Map.proj)
            projX(i) = PGeo.X
            projY(i) = PGeo.Y
        Next i

        a = Functions.LinearEqSystem(CoeffMatrixX, projX)
        b = Functions.LinearEqSystem(CoeffMatrixY, projY)
        ' Stored as a0, a1, b0, b1, the order the 4-coefficient branch of PixToDist reads.
        If Map.gref.forCoeffCollection.Count > 0 Then Map.gref.forCoeffCollection.RemoveRange(0, Map.gref.forCoeffCollection.Count)
        For j = 0 To a.Length - 1
            Map.gref.forCoeffCollection.Add(a(j))
        Next j
        For k = 0 To b.Length - 1
            Map.gref.forCoeffCollection.Add(b(k))
        Next k
    End Sub

    ''' <summary>
    ''' Inverts each line on its own: from X = c0·d + c1, d = X/c0 - c1/c0. Example c0 = 2, c1 = 10:
    ''' X = 30 gives 0.5·30 - 5 = 10.
    ''' </summary>
    Private Sub EvaluateCoeffSimilarityInv(ByRef Map As XsdMap.map)
        If Map.gref.invCoeffCollection.Count > 0 Then Map.gref.invCoeffCollection.RemoveRange(0, Map.gref.invCoeffCollection.Count)
        Map.gref.invCoeffCollection.Add(1 / Map.gref.forCoeffCollection(0))
        Map.gref.invCoeffCollection.Add(-(Map.gref.forCoeffCollection(1) / Map.gref.forCoeffCollection(0)))
        Map.gref.invCoeffCollection.Add(1 / Map.gref.forCoeffCollection(2))
        Map.gref.invCoeffCollection.Add(-(Map.gref.forCoeffCollection(3) / Map.gref.forCoeffCollection(2)))
    End Sub

    ''' <summary>
    ''' Affine fit through exactly three points. Each row is [dX, dY, 1] with offsets from the
    ''' raster centre, and one matrix serves both systems because only the right-hand side differs.
    ''' Results are stored as three coefficients for map X followed by three for map Y, the layout
    ''' PixToDist reads.
    ''' </summary>
    Private Sub EvaluateCoeffAffineFor(ByRef Map As XsdMap.map)

        Dim a() As Double, b() As Double
        Dim Datum As XsdDatums.datumType = GetDatum(App.gDatums, Map.datum)
        Dim CoeffMatrixX(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double

        Dim projX() As Double, projY() As Double, RGeoProj As Coordinates.GeoCoordRad, i As Integer
        Dim PGeo As Coordinates.CartMeters, j As Integer, k As Integer

        For i = 0 To Map.gref.grefpntCollection.Count - 1
            CoeffMatrixX(i, 0) = Map.gref.grefpntCollection(i).x - (Map.size.width / 2)
            CoeffMatrixX(i, 1) = Map.gref.grefpntCollection(i).y - (Map.size.height / 2)
            CoeffMatrixX(i, 2) = 1
        Next i

        ReDim projX(Map.gref.grefpntCollection.Count - 1), projY(Map.gref.grefpntCollection.Count - 1)
        For i = 0 To (Map.gref.grefpntCollection.Count - 1)
            RGeoProj = New Coordinates.GeoCoordRad(DegToRad((Map.gref.grefpntCollection(i).lon)), DegToRad(Map.gref.grefpntCollection(i).lat), 0)
            PGeo = RGeoProj.ProjectionForward(Datum, Map.proj)
            projX(i) = PGeo.X
            projY(i) = PGeo.Y
        Next i

        a = Functions.LinearEqSystem(CoeffMatrixX, projX)
        b = Functions.LinearEqSystem(CoeffMatrixX, projY)
        If Map.gref.forCoeffCollection.Count > 0 Then Map.gref.forCoeffCollection.RemoveRange(0, Map.gref.forCoeffCollection.Count)
        For j = 0 To a.Length - 1
            Map.gref.forCoeffCollection.Add(a(j))
        Next j
        For k = 0 To b.Length - 1
            Map.gref.forCoeffCollection.Add(b(k))
        Next k
    End Sub

    ''' <summary>
    ''' Inverts the 2x2 linear part with Det = c0·c4 - c1·c3. Example forward (2, 0, 10, 0, 4, 20)
    ''' gives Det = 8 and inverse (0.5, 0, -5, 0, 0.25, -5), so X = 2·dX + 10 returns as dX = 0.5·X
    ''' - 5.
    ''' </summary>
    Private Sub EvaluateCoeffAffineInv(ByRef Map As XsdMap.map)
        If Map.gref.invCoeffCollection.Count > 0 Then Map.gref.invCoeffCollection.RemoveRange(0, Map.gref.invCoeffCollection.Count)
        Dim Det As Double = Map.gref.forCoeffCollection(0) * Map.gref.forCoeffCollection(4) - Map.gref.forCoeffCollection(1) * Map.gref.forCoeffCollection(3)
        Map.gref.invCoeffCollection.Add((Map.gref.forCoeffCollection(4) / Det))
        Map.gref.invCoeffCollection.Add(-(Map.gref.forCoeffCollection(1) / Det))
        Map.gref.invCoeffCollection.Add(((Map.gref.forCoeffCollection(1) * Map.gref.forCoeffCollection(5) - Map.gref.forCoeffCollection(4) * Map.gref.forCoeffCollection(2)) / Det))
        Map.gref.invCoeffCollection.Add(-(Map.gref.forCoeffCollection(3) / Det))
        Map.gref.invCoeffCollection.Add((Map.gref.forCoeffCollection(0) / Det))
        Map.gref.invCoeffCollection.Add((Map.gref.forCoeffCollection(3) * Map.gref.forCoeffCollection(2) - Map.gref.forCoeffCollection(0) * Map.gref.forCoeffCollection(5)) / Det)
    End Sub

    ''' <summary>
    ''' Drops everything from the first asterisk on, then splits at commas, keeping empty fields:
    ''' 'a,,b*xx' gives 'a', '' and 'b'.
    ''' </summary>
    Public Function GetWords(ByVal sentence As String) As String()

        If (sentence.IndexOf("*") <> -1) Then
            sentence = sentence.Substring(0, sentence.IndexOf("*"))
        End If
        Dim Words() As String = sentence.Split(New [Char]() {","c})
        Return Words

    End Function

    ''' <summary>
    ''' Makes a deep copy through a BinaryFormatter round trip in memory, so each object in the
    ''' graph must be serialisable or Serialize throws. 5000 is only the stream's starting capacity.
    ''' </summary>
    Public Function ObjectCopy(ByVal obj As Object) As Object
        Dim mStream As New MemoryStream(5000)
        Dim Context As New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.Clone)
        Dim bFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter(Nothing, Context)

        bFormatter.Serialize(mStream, obj)
        mStream.Seek(0, SeekOrigin.Begin)

        Dim objCopy As Object = bFormatter.Deserialize(mStream)
        mStream.Close()
        Return objCopy
    End Function

    ''' <summary>
    ''' Example: chars with codes 1 and 2 give 513 when big is False and 258 when it is True on a
    ''' little-endian machine; chars must hold two entries from index on.
    ''' </summary>
    Public Function GetShort(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Short

        Dim sBytes(1) As Byte

        ' Each char becomes one byte through code page 28591 (Latin-1). When big is True the bytes
        ' are reversed before BitConverter reads them in machine order.
        sBytes = System.Text.Encoding.GetEncoding(28591).GetBytes(chars, index, 2)
        If big Then System.Array.Reverse(sBytes)
        Return System.BitConverter.ToInt16(sBytes, 0)

    End Function

    ''' <summary>
    ''' Four-char form: on a little-endian machine, codes 0, 0, 1, 0 give 65536 when big is False
    ''' and 256 when it is True.
    ''' </summary>
    Public Function GetInteger(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Integer

        Dim iBytes(3) As Byte

        iBytes = System.Text.Encoding.GetEncoding(28591).GetBytes(chars, index, 4)
        If big Then System.Array.Reverse(iBytes)
        Return System.BitConverter.ToInt32(iBytes, 0)

    End Function

    ''' <summary>
    ''' Eight-char form of the same scheme, read as an IEEE double.
    ''' </summary>
    Public Function GetDouble(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Double

        Dim dBytes(7) As Byte

        dBytes = System.Text.Encoding.GetEncoding(28591).GetBytes(chars, index, 8)
        If big Then System.Array.Reverse(dBytes)
        Return System.BitConverter.ToDouble(dBytes, 0)

    End Function

    ''' <summary>
    ''' Writes num's two bytes, reversed when big is True, into chars from index on as Latin-1
    ''' characters; the caller's array is changed in place and also returned. CopyTo throws if fewer
    ''' than two slots remain.
    ''' </summary>
    Public Function PutShort(ByVal num As Short, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim sBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then System.Array.Reverse(sBytes)
        System.Text.Encoding.GetEncoding(28591).GetChars(sBytes).CopyTo(chars, index)
        Return chars

    End Function

    ''' <summary>
    ''' Four-byte form of PutShort, with the same in-place write and byte order rule.
    ''' </summary>
    Public Function PutInteger(ByVal num As Integer, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim iBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then System.Array.Reverse(iBytes)
        System.Text.Encoding.GetEncoding(28591).GetChars(iBytes).CopyTo(chars, index)
        Return chars

    End Function

    ''' <summary>
    ''' Eight-byte form for a double; chars needs eight free slots from index on.
    ''' </summary>
    Public Function PutDouble(ByVal num As Double, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim dBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then System.Array.Reverse(dBytes)
        System.Text.Encoding.GetEncoding(28591).GetChars(dBytes).CopyTo(chars, index)
        Return chars

    End Function

    ''' <summary>
    ''' Builds an opaque colour from the first three bytes, read as red, green and blue.
    ''' </summary>
    Public Function RgbToColor(ByVal rgbValues() As Byte) As System.Drawing.Color

        Return System.Drawing.Color.FromArgb(rgbValues(0), rgbValues(1), rgbValues(2))

    End Function

    ''' <summary>
    ''' Inverse of RgbToColor; the alpha channel is dropped.
    ''' </summary>
    Public Function ColorToRgb(ByVal col As System.Drawing.Color) As Byte()

        Dim colbytes(2) As Byte

        colbytes(0) = col.R
        colbytes(1) = col.G
        colbytes(2) = col.B
        Return colbytes

    End Function

    ''' <summary>
    ''' Sizes are stored in millimetres and converted to points at 72 per inch, so 5 mm gives about
    ''' 14.17 pt. Bold and italic are merged with Xor, which acts as Or here because Regular is 0. A
    ''' named face takes priority, and without one the generic family selects a system font.
    ''' </summary>
    Public Function GpxStyleToFont(ByVal lGpxStyleFont As XsdGpxStyle.fontType) As System.Drawing.Font

        Dim lDrawingFont As System.Drawing.Font
        If Not IsNothing(lGpxStyleFont.family.face) AndAlso lGpxStyleFont.family.face <> "" Then
            lDrawingFont = New System.Drawing.Font(lGpxStyleFont.family.face, CSng(lGpxStyleFont.size * 72 / 25.4), _
                                CType(CInt(IIf(lGpxStyleFont.weight = XsdGpxStyle.weightType.bold, FontStyle.Bold, FontStyle.Regular)) Xor _
                                CInt(IIf(lGpxStyleFont.style = XsdGpxStyle.styleType.italic, FontStyle.Italic, FontStyle.Regular)), FontStyle))
        Else
            ' If the generic family matches none of the three cases, lGenericFont keeps the enum's
            ' default value.
            Dim lGenericFont As System.Drawing.Text.GenericFontFamilies
            Select Case lGpxStyleFont.family.generic
                Case XsdGpxStyle.genericFontFamilyType.monospace
                    lGenericFont = System.Drawing.Text.GenericFontFamilies.Monospace
                Case XsdGpxStyle.genericFontFamilyType.sans_serif
                    lGenericFont = System.Drawing.Text.GenericFontFamilies.SansSerif
                Case XsdGpxStyle.genericFontFamilyType.serif
                    lGenericFont = System.Drawing.Text.GenericFontFamilies.Serif
            End Select
            lDrawingFont = New System.Drawing.Font(New FontFamily(lGenericFont), CSng(lGpxStyleFont.size * 72 / 25.4), _
                                CType(CInt(IIf(lGpxStyleFont.weight = XsdGpxStyle.weightType.bold, FontStyle.Bold, FontStyle.Regular)) Xor _
                                CInt(IIf(lGpxStyleFont.style = XsdGpxStyle.styleType.italic, FontStyle.Italic, FontStyle.Regular)), FontStyle))
        End If
        Return lDrawingFont

    End Function

    ''' <summary>
    ''' Reverse of GpxStyleToFont: the face name is copied, the generic family is always sans_serif,
    ''' and points become millimetres, so 14.17 pt gives about 5 mm; only bold and italic are
    ''' carried over.
    ''' </summary>
    Public Function FontToGpxStyle(ByVal lFont As Font) As XsdGpxStyle.fontType

        Dim lGpxStyleFont As New XsdGpxStyle.fontType
        lGpxStyleFont.family.face = lFont.Name
        lGpxStyleFont.family.generic = XsdGpxStyle.genericFontFamilyType.sans_serif
        lGpxStyleFont.size = CDec(lFont.Size * 25.4 / 72)
        lGpxStyleFont.weight = CType(IIf((lFont.Style And FontStyle.Bold) <> 0, XsdGpxStyle.weightType.bold, XsdGpxStyle.weightType.normal) _
                                , XsdGpxStyle.weightType)
        lGpxStyleFont.style = CType(IIf((lFont.Style And FontStyle.Italic) <> 0, XsdGpxStyle.styleType.italic, XsdGpxStyle.styleType.normal) _
                                , XsdGpxStyle.styleType)
        Return lGpxStyleFont

    End Function

    ''' <summary>
    ''' Cuts to at most lMaxLen characters, then trims, so the result can be shorter than lMaxLen; a
    ''' Nothing string equals "" in VB and also returns "".
    ''' </summary>
    Public Function TruncateTrim(ByVal lString As String, ByVal lMaxLen As Integer) As String

        If lString = "" Then Return ""
        Return lString.Substring(0, Math.Min(lString.Length, lMaxLen)).Trim

    End Function

    ''' <summary>
    ''' Names longer than nameMaxLen are only truncated. Otherwise the first half-length characters
    ''' are kept, with CInt rounding halves to even so 7/2 gives 4, and a generated key fills the
    ''' rest. Example 'River' with 8 keeps 'Rive' and requests a key with KeyChars 4.
    ''' </summary>
    Public Function GetNewName(ByVal name As String, ByVal nameMaxLen As Integer) As String
        Dim lRandomKeyGenerator As New RandomKeyGenerator
        lRandomKeyGenerator.KeyLetters = "abcdefghijklmnopqrstuvwxyz"
        lRandomKeyGenerator.KeyNumbers = "0123456789"
        lRandomKeyGenerator.OnlyCapitals = True
        Dim newName As String = name
        If newName.Length > nameMaxLen Then
            newName = Mid(newName, 1, nameMaxLen)
        Else
            Dim lKeyName As String
            Dim lKeyLen As Integer = Math.Min(newName.Length, CInt(nameMaxLen / 2))
            lKeyName = Mid(newName, 1, lKeyLen)
            lRandomKeyGenerator.KeyChars = nameMaxLen - lKeyLen
            newName = lKeyName & lRandomKeyGenerator.Generate()
        End If
        Return newName

    End Function

    ''' <summary>
    ''' Shorter names are padded with a zero-filled counter starting at 1, so 'abc' with 6 gives
    ''' 'abc001', and longer ones are truncated. A full-length name has its trailing digits
    ''' incremented: 'ab12' gives 'ab13', 'ab99' gives 'a100' and 'abcd' gives 'abc1'.
    ''' </summary>
    Public Function _GetNewName(ByVal name As String, ByVal nameMaxLen As Integer) As String
        Dim i As Integer, j As Integer
        Dim newName As String = name
        If newName.Length > nameMaxLen Then
            newName = Mid(newName, 1, nameMaxLen)
        ElseIf newName.Length < nameMaxLen Then
            newName = newName & (Format(1, StrDup(nameMaxLen - (newName.Length), "0")))
        Else
            i = 0 ' count of trailing digits
            ' Walks back from the end while characters are numeric, counting the run of trailing
            ' digits.
            For j = newName.Length To 1 Step -1
                If Not IsNumeric(Mid(newName, j, 1)) Then Exit For
                i = i + 1
            Next
            If i = 0 Then
                newName = Left(newName, nameMaxLen - 1) & "1"
            ElseIf Mid(newName, nameMaxLen - i + 1) = StrDup(i, "9") Then
                newName = Mid(newName, 1, nameMaxLen - i - 1) & "1" & StrDup(i, "0")
            Else
                newName = Mid(newName, 1, nameMaxLen - i) & _
                    (Format(CInt(Mid(newName, (nameMaxLen - i + 1))) + 1, StrDup(i, "0")))
            End If
        End If
        Return newName

    End Function

    ''' <summary>
    ''' Linear search returning the first entry whose name matches exactly, or Nothing; the name
    ''' lookups below follow the same rule on their own collections.
    ''' </summary>
    Public Function GetProjectionPreset(ByVal projectionPresets As XsdProjectionPresets.projectionPresets, ByVal name As String) As XsdProjectionPresets.projectionPresetType
        For i = 0 To projectionPresets.projectionPresetCollection.Count - 1
            If (projectionPresets.projectionPresetCollection.Item(i).name = name) Then
                Return projectionPresets.projectionPresetCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

    Public Function GetProjection(ByVal projections As XsdProjections.projections, ByVal name As String) As XsdProjections.projectionType
        For i = 0 To projections.projectionCollection.Count - 1
            If (projections.projectionCollection.Item(i).name = name) Then
                Return projections.projectionCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

    Public Function GetDatum(ByVal datums As XsdDatums.datums, ByVal name As String) As XsdDatums.datumType
        For i = 0 To datums.datumCollection.Count - 1
            If (datums.datumCollection.Item(i).name = name) Then
                Return datums.datumCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

    Public Function GetConversionUnit(ByVal conversionUnits As XsdConversionUnits.conversionUnits, ByVal name As String) As XsdConversionUnits.conversionUnitType
        For i = 0 To conversionUnits.conversionUnitCollection.Count - 1
            If (conversionUnits.conversionUnitCollection.Item(i).name = name) Then
                Return conversionUnits.conversionUnitCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

    ''' <summary>
    ''' Symbol lookup by number; the overload after it matches by description, and both return the
    ''' first match or Nothing.
    ''' </summary>
    Public Function GetSymbol(ByVal symbols As XsdSymbols.symbols, ByVal num As Integer) As XsdSymbols.symbolType
        For i = 0 To symbols.symbolCollection.Count - 1
            If (symbols.symbolCollection.Item(i).num = num) Then
                Return symbols.symbolCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

    Public Function GetSymbol(ByVal symbols As XsdSymbols.symbols, ByVal desc As String) As XsdSymbols.symbolType
        For i = 0 To symbols.symbolCollection.Count - 1
            If (symbols.symbolCollection.Item(i).desc = desc) Then
                Return symbols.symbolCollection.Item(i)
            End If
        Next i
        Return Nothing

    End Function

End Module
