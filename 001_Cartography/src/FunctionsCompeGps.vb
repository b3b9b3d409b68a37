' Reads a map calibration text file and exposes its settings as public fields on a CompeGpsMaps
' object. ReadFile scans the file line by line, requires the first line to carry the expected
' header, and copies each recognised key=value setting into its field. It hands the projection
' line to ImpostaProiezioni, which turns a projection number plus comma-separated parameters into
' centre, scale, false origin and standard-parallel values. It hands the datum line to
' ImpostaDatum and appends every P-numbered line to the reference-point array. A coordinates line
' must come before the point lines, because each point is split according to the coordinate type
' current when it is read.
Imports System.IO

Public Module FunctionsCompeGps

#Region "Class CompeGpsMaps"

    ''' <summary>
    ''' Holds everything read from one file; all fields are public and stay at their defaults until
    ''' ReadFile fills them.
    ''' </summary>
    Public Class CompeGpsMaps

        ''' <summary>
        ''' Chosen from the digit after "coordinates=": 0 gives UTM, 1 gives LatLon, 2 gives Proj.
        ''' </summary>
        Public Enum CompeCoordinatesType
            UTM
            LatLon
            Proj
        End Enum

        ''' <summary>
        ''' One reference point: x and y come from its first two fields, zone and zoneNS from the
        ''' third, coordX and coordY from the fourth and fifth.
        ''' </summary>
        Structure CompeGrefPnt
            Dim x As Decimal
            Dim y As Decimal
            Dim zone As String
            Dim zoneNS As Char
            Dim coordX As Decimal
            Dim coordY As Decimal
        End Structure

        ''' <summary>
        ''' ReadFile checks that the first line contains this text, case-sensitively, and rejects
        ''' the file otherwise.
        ''' </summary>
        Const cCompeGpsHeader As String = "CompeGPS MAP File" 'Identificativo File
        ''' <summary>
        ''' Shared by the UTM centre-meridian formulas in the projection cases 0/19 and 124 to 183.
        ''' </summary>
        Const cZoneDeg = 6            'Larghezza fascia 6 gradi UTM


        Public CompeHeader As String
        Public CompeVersion As String
        Public CompeVerCompeGps As String
        Public CompeProjectionNum As Integer
        Public CompeDatum As String
        Public CompeProjectionName As String
        Public CompeProjCenterLon As Decimal
        Public CompeProjCenterLat As Decimal
        Public CompeProjScaleX As Decimal
        Public CompeProjFalseEasting As Decimal
        Public CompeProjFalseNorthing As Decimal
        Public CompeProjFirstStdLat As Decimal
        Public CompeProjSecondStdLat As Decimal
        Public CompeProjLineAzimuth As Decimal
        Public CompeProjLineBearing As Decimal
        ''' <summary>
        ''' Starts as UTM, the enum member with value 0, so points read before any coordinates line
        ''' are split the UTM way.
        ''' </summary>
        Public CompeCoordinates As CompeCoordinatesType

        Public CompeBitmap As String
        Public CompeBitsPerPixel As Integer
        Public CompeBitmapWidth As Integer
        Public CompeBitmapHeight As Integer
        Public CompeType As String

        ''' <summary>
        ''' Stays Nothing until the first point line is read, then grows by one element per point in
        ''' file order.
        ''' </summary>
        Public CompeGrefPntCollection() As CompeGrefPnt

        ''' <summary>
        ''' With no filename the object stays empty, and the caller can fill it later with ReadFile.
        ''' </summary>
        Sub New(Optional ByVal Filename As String = "")

            If Filename = "" Then
                Exit Sub
            Else
                ReadFile(Filename)
            End If

        End Sub

        ''' <summary>
        ''' Every line is tested against every key, so settings may come in any order except that
        ''' coordinates must precede the points.
        ''' </summary>
        Public Sub ReadFile(ByVal Filename As String)

            ' Index of the last filled point; it is local, so it only counts the points read
            ' during this call.
            Dim indexGrfPnt As Integer

            ' FileMode.Open raises an exception if the file does not exist, before any field is
            ' touched.
            Dim filestream As New FileStream(Filename, FileMode.Open, FileAccess.Read)
            Dim filereader As New StreamReader(New StreamReader(filestream).BaseStream, System.Text.Encoding.Default)
            Try
            ' Starts at -1 so that the first row read gets number 0 and goes through the header
            ' check.
            Dim line As Integer = -1
            Do While filereader.Peek >= 0

                Dim filerow As String = filereader.ReadLine
                line += 1

                ' When the header is missing the exception still passes through Finally, so the
                ' file is closed before it reaches the caller.
                If line = 0 Then
                    CompeHeader = filerow.Trim
                    If Not CompeHeader.Contains(cCompeGpsHeader) Then
                        Throw New System.Exception(My.Resources.Messages.InvalidFile)
                    End If
                End If

                ' Keys are matched on the trimmed row without regard to case, and the value is
                ' whatever follows the fixed-length prefix, trimmed.
                If filerow.Trim.ToLower.StartsWith("version=") Then
                    CompeVersion = filerow.Trim.Substring(8).Trim
                End If

                If filerow.Trim.ToLower.StartsWith("vercompegps=") Then
                    CompeVerCompeGps = filerow.Trim.Substring(12).Trim
                End If

                ' The text after "projection=" is split on commas, and ImpostaProiezioni reads its
                ' fields by position.
                If filerow.Trim.ToLower.StartsWith("projection=") Then
                    Dim Testo As String = filerow.Trim.Substring(11)
                    Dim wordsCoor As String() = Testo.Split(",")
                    ImpostaProiezioni(wordsCoor)
                End If

                ' Only the exact values 0, 1 and 2 are recognised; any other value leaves the
                ' previous coordinate type in place.
                If filerow.Trim.ToLower.StartsWith("coordinates=") Then
                    Dim numeric As String
                    numeric = filerow.Trim.Substring(12)
                    If numeric = "0" Then
                        CompeCoordinates = CompeCoordinatesType.UTM
                    ElseIf numeric = "1" Then
                        CompeCoordinates = CompeCoordinatesType.LatLon
                    ElseIf numeric = "2" Then
                        CompeCoordinates = CompeCoordinatesType.Proj
                    End If
                End If

                ' The file's datum name is swapped for the longer description that ImpostaDatum
                ' returns.
                If filerow.Trim.ToLower.StartsWith("datum=") Then
                    CompeDatum = ImpostaDatum(filerow.Trim.Substring(6)).Trim
                End If

                If filerow.Trim.ToLower.StartsWith("bitmap=") Then
                    CompeBitmap = filerow.Trim.Substring(7).Trim
                End If

                ' The string is converted implicitly to Integer, so a non-numeric value raises an
                ' exception and ends the read; the same holds for width and height.
                If filerow.Trim.ToLower.StartsWith("bitsperpixel=") Then
                    CompeBitsPerPixel = filerow.Trim.Substring(13).Trim
                End If

                If filerow.Trim.ToLower.StartsWith("bitmapwidth=") Then
                    CompeBitmapWidth = filerow.Trim.Substring(12).Trim
                End If

                If filerow.Trim.ToLower.StartsWith("bitmapheight=") Then
                    CompeBitmapHeight = filerow.Trim.Substring(13).Trim
                End If

                If filerow.Trim.ToLower.StartsWith("type=") Then
                    CompeType = filerow.Trim.Substring(5).Trim
                End If

                ' A point line starts with P or p, then a digit, and contains "="; for example
                ' "P0=..." qualifies, but a line with leading spaces does not.
                Dim grefpnt As Boolean = filerow.Length > 1 _
                    AndAlso filerow.Substring(0, 1).ToUpper = "P" AndAlso IsNumeric(filerow.Substring(1, 1)) _
                    AndAlso filerow.IndexOf("="c) <> -1

                If grefpnt Then

                    Dim pos As Integer
                    Dim words() As String
                    Dim zoneNSord As String

                    ' The position is found on the untrimmed row but still fits the trimmed one,
                    ' because the row already begins with P and trimming removes nothing at the
                    ' front.
                    pos = filerow.IndexOf("="c)
                    words = filerow.Trim.Substring(pos + 1).Split(",")

                    ' The first point creates a one-element array; each later point extends it by
                    ' one with ReDim Preserve, keeping the earlier entries.
                    If IsNothing(CompeGrefPntCollection) Then
                        ReDim CompeGrefPntCollection(0)
                        indexGrfPnt = 0
                    Else
                        indexGrfPnt += 1
                        ReDim Preserve CompeGrefPntCollection(indexGrfPnt)
                    End If

                    ' Numbers are parsed with App.AppCultureInfo, so the decimal separator in the
                    ' file must match that culture.
                    CompeGrefPntCollection(indexGrfPnt).x = Decimal.Parse(words(0).Trim, App.AppCultureInfo)
                    CompeGrefPntCollection(indexGrfPnt).y = Decimal.Parse(words(1).Trim, App.AppCultureInfo)

                    ' For LatLon and Proj the whole third field becomes the zone and zoneNS is set
                    ' to the null character; for UTM the field is split into number and letter.
                    Select Case CompeCoordinates
                        Case CompeCoordinatesType.LatLon, CompeCoordinatesType.Proj
                            CompeGrefPntCollection(indexGrfPnt).zone = words(2).Trim
                            CompeGrefPntCollection(indexGrfPnt).zoneNS = vbNullChar
                        Case CompeCoordinatesType.UTM
                            ' Expects exactly two zone characters followed by a letter, as in
                            ' "32T", which gives zone "32" and letter "T".
                            CompeGrefPntCollection(indexGrfPnt).zone = words(2).Trim.Substring(0, 2)
                            zoneNSord = words(2).Trim.Substring(2, 1)
                            ' Plain string comparison: letters N to Z give "N" and A to M give
                            ' "S", so "32T" gives N and "56H" gives S; a lowercase letter sorts
                            ' after "N" and also gives N.
                            If zoneNSord >= "N" Then
                                CompeGrefPntCollection(indexGrfPnt).zoneNS = "N"
                            Else
                                CompeGrefPntCollection(indexGrfPnt).zoneNS = "S"
                            End If
                    End Select

                    ' The fourth and fifth fields are required; a point line with fewer fields
                    ' raises an exception.
                    CompeGrefPntCollection(indexGrfPnt).coordX = Decimal.Parse(words(3).Trim, App.AppCultureInfo)
                    CompeGrefPntCollection(indexGrfPnt).coordY = Decimal.Parse(words(4).Trim, App.AppCultureInfo)

                End If

            Loop

            Finally
            ' Runs on success and on failure, so the stream is released even when parsing throws
            ' partway through.
            filereader.Close()
            filestream.Close()

            filereader.Dispose()
            filestream.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Fills the projection fields from the split projection line: field 0 is the projection
        ''' number and field 1 the name, and the meaning of the remaining fields depends on the
        ''' number.
        ''' </summary>
        Private Sub ImpostaProiezioni(ByVal words As String())

            ' Implicit conversion to Integer, so a non-numeric projection number raises an
            ' exception.
            CompeProjectionNum = words(0).Trim
            CompeProjectionName = words(1).Trim

            ' Every parameter is reset before the Select so a second projection line carries
            ' nothing over; cases that set no values keep these defaults and the file's own name.
            CompeProjCenterLon = 0
            CompeProjCenterLat = 0
            CompeProjScaleX = 1
            CompeProjFalseEasting = 0
            CompeProjFalseNorthing = 0
            CompeProjFirstStdLat = 0
            CompeProjSecondStdLat = 0
            CompeProjLineAzimuth = 0
            CompeProjLineBearing = 0

            Select Case CompeProjectionNum

                ' Here field 2 is the UTM zone number and field 3 the hemisphere letter.
                Case 19, 0
                    CompeProjectionName = "Transverse Mercator"
                    ' Centre meridian = (zone - 30 - 1) * 6 + 3; for zone 32 that is 1 * 6 + 3 =
                    ' 9, and for zone 1 it is -30 * 6 + 3 = -177.
                    CompeProjCenterLon = CInt((CType(words(2).Trim, Integer) - Int(180 / cZoneDeg) - 1) * cZoneDeg + Int(cZoneDeg / 2))
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996
                    CompeProjFalseEasting = 500000
                    ' Only an exact uppercase "N" gives false northing 0; any other value, "S"
                    ' included, gives 10000000.
                    CompeProjFalseNorthing = IIf(words(3).Trim = "N", 0, 10000000)

                Case 1  'Geografiche
                    CompeProjectionName = "Longitude/Latitude"

                Case 2  'Mercator
                    CompeProjectionName = "Mercator"

                ' Parameters come from the file: field 2 is the centre longitude, 3 the centre
                ' latitude, 4 the false northing, 5 the false easting and 6 the scale.
                Case 3  'Transverse Mercator
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjCenterLon = CType(words(2).Trim, Decimal)
                    CompeProjCenterLat = CType(words(3).Trim, Decimal)
                    CompeProjScaleX = CType(words(6).Trim, Decimal)
                    CompeProjFalseEasting = CType(words(5).Trim, Decimal)
                    CompeProjFalseNorthing = CType(words(4).Trim, Decimal)

                ' Field order: 2 and 3 are the two standard parallels, 4 the centre latitude, 5
                ' the centre longitude, 6 the false easting and 7 the false northing.
                Case 4  'Lambert Conformal Conic 2SP
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjCenterLon = CType(words(5).Trim, Decimal)
                    CompeProjCenterLat = CType(words(4).Trim, Decimal)
                    CompeProjFalseEasting = CType(words(6).Trim, Decimal)
                    CompeProjFalseNorthing = CType(words(7).Trim, Decimal)
                    CompeProjFirstStdLat = CType(words(2).Trim, Decimal)
                    CompeProjSecondStdLat = CType(words(3).Trim, Decimal)

                ' Field order: 2 is the centre latitude, 3 the centre longitude, 4 the false
                ' easting, 5 the false northing and 6 the scale.
                Case 5  'Lambert Conic Conformal
                    CompeProjectionName = "Lambert Conformal Conic"
                    CompeProjCenterLon = CType(words(3).Trim, Decimal)
                    CompeProjCenterLat = CType(words(2).Trim, Decimal)
                    CompeProjFalseEasting = CType(words(4).Trim, Decimal)
                    CompeProjFalseNorthing = CType(words(5).Trim, Decimal)
                    CompeProjScaleX = CType(words(6).Trim, Decimal)

                ' This case and the fixed cases below ignore every field after the name and
                ' replace it with built-in parameters.
                Case 6
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 400000
                    CompeProjFalseNorthing = -100000
                    CompeProjCenterLon = -2
                    CompeProjCenterLat = 49
                    CompeProjScaleX = 0.9996012717D

                Case 7
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 200000
                    CompeProjFalseNorthing = 250000
                    CompeProjCenterLon = -8
                    CompeProjCenterLat = 53.5
                    CompeProjScaleX = 1.000035

                Case 8 'France Lambert I
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 49.5
                    CompeProjFirstStdLat = 48.598522777777781D
                    CompeProjSecondStdLat = 50.395911666666663D

                Case 9  'France Lambert IIa
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 46.8
                    CompeProjFirstStdLat = 45.898918888888886D
                    CompeProjSecondStdLat = 47.696014444444444D

                Case 10
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 44.1
                    CompeProjFirstStdLat = 43.199291388888888D
                    CompeProjSecondStdLat = 44.996093888888893D

                Case 11
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 234.358
                    CompeProjFalseNorthing = 185861.369
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 42.165
                    CompeProjFirstStdLat = 41.560387777777777D
                    CompeProjSecondStdLat = 42.767663333333331D

                Case 12
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 2200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 46.8
                    CompeProjFirstStdLat = 45.898918888888886D
                    CompeProjSecondStdLat = 47.696014444444444D

                Case 27  'France Lambert93
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 700000
                    CompeProjFalseNorthing = 6600000
                    CompeProjCenterLon = 3
                    CompeProjCenterLat = 46.5
                    CompeProjFirstStdLat = 49
                    CompeProjSecondStdLat = 44

                Case 14
                    CompeProjectionName = "Oblique Mercator"
                    CompeProjCenterLon = 7.43958333333333D
                    CompeProjCenterLat = 46.9524055555556D
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjLineAzimuth = 90
                    CompeProjLineBearing = 0

                ' Only field 2 is used here, as the centre longitude; the name stays as written in
                ' the file.
                Case 18 'US State Plane
                    CompeProjCenterLon = CType(words(2).Trim, Decimal)

                ' Fields are read in the same order as case 4, but the name is set to "Albers
                ' Conical Equal Area".
                Case 25  'Lambert Equal Area
                    CompeProjectionName = "Albers Conical Equal Area"
                    CompeProjCenterLon = CType(words(5).Trim, Decimal)
                    CompeProjCenterLat = CType(words(4).Trim, Decimal)
                    CompeProjFalseEasting = CType(words(6).Trim, Decimal)
                    CompeProjFalseNorthing = CType(words(7).Trim, Decimal)
                    CompeProjFirstStdLat = CType(words(2).Trim, Decimal)
                    CompeProjSecondStdLat = CType(words(3).Trim, Decimal)

                ' Same field order as case 5 without a scale, and the name stays as written in the
                ' file.
                Case 26  'Azimuthal Equidistant
                    CompeProjCenterLon = CType(words(3).Trim, Decimal)
                    CompeProjCenterLat = CType(words(2).Trim, Decimal)
                    CompeProjFalseEasting = CType(words(4).Trim, Decimal)
                    CompeProjFalseNorthing = CType(words(5).Trim, Decimal)

                ' These cases and the other empty ones below leave the reset defaults and the
                ' file's name unchanged.
                Case 32 'Custom

                Case 30 'United States Grid

                Case 100
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 150000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 10.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 101
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 450000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 13.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 102
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 750000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 16.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 103

                Case 104

                Case 105
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 18
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 106
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 1500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 21
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 107
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 2500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 108
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 3500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 27
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 109
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 4500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 30
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 110
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 5500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 33
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 111
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 3500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 27
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 112

                Case 113
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = -5000000
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9999

                Case 114
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 12500000
                    CompeProjCenterLon = 12
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 115
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 15500000
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 116
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 6500000
                    CompeProjCenterLon = 6
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 117
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 9500000
                    CompeProjCenterLon = 9
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 118
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 119
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 626907.39
                    CompeProjFalseNorthing = 219529.584
                    CompeProjCenterLon = 35.204516944444443D
                    CompeProjCenterLat = 31.734393611111113D
                    CompeProjScaleX = 1.0000067

                Case 120
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 626907.39
                    CompeProjFalseNorthing = 219529.584
                    CompeProjCenterLon = 35.204516944444443D
                    CompeProjCenterLat = 31.734393611111113D
                    CompeProjScaleX = 1.0000067

                Case 121
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 1500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 9
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 122
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 2520000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 123
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 80000
                    CompeProjFalseNorthing = 100000
                    CompeProjCenterLon = 6.166666666666667D
                    CompeProjCenterLat = 49.833333333333336D
                    CompeProjScaleX = 1

                ' The name is not changed in this range, so it stays as written in the file.
                Case 124 To 183
                    ' Zone runs from 1 to 60. For projection 130 the zone is 7, so the false
                    ' easting is 7 * 1000000 + 500000 = 7500000 and the centre longitude is 6 * 6
                    ' + 3 = 39.
                    Dim zone As Integer = CompeProjectionNum - 123
                    CompeProjFalseEasting = zone * 1000000 + 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = (zone - 1) * cZoneDeg + cZoneDeg \ 2
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 184

                Case 185
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 4500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 12
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 186
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 5500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 187
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 6500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 18
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 188
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 7500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 21
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 189
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 8500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

            End Select

        End Sub

        ''' <summary>
        ''' Converts the datum name from the file into a longer description; only the six listed
        ''' spellings are recognised, matched exactly and with case, and any other name gives
        ''' Nothing.
        ''' </summary>
        Private Function ImpostaDatum(ByVal datum As String) As String

            Select Case datum

                Case "European 1950"
                    Return "European 1950"

                Case "European 1979"
                    Return "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"

                Case "Rome 1940"
                    Return "Rome 1940 (Italy - Sardinia)"

                Case "WGS 72"
                    Return "World Geodetic 1972 (WGS72)"

                Case "WGS 84"
                    Return "World Geodetic 1984 (WGS84)"

                Case "NTF France"
                    Return "Nouvelle Triangulation Francaise"

                Case Else
                    Return Nothing

            End Select

        End Function

    End Class

#End Region '---------------------------------------------------------------------------

End Module
