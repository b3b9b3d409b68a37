''' <summary>
''' The Coordinate, CoordinateLat, CoordinateLon, Compass and Satellites controls on a form, as a
''' caller uses them: values set, formats switched by their tabs and read back, drawings checked by
''' their pixels.
''' </summary>
Public Class ControlsTests
    Implements IDisposable

    Private ReadOnly mForm As New Form With {.ClientSize = New Size(640, 400)}

    Private Function Shown(Of T As Control)(control As T) As T
        mForm.Controls.Add(control)
        If Not mForm.Visible Then mForm.Show()
        Application.DoEvents()
        Return control
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mForm.Dispose()
    End Sub

    ''' <summary>Pixels of the given colour within a square of half-side 8 around (x, y).</summary>
    Private Shared Function CountNear(bmp As Bitmap, x As Integer, y As Integer, colour As Color) As Integer
        Dim n As Integer = 0
        For px As Integer = x - 8 To x + 8
            For py As Integer = y - 8 To y + 8
                If bmp.GetPixel(px, py).ToArgb() = colour.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Private Shared Function Drawn(control As Control) As Bitmap
        Dim bmp As New Bitmap(control.Width, control.Height)
        control.DrawToBitmap(bmp, New Rectangle(0, 0, control.Width, control.Height))
        Return bmp
    End Function

    <Fact>
    Public Sub CoordinateShowsUtmAndPastesIntoAnotherDatum()
        Dim coord As Coordinate = Shown(New Coordinate With {.DatumRif = FunctionsMap.SetDatumDefault(), .DatumAlt = FunctionsMap.SetDatumDefault()})
        coord.LongitudeDeg = 7.6869 : coord.LatitudeDeg = 45.0703
        coord.TabSelected = Coordinate.TabCoordinate.UTM
        Application.DoEvents()

        Dim utm As Coordinates.GeoCoordUTM = New GeoCoordRad(Rad(7.6869), Rad(45.0703), 0).ToGeoCoordUTM(FunctionsMap.SetDatumDefault())
        Assert.Equal("32", coord.ZoneUTM)
        Assert.Equal("N"c, coord.ZoneNSUTM)
        Assert.Equal(Math.Round(utm.X, 1), coord.LongitudeUTM)
        Assert.Equal(Math.Round(utm.Y, 1), coord.LatitudeUTM)
        Assert.Equal({45, 4}, {coord.LatitudeDMSDeg, coord.LatitudeDMSMin})
        Assert.Equal(13.1, coord.LatitudeDMSSec)

        ' Copy and Paste of the context menu carry the datum: the pasted point is moved to the
        ' other control's datum. Opening the menu enables Paste only once a point was copied.
        Dim other As Coordinate = Shown(New Coordinate With {.DatumRif = Airy1830(), .Location = New Point(310, 0)})
        Dim menu As ContextMenuStrip = coord.ContextMenuStrip
        menu.Show(coord, New Point(20, 100))
        Assert.True(menu.Items("CopyToolStripMenuItem").Enabled)
        Assert.False(menu.Items("PasteToolStripMenuItem").Enabled)
        menu.Items("CopyToolStripMenuItem").PerformClick()
        menu.Close()
        menu = other.ContextMenuStrip
        menu.Show(other, New Point(20, 100))
        menu.Items("PasteToolStripMenuItem").PerformClick()
        menu.Close()
        Dim expected As GeoCoordRad = Functions.ConvDatum(New GeoCoordRad(Rad(7.6869), Rad(45.0703), 0), FunctionsMap.SetDatumDefault(), Airy1830())
        Assert.Equal(Deg(expected.Longitude), other.LongitudeDeg, 6)
        Assert.Equal(Deg(expected.Latitude), other.LatitudeDeg, 6)
        Assert.NotEqual(45.0703, other.LatitudeDeg, 4)
    End Sub

    <Fact>
    Public Sub CoordinateLatRefusesLatitudeOutOfRange()
        Dim lat As CoordinateLat = Shown(New CoordinateLat)
        lat.LatitudeDeg = 95
        ' The refusal is a message box: a timer closes it once it shows.
        Dim shownMessage As String = Nothing
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.Modal Then shownMessage = f.Text : f.Close()
                                 Next
                             End Sub
        tmr.Start()
        lat.TabSelected = CoordinateLat.TabCoordinate.DMS
        Application.DoEvents()
        tmr.Stop()

        Assert.Equal("Coordinates", shownMessage)
        Assert.Equal(CoordinateLat.TabCoordinate.Deg, CType(lat.TabSelected, CoordinateLat.TabCoordinate))
        Assert.Equal(Integer.MinValue, lat.LatitudeDMSDeg)
    End Sub

    <Fact>
    Public Sub CoordinateLonShowsDegreesAsDegreesAndMinutes()
        Dim lon As CoordinateLon = Shown(New CoordinateLon)
        lon.LongitudeDeg = -151.2153
        lon.TabSelected = CoordinateLon.TabCoordinate.DMM
        Application.DoEvents()

        Assert.Equal(-151, lon.LongitudeDMMDeg)
        Assert.Equal(12.918, lon.LongitudeDMMMin)
        Assert.Equal(Rad(-151.2153), lon.LongitudeRad, 12)

        ' Less than a degree west, the degrees are 0 and the minutes carry the sign.
        lon.TabSelected = CoordinateLon.TabCoordinate.Deg
        lon.LongitudeDeg = -0.5
        lon.TabSelected = CoordinateLon.TabCoordinate.DMM
        Application.DoEvents()
        Assert.Equal({0, -30.0}, {lon.LongitudeDMMDeg, lon.LongitudeDMMMin})

    End Sub

    <Fact>
    Public Sub CompassPointsItsNeedleAtTheHeading()
        Dim compass As Compass = Shown(New Compass With {.Size = New Size(150, 150), .Value1 = 450, .Value2 = Single.MinValue})
        Assert.Equal(90.0F, compass.Value1)
        Using bmp As Bitmap = Drawn(compass)
            ' Needle 1 (red) points east of the centre, not north; needle 2 is hidden.
            Assert.True(CountNear(bmp, 120, 75, Color.Red) > 20)
            Assert.Equal(0, CountNear(bmp, 75, 30, Color.Red))
            Assert.Equal(0, CountNear(bmp, 75, 75, Color.Green) + CountNear(bmp, 30, 75, Color.Green))
        End Using
    End Sub

    <Fact>
    Public Sub SatellitesDrawsEachChannelWhereItsColourSays()
        Dim sats As Satellites = Shown(New Satellites With {.Size = New Size(150, 150)})
        Dim sky As Satellites.SatellitesType
        sky.NumChannels = 3
        sky.PseudoRandomCode = {5, 12, 25} : sky.Azimuth = {90, 180, 270} : sky.Elevation = {0, 60, 0}
        sky.SignalToNoiseRatio = {46, 8, 40} : sky.Used = {True, True, False}
        sats.n = sky
        Using bmp As Bitmap = Drawn(sats)
            ' Radius 59 from the centre (75, 75) at 0 degrees of elevation, half of it at 60.
            Assert.True(CountNear(bmp, 134, 75, Color.LightGreen) > 20)
            Assert.True(CountNear(bmp, 75, 105, Color.Red) > 20)
            ' An unused satellite is grey whatever its signal.
            Assert.True(CountNear(bmp, 16, 75, Color.LightGray) > 20)
            Assert.Equal(0, CountNear(bmp, 16, 75, Color.LightGreen))
        End Using
    End Sub

End Class
