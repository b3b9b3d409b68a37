''' <summary>
''' Reads and writes a GPS Tuner map calibration text file, which ties pixel positions in a map
''' image to longitude and latitude. The file is line-based: a header line, the image file name, the
''' width and the height come first. Then there is one "x;y;lon;lat" line per calibration point,
''' followed by a line starting with "Border", a bounds line and a scale line. ReadFile fills the
''' GpsTunerMaps fields from these lines in order, and WriteFile writes them back in the same
''' layout.
''' </summary>
Public Module FunctionsGpsTuner
    Public Class GpsTunerMaps
        Public GpsTunerFileType As String
        Public GpsTunerImageFileName As String
        Public GpsTunerSizeWidth As Integer
        Public GpsTunerSizeHeight As Integer
        Public GpsTunerGrefPntCollection() As GpsTunerGrefPnt
        ''' <summary>
        ''' The four bounds are kept in the order of the bounds line: max latitude, min longitude,
        ''' min latitude, max longitude.
        ''' </summary>
        Public GpsTunerBoundsMaxLat As Decimal
        Public GpsTunerBoundsMinLon As Decimal
        Public GpsTunerBoundsMinLat As Decimal
        Public GpsTunerBoundsMaxLon As Decimal
        Public GpsTunerScaleX As Decimal
        Public GpsTunerScaleY As Decimal

        Public Structure GpsTunerGrefPnt
            Public x As Integer
            Public y As Integer
            Public lon As Decimal
            Public lat As Decimal
        End Structure


        ''' <summary>
        ''' Without a path, every field keeps its default, and the fields can be set directly before
        ''' calling WriteFile.
        ''' </summary>
        Public Sub New(Optional ByVal FileGpsTuner As String = "")
            If FileGpsTuner = "" Then Exit Sub
            ReadFile(FileGpsTuner)
        End Sub

        Public Sub ReadFile(ByVal FileGpsTuner As String)
            Dim fsReader1 As New System.IO.FileStream(FileGpsTuner, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A second reader is built over the first one's BaseStream so that the text is decoded
            ' with Encoding.Default.
            Dim srReader1 As New System.IO.StreamReader(New System.IO.StreamReader(fsReader1).BaseStream, System.Text.Encoding.Default)
            Try
            ' Points from an earlier read are dropped. Other fields are overwritten only by lines
            ' present in the new file.
            GpsTunerGrefPntCollection = Nothing

            Dim recNumber As Integer = -1
            ' Integer.MaxValue means "Border not seen yet". Until the Border line sets the real
            ' record number, every line after the four header lines is taken as a calibration
            ' point.
            Dim recNumberStartCalibration As Integer = Integer.MaxValue

            Do While (srReader1.Peek() >= 0)
                Dim line As String = srReader1.ReadLine
                recNumber += 1

                Select Case recNumber
                    Case 0 ' Version
                        GpsTunerFileType = line.Trim
                    Case 1 ' FileGpsTunerImage
                        GpsTunerImageFileName = line.Trim
                    Case 2 ' Size Width
                        ' This is an implicit string-to-Integer conversion. A non-numeric width or
                        ' height throws, and the Finally block still closes both streams.
                        GpsTunerSizeWidth = line.Trim
                    Case 3 ' Size Height
                        GpsTunerSizeHeight = line.Trim
                    Case Is > 3
                        If line.Trim.StartsWith("Border") Then
                            recNumberStartCalibration = recNumber
                            Exit Select
                        End If

                        If recNumber < recNumberStartCalibration Then ' Calibration Point
                            ' In VB, a block-level Dim without an initializer keeps its value
                            ' between loop iterations, so pointIndex counts 0, 1, 2 and so on
                            ' across lines. It is set back to 0 only while the collection is still
                            ' Nothing.
                            Dim pointIndex As Integer
                            If IsNothing(GpsTunerGrefPntCollection) Then
                                ReDim GpsTunerGrefPntCollection(0)
                                pointIndex = 0
                            Else
                                pointIndex = pointIndex + 1
                                ReDim Preserve GpsTunerGrefPntCollection(pointIndex)
                            End If

                            Dim valGrePnt() As String = line.Split(";")
                            GpsTunerGrefPntCollection(pointIndex).x = valGrePnt(0).Trim
                            GpsTunerGrefPntCollection(pointIndex).y = valGrePnt(1).Trim
                            GpsTunerGrefPntCollection(pointIndex).lon = Decimal.Parse(valGrePnt(2).Trim, AppCultureInfo)
                            GpsTunerGrefPntCollection(pointIndex).lat = Decimal.Parse(valGrePnt(3).Trim, AppCultureInfo)
                        End If

                        ' If Border is record 7, record 8 is read as the bounds line and record 9
                        ' as the scale line. Any later lines match no branch and are ignored.
                        If (recNumber - 1) = recNumberStartCalibration Then ' Border Bounds
                            Dim valBorderBounds() As String = line.Split(";")
                            GpsTunerBoundsMaxLat = Decimal.Parse(valBorderBounds(0).Trim, AppCultureInfo)
                            GpsTunerBoundsMinLon = Decimal.Parse(valBorderBounds(1).Trim, AppCultureInfo)
                            GpsTunerBoundsMinLat = Decimal.Parse(valBorderBounds(2).Trim, AppCultureInfo)
                            GpsTunerBoundsMaxLon = Decimal.Parse(valBorderBounds(3).Trim, AppCultureInfo)
                        End If

                        If (recNumber - 2) = recNumberStartCalibration Then ' Scale
                            Dim valScale() As String = line.Split(";")
                            GpsTunerScaleX = Decimal.Parse(valScale(0).Trim, AppCultureInfo)
                            GpsTunerScaleY = Decimal.Parse(valScale(1).Trim, AppCultureInfo)
                        End If
                End Select
            Loop

            Finally
            srReader1.Close()
            fsReader1.Close()
            End Try
        End Sub

        Public Sub WriteFile(ByVal FileGpsTuner As String)
            Dim fsWriter As System.IO.FileStream = New System.IO.FileStream(FileGpsTuner, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fsWriter)

            ' The header is always written as v3.0, whatever GpsTunerFileType was read.
            sw.Write("Map Calibration data file v3.0" & vbCrLf)
            sw.Write(GpsTunerImageFileName & vbCrLf)
            sw.Write(GpsTunerSizeWidth.ToString & vbCrLf)
            sw.Write(GpsTunerSizeHeight.ToString & vbCrLf)
            ' The point collection must not be Nothing. Otherwise Length throws after only the
            ' first four lines have been written.
            For i As Integer = 0 To GpsTunerGrefPntCollection.Length - 1
                sw.Write(GpsTunerGrefPntCollection(i).x.ToString & ";" & GpsTunerGrefPntCollection(i).y.ToString & ";" & GpsTunerGrefPntCollection(i).lon.ToString(AppCultureInfo) & ";" & GpsTunerGrefPntCollection(i).lat.ToString(AppCultureInfo) & vbCrLf)
            Next
            sw.Write("Border and Scale" & vbCrLf)
            sw.Write(GpsTunerBoundsMaxLat.ToString(AppCultureInfo) & ";" & GpsTunerBoundsMinLon.ToString(AppCultureInfo) & ";" & GpsTunerBoundsMinLat.ToString(AppCultureInfo) & ";" & GpsTunerBoundsMaxLon.ToString(AppCultureInfo) & vbCrLf)
            sw.Write(GpsTunerScaleX.ToString(AppCultureInfo) & ";" & GpsTunerScaleY.ToString(AppCultureInfo) & vbCrLf)

            ' Closing the writer flushes it and closes fsWriter. FileMode.Create has already
            ' emptied any existing file.
            sw.Close()
        End Sub

    End Class

End Module
