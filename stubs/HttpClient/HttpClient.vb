' Stands in for the outside HttpClient library, which is not served. It holds only the member
' that 001_Cartography (FunctionsGeo) and 002_OkCustomMap call, and fetches the page with
' System.Net through the default proxy.

Imports System.Net

Namespace HttpClient

    Public Class HttpClient

        ''' <summary>
        ''' Downloads the page at url and returns its text, read as UTF-8. Network and HTTP errors
        ''' are thrown as WebException.
        ''' </summary>
        Public Function GetPageHtml(ByVal url As String) As String
            Using lWebClient As New WebClient
                lWebClient.Proxy = WebRequest.DefaultWebProxy
                lWebClient.Encoding = System.Text.Encoding.UTF8
                lWebClient.Headers.Add(HttpRequestHeader.UserAgent, "HttpClient")
                Return lWebClient.DownloadString(url)
            End Using
        End Function

    End Class

End Namespace
