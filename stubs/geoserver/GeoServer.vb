' Stands in for the three web services FunctionsGeo calls (geocoding, reverse geocoding and
' routing), which cannot be reached here. It is a plain HTTP server on 127.0.0.1 that the callers
' reach as their proxy (http_proxy=http://127.0.0.1:<port>), so the services' own URLs stay as the
' code writes them. Its answers have the shape the code parses and are computed from the places
' file (one "name;latitude;longitude" line each) and from the points of the request.
'
' Run on its own: mono GeoServer.exe <port> [places file]

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Globalization

Public Class GeoServer

    Private Structure Place
        Dim Name As String
        Dim Latitude As Double
        Dim Longitude As Double
    End Structure

    Private Const cEarthRadiusKm As Double = 6371.0
    ' Points the route line is cut into, start and end included.
    Private Const cRoutePoints As Integer = 11

    Private ReadOnly mPlaces As New List(Of Place)
    Private ReadOnly mListener As TcpListener
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Shared Sub Main(ByVal args As String())
        Dim server As New GeoServer(If(args.Length > 1, args(1), ""), CInt(args(0)))
        Console.WriteLine("GeoServer listening on 127.0.0.1:" & server.Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Reads the places (the places.txt beside this assembly when placesFile is empty) and starts
    ''' listening; port 0 takes a free port, see Port.
    ''' </summary>
    Public Sub New(Optional ByVal placesFile As String = "", Optional ByVal port As Integer = 0)
        If placesFile = "" Then placesFile = Path.Combine(Path.GetDirectoryName(New Uri(GetType(GeoServer).Assembly.CodeBase).LocalPath), "places.txt")
        For Each line As String In File.ReadAllLines(placesFile, Encoding.UTF8)
            If line.Trim = "" OrElse line.StartsWith("#") Then Continue For
            Dim fields As String() = line.Split(";"c)
            mPlaces.Add(New Place With {.Name = fields(0).Trim, .Latitude = Double.Parse(fields(1), Inv), .Longitude = Double.Parse(fields(2), Inv)})
        Next
        mListener = New TcpListener(IPAddress.Loopback, port)
        mListener.Start()
        Dim t As New Thread(AddressOf Serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(mListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub [Stop]()
        mListener.Stop()
    End Sub

    Private Sub Serve()
        Do
            Dim client As TcpClient
            Try
                client = mListener.AcceptTcpClient()
            Catch ex As Exception
                Exit Do ' stopped
            End Try
            Try
                Answer(client)
            Catch ex As Exception
            Finally
                client.Close()
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Reads one request; as a proxy it gets the absolute URL of the service on the request line.
    ''' </summary>
    Private Sub Answer(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim requestLine As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""
        Loop
        Dim target As String = requestLine.Split(" "c)(1)
        Dim url As New Uri(If(target.StartsWith("/"), "http://127.0.0.1" & target, target))
        Dim query As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
            Dim kv As String() = pair.Split(New Char() {"="c}, 2)
            If kv.Length = 2 Then query(kv(0)) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next

        Dim status As String = "200 OK"
        Dim body As String
        If url.AbsolutePath.EndsWith("/search") Then
            body = Search(query("q"))
        ElseIf url.AbsolutePath.EndsWith("/reverse") Then
            body = Reverse(Double.Parse(query("lat"), Inv), Double.Parse(query("lon"), Inv))
        ElseIf url.AbsolutePath.EndsWith("/gosmore.php") Then
            body = Route(Double.Parse(query("flat"), Inv), Double.Parse(query("flon"), Inv), Double.Parse(query("tlat"), Inv), Double.Parse(query("tlon"), Inv))
        Else
            status = "404 Not Found"
            body = "<error>unknown service</error>"
        End If

        Dim content As Byte() = Encoding.UTF8.GetBytes(body)
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                                                    "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(content, 0, content.Length)
        stream.Flush()
    End Sub

    ''' <summary>
    ''' Every place whose name is in the query text (case ignored); none gives an empty list.
    ''' </summary>
    Private Function Search(ByVal text As String) As String
        Dim sb As New StringBuilder("<searchresults querystring=""" & XmlEscape(text) & """>")
        For Each p As Place In mPlaces
            If text.IndexOf(p.Name, StringComparison.OrdinalIgnoreCase) >= 0 Then
                sb.Append("<place display_name=""" & XmlEscape(p.Name) & """ lat=""" & p.Latitude.ToString(Inv) & """ lon=""" & p.Longitude.ToString(Inv) & """/>")
            End If
        Next
        Return sb.Append("</searchresults>").ToString
    End Function

    ''' <summary>
    ''' The place nearest to the point, with its distance.
    ''' </summary>
    Private Function Reverse(ByVal lat As Double, ByVal lon As Double) As String
        If mPlaces.Count = 0 Then Return "<reversegeocode><error>Unable to geocode</error></reversegeocode>"
        Dim nearest As Place = mPlaces.OrderBy(Function(p) DistanceKm(lat, lon, p.Latitude, p.Longitude)).First
        Dim km As Double = Math.Round(DistanceKm(lat, lon, nearest.Latitude, nearest.Longitude), 1)
        Return "<reversegeocode><result lat=""" & nearest.Latitude.ToString(Inv) & """ lon=""" & nearest.Longitude.ToString(Inv) & """>" &
               XmlEscape(nearest.Name) & " (" & km.ToString(Inv) & " km)</result></reversegeocode>"
    End Function

    ''' <summary>
    ''' A great-circle line from the start to the end point, cut into cRoutePoints points, with its
    ''' length in km. Start and end at the same place give no route (distance 0, no coordinates),
    ''' as the service answers when it finds none.
    ''' </summary>
    Private Function Route(ByVal flat As Double, ByVal flon As Double, ByVal tlat As Double, ByVal tlon As Double) As String
        Dim total As Double = DistanceKm(flat, flon, tlat, tlon)
        Dim coords As New StringBuilder
        If total > 0 Then
            For i As Integer = 0 To cRoutePoints - 1
                Dim f As Double = i / (cRoutePoints - 1)
                Dim lat As Double = 0, lon As Double = 0
                Interpolate(flat, flon, tlat, tlon, f, lat, lon)
                coords.Append(Math.Round(lon, 6).ToString(Inv) & "," & Math.Round(lat, 6).ToString(Inv) & vbLf)
            Next
        End If
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
               "<kml xmlns=""http://earth.google.com/kml/2.0""><Document><name>KML route</name>" &
               "<distance>" & Math.Round(total, 3).ToString(Inv) & "</distance>" &
               "<Folder><name>Paths</name><Placemark><name>Route</name><LineString><tessellate>1</tessellate><coordinates>" & vbLf &
               coords.ToString & "</coordinates></LineString></Placemark></Folder></Document></kml>"
    End Function

    Private Shared Function DistanceKm(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim p1 As Double = lat1 * Math.PI / 180, p2 As Double = lat2 * Math.PI / 180
        Dim dp As Double = p2 - p1, dl As Double = (lon2 - lon1) * Math.PI / 180
        Dim a As Double = Math.Sin(dp / 2) ^ 2 + Math.Cos(p1) * Math.Cos(p2) * Math.Sin(dl / 2) ^ 2
        Return 2 * cEarthRadiusKm * Math.Asin(Math.Min(1, Math.Sqrt(a)))
    End Function

    ''' <summary>
    ''' The point at fraction f of the great circle between the two points (degrees).
    ''' </summary>
    Private Shared Sub Interpolate(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal f As Double, ByRef lat As Double, ByRef lon As Double)
        Dim d As Double = DistanceKm(lat1, lon1, lat2, lon2) / cEarthRadiusKm
        Dim p1 As Double = lat1 * Math.PI / 180, l1 As Double = lon1 * Math.PI / 180
        Dim p2 As Double = lat2 * Math.PI / 180, l2 As Double = lon2 * Math.PI / 180
        Dim a As Double = Math.Sin((1 - f) * d) / Math.Sin(d), b As Double = Math.Sin(f * d) / Math.Sin(d)
        Dim x As Double = a * Math.Cos(p1) * Math.Cos(l1) + b * Math.Cos(p2) * Math.Cos(l2)
        Dim y As Double = a * Math.Cos(p1) * Math.Sin(l1) + b * Math.Cos(p2) * Math.Sin(l2)
        Dim z As Double = a * Math.Sin(p1) + b * Math.Sin(p2)
        lat = Math.Atan2(z, Math.Sqrt(x * x + y * y)) * 180 / Math.PI
        lon = Math.Atan2(y, x) * 180 / Math.PI
    End Sub

    Private Shared Function XmlEscape(ByVal text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

End Class
