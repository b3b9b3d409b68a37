''' <summary>
''' Geocoding, reverse geocoding and routing over HTTP, answered by the stand-in server of
''' stubs/geoserver (its places.txt), which the code reaches as its proxy through http_proxy.
''' </summary>
Public Class GeoServiceTests

    Private Shared mServer As GeoServer

    Public Sub New()
        If mServer IsNot Nothing Then Return
        mServer = New GeoServer()
        ' Mono takes the default proxy from http_proxy when the first request is made.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & mServer.Port)
    End Sub

    <Fact>
    Public Sub GeocodingFindsPlace()
        Dim result As FunctionsGeo.GeocodingOutput = FunctionsGeo.Geocoding("Torino, Italia")

        Assert.Null(result.ErrorText)
        Assert.Equal(45.0703, result.Latitude, 6)
        Assert.Equal(7.6869, result.Longitude, 6)
    End Sub

    <Fact>
    Public Sub GeocodingUnknownPlaceGivesMessageAndNoPosition()
        Dim result As FunctionsGeo.GeocodingOutput = FunctionsGeo.Geocoding("Atlantis")

        Assert.False(String.IsNullOrEmpty(result.ErrorText))
        ' Not the connection message, which adds a second line to the exception text.
        Assert.DoesNotContain(vbCrLf, result.ErrorText)
        Assert.Equal(0.0, result.Latitude)
        Assert.Equal(0.0, result.Longitude)
    End Sub

    <Fact>
    Public Sub InverseGeocodingNamesNearestPlace()
        Dim result As FunctionsGeo.InverseGeocodingOutput = FunctionsGeo.InverseGeocoding(9.0, 44.5)

        Assert.Null(result.ErrorText)
        Assert.StartsWith("Genova", result.PlaceText)
    End Sub

    <Fact>
    Public Sub AutoroutingReadsDistanceAndTrack()
        Dim result As FunctionsGeo.AutoroutingOutput = FunctionsGeo.Autorouting(7.6869, 45.0703, 9.19, 45.4642, FunctionsGeo.TransportType.bicycle, FunctionsGeo.TrackType.shortest)

        Assert.Null(result.ErrorText)
        ' Great-circle Torino - Milano on a 6371 km sphere.
        Assert.Equal(125.519, result.Distance, 3)
        Assert.Equal(11, result.Points.Length)
        Assert.Equal(7.6869, result.Points(0).Longitude, 6)
        Assert.Equal(45.0703, result.Points(0).Latitude, 6)
        Assert.Equal(9.19, result.Points(10).Longitude, 6)
        Assert.Equal(45.4642, result.Points(10).Latitude, 6)
    End Sub

    <Fact>
    Public Sub AutoroutingEmptyRouteGivesMessage()
        Dim result As FunctionsGeo.AutoroutingOutput = FunctionsGeo.Autorouting(7.6869, 45.0703, 7.6869, 45.0703, FunctionsGeo.TransportType.foot, FunctionsGeo.TrackType.fastest)

        Assert.False(String.IsNullOrEmpty(result.ErrorText))
        Assert.Equal(0.0, result.Distance)
        Assert.Null(result.Points)
    End Sub

End Class
