' Wraps three public web services: Nominatim for place-to-position and position-to-place lookups,
' and a routing service that returns KML. Each function fills a URL template by replacing its
' @-tokens, downloads the reply with HttpClient, and parses the XML. It returns a structure whose
' ErrorText stays Nothing on success and holds a localized message on failure. Numbers are written
' into URLs and parsed from replies with the same AppCultureInfo.
Imports System.Xml
Imports system.Math

Public Module FunctionsGeo
    Friend Const cUrlGeocoding As String = "http://nominatim.openstreetmap.org/search?format=xml&q=@ADDR@"
    Friend Const cUrlInverseGeocoding As String = "http://nominatim.openstreetmap.org/reverse?format=xml&lat=@LAT@&lon=@LON@"
    Friend Const cUrlRouting As String = "http://www.yournavigation.org/api/1.0/gosmore.php?format=kml&flat=@FLAT@&flon=@FLON@&tlat=@TLAT@&tlon=@TLON@&v=@V@&fast=@FAST@&layer=mapnik"

    Public Enum TransportType
        motorcar
        bicycle
        foot
    End Enum

    Public Enum TrackType
        fastest
        shortest
    End Enum

    ''' <summary>
    ''' One route point, filled from a KML coordinate pair, which lists longitude before latitude.
    ''' </summary>
    Public Structure Coordinates
        Dim Longitude As Double
        Dim Latitude As Double
    End Structure

#Region "Geocoding: Find longitude, latitude from place"
    Public Structure GeocodingOutput
        Dim ErrorText As String
        Dim Longitude As Double
        Dim Latitude As Double
    End Structure

    Public Function Geocoding(ByVal PlaceText As String) As GeocodingOutput
        Dim result As New GeocodingOutput
        ' The place text is percent-escaped so that spaces, & and other reserved characters stay
        ' inside the q parameter. Nothing is treated as an empty string.
        Dim urlGeocoding As String = cUrlGeocoding.Replace("@ADDR@", System.Uri.EscapeDataString(If(PlaceText, "")))
        Dim pageHtml As String = ""

        Try
            With New HttpClient.HttpClient
                pageHtml = .GetPageHtml(urlGeocoding)
            End With
        Catch ex As Exception
            result.ErrorText = ex.Message() & vbCrLf & My.Resources.Messages.CheckInternetConnection
            Return result
        End Try

        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.LoadXml(pageHtml)
            ' An empty searchresults element means no match. Otherwise only the first place child
            ' is read, because XmlNode.Item returns the first child element with that name.
            If xmlDoc.Item("searchresults").HasChildNodes = False Then
                result.ErrorText = My.Resources.Messages.UnknownPlace
                Return result
            End If
            result.Longitude = Double.Parse(xmlDoc.Item("searchresults").Item("place").Attributes("lon").InnerText, AppCultureInfo.NumberFormat)
            result.Latitude = Double.Parse(xmlDoc.Item("searchresults").Item("place").Attributes("lat").InnerText, AppCultureInfo.NumberFormat)
            Return result
        Catch ex As Exception
            result.ErrorText = ex.Message() & vbCrLf & My.Resources.Messages.CheckInternetConnection
        End Try
        Return result
    End Function
#End Region

#Region "InverseGeocoding: Find adress from longitude, latitude"
    Public Structure InverseGeocodingOutput
        Dim ErrorText As String
        Dim PlaceText As String
    End Structure

    Public Function InverseGeocoding(ByVal Longitude As Double, ByVal Latitude As Double) As InverseGeocodingOutput
        Dim result As New InverseGeocodingOutput
        Dim urlInverseGeocoding As String = cUrlInverseGeocoding.Replace("@LAT@", Latitude.ToString(AppCultureInfo)).Replace("@LON@", Longitude.ToString(AppCultureInfo))
        Dim pageHtml As String = ""

        Try
            With New HttpClient.HttpClient
                pageHtml = .GetPageHtml(urlInverseGeocoding)
            End With
        Catch ex As Exception
            result.ErrorText = ex.Message() & vbCrLf & My.Resources.Messages.CheckInternetConnection
            Return result
        End Try

        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.LoadXml(pageHtml)
            ' InnerText joins all the text under the result element, giving the address as a
            ' single string.
            result.PlaceText = xmlDoc.Item("reversegeocode").Item("result").InnerText
            Return result
        Catch ex As Exception
            result.ErrorText = ex.Message() & vbCrLf & My.Resources.Messages.CheckInternetConnection
        End Try
        Return result
    End Function
#End Region

#Region "Autorouting: Find from longitude, latitude, transport and track the routing traces"
    Public Structure AutoroutingOutput
        Dim ErrorText As String
        Dim Distance As Double
        Dim Points As Coordinates()
    End Structure

    Public Function Autorouting(ByVal LongitudeFrom As Double, ByVal LatitudeFrom As Double, ByVal LongitudeTo As Double, ByVal LatitudeTo As Double, ByVal Transport As TransportType, ByVal Track As TrackType) As AutoroutingOutput
        Dim result As New AutoroutingOutput

        Dim urlRouting As String = cUrlRouting
        urlRouting = urlRouting.Replace("@FLAT@", LatitudeFrom.ToString(AppCultureInfo))
        urlRouting = urlRouting.Replace("@FLON@", LongitudeFrom.ToString(AppCultureInfo))
        urlRouting = urlRouting.Replace("@TLAT@", LatitudeTo.ToString(AppCultureInfo))
        urlRouting = urlRouting.Replace("@TLON@", LongitudeTo.ToString(AppCultureInfo))
        Select Case Transport
            Case TransportType.motorcar
                urlRouting = urlRouting.Replace("@V@", "motorcar")
            Case TransportType.bicycle
                urlRouting = urlRouting.Replace("@V@", "bicycle")
            Case TransportType.foot
                urlRouting = urlRouting.Replace("@V@", "foot")
        End Select
        Select Case Track
            Case TrackType.fastest
                urlRouting = urlRouting.Replace("@FAST@", "1")
            Case TrackType.shortest
                urlRouting = urlRouting.Replace("@FAST@", "0")
        End Select

        Dim pageHtml As String = ""

        Try
            With New HttpClient.HttpClient
                pageHtml = .GetPageHtml(urlRouting)
            End With
        Catch ex As Exception
            result.ErrorText = ex.Message() & vbCrLf & My.Resources.Messages.CheckInternetConnection
            Return result
        End Try

        Dim distance As Double = 0
        Dim coordinatesText As String = ""
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.LoadXml(pageHtml)
            ' The distance comes from Document/distance and the points from the first Placemark's
            ' LineString. Any missing element or unparsable distance falls into the catch and
            ' gives UnableAutoRouting.
            distance = Double.Parse(xmlDoc.Item("kml").Item("Document").Item("distance").InnerXml, AppCultureInfo.NumberFormat)
            coordinatesText = xmlDoc.Item("kml").Item("Document").Item("Folder").Item("Placemark").Item("LineString").Item("coordinates").InnerXml.Trim()
        Catch ex As Exception
            result.ErrorText = My.Resources.Messages.UnableAutoRouting
            Return result
        End Try

        ' A zero distance or an empty coordinate list is treated as no route found.
        If distance = 0 Or coordinatesText = "" Then
            result.ErrorText = My.Resources.Messages.UnableAutoRouting
            Return result
        End If

        result.Distance = distance
        ' Coordinates arrive one per line as "lon,lat", with any further fields ignored. CR is
        ' removed so that CRLF replies parse too; for example, "2.35,48.85\r" gives Longitude 2.35
        ' and Latitude 48.85.
        Dim Coords As String() = coordinatesText.Split(vbLf)
        If Coords.Length > 0 Then
            Dim i As Integer
            For i = 0 To Coords.Length - 1
                ' The array grows by one element per point. A point that fails to parse is not
                ' caught here, so its exception reaches the caller.
                ReDim Preserve result.Points(i)
                result.Points(i).Longitude = Double.Parse(Coords(i).Replace(vbCr, "").Split(",")(0), AppCultureInfo.NumberFormat)
                result.Points(i).Latitude = Double.Parse(Coords(i).Replace(vbCr, "").Split(",")(1), AppCultureInfo.NumberFormat)
            Next
        End If
        Return result
    End Function
#End Region

End Module
