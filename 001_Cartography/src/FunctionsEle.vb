' Looks up a terrain height for a WGS84 position from one-degree elevation tiles stored on disk.
' GetElevation converts the position to degrees, minutes and seconds, and names the tile with
' GetDemFilename. It keeps the last tile it read in shared fields, and chooses the grid layout
' from the file's size. ForceReadFile empties that cache.
Imports System.Math
Imports System.Text.Encoding
Imports System.IO.File
Imports Cartography.Coordinates

Public Class FunctionsEle
    ''' <summary>
    ''' Path and contents of the last tile read. They are shared by all callers, so another lookup
    ''' in the same tile reuses the data without reading the file again.
    ''' </summary>
    Private Shared mFileDem As String = ""
    Private Shared mDataDem As Char()

    Public Shared Function GetElevation(ByVal geoCoordRadWGS84 As GeoCoordRad, ByVal pathFileDem As String) As Short

        ' -32768 is returned when no sample is read: the tile is missing or unreadable, or its
        ' size matches neither grid.
        Dim eleSupTrois As Short = -32768

        Dim coordDmsLon As CoordDMS = Functions.RadToDms(geoCoordRadWGS84.Longitude, 0)
        Dim coordDmsLat As CoordDMS = Functions.RadToDms(geoCoordRadWGS84.Latitude, 0)

        Dim lonDegree As Integer = coordDmsLon.Degree * coordDmsLon.Sign
        ' West and south degrees are moved down by one so that the tile is named after its
        ' south-west corner. For example, 12°30' S gives -12 - 1 = -13 and the tile S13.
        If coordDmsLon.Sign = -1 Then lonDegree -= 1
        Dim latDegree As Integer = coordDmsLat.Degree * coordDmsLat.Sign
        If coordDmsLat.Sign = -1 Then latDegree -= 1
        Dim fileDem As String = pathFileDem & GetDemFilename(latDegree, lonDegree)

        ' The cache is cleared before the new file is checked, so a missing tile leaves mDataDem
        ' as Nothing. If reading fails, mFileDem already holds the new path, and later calls for
        ' that tile return -32768 without reading it again.
        If fileDem <> mFileDem Then
            mFileDem = fileDem
            mDataDem = Nothing

            If Exists(mFileDem) Then
                Try
                    ' Lecture avec la page de code 28591 (un caractère par octet)
                    Dim SRdem As New System.IO.StreamReader(mFileDem, System.Text.Encoding.GetEncoding(28591))
                    mDataDem = SRdem.ReadToEnd.ToCharArray
                    SRdem.Close()
                Catch ex As Exception
                    Return eleSupTrois
                End Try
            End If
        End If

        If Not IsNothing(mDataDem) Then
            ' Lecture des elevations issues de DEM_3"
            If mDataDem.Length = 2884802 Then
                Dim indexRecord As Integer = 0
                If coordDmsLat.Sign > 0 Then 'nord
                    indexRecord += CInt(Truncate(((59 - coordDmsLat.Minutes) * 60 + 60 - coordDmsLat.Seconds) / 3) * 1201)
                Else 'sud
                    indexRecord += CInt(Truncate((coordDmsLat.Minutes * 60 + coordDmsLat.Seconds) / 3) * 1201)
                End If
                If coordDmsLon.Sign > 0 Then 'est
                    indexRecord += CInt(Truncate((coordDmsLon.Minutes * 60 + coordDmsLon.Seconds) / 3))
                Else ' ouest
                    indexRecord += CInt(Truncate(((59 - coordDmsLon.Minutes) * 60 + 60 - coordDmsLon.Seconds) / 3))
                End If

                eleSupTrois = GetShort(mDataDem, indexRecord * 2, True)
            End If
            ' Lecture des elevations issues de DEM_1"
            If mDataDem.Length = 25934402 Then
                Dim indexRecord As Integer = 0
                If coordDmsLat.Sign > 0 Then 'nord
                    indexRecord += CInt(((59 - coordDmsLat.Minutes) * 60 + 60 - coordDmsLat.Seconds) * 3601)
                Else 'sud
                    indexRecord += CInt((coordDmsLat.Minutes * 60 + coordDmsLat.Seconds) * 3601)
                End If
                If coordDmsLon.Sign > 0 Then 'est
                    indexRecord += CInt(coordDmsLon.Minutes * 60 + coordDmsLon.Seconds)
                Else ' ouest
                    indexRecord += CInt((59 - coordDmsLon.Minutes) * 60 + 60 - coordDmsLon.Seconds)
                End If

                eleSupTrois = GetShort(mDataDem, indexRecord * 2, True)
            End If
        End If

        Return eleSupTrois
    End Function

    ''' <summary>
    ''' Makes the next GetElevation call read its tile from disk even when the path has not changed.
    ''' </summary>
    Public Shared Sub ForceReadFile()
        mFileDem = ""
        mDataDem = Nothing
    End Sub

    Public Shared Function GetDemFilename(ByVal latDegree As Integer, ByVal lonDegree As Integer) As String
        Dim demFilename As String = ""
        ' For example, (-13, 5) gives "S13E005" followed by cExtDem.
        If latDegree >= 0 Then demFilename &= "N" & Format(latDegree, "00") Else demFilename &= "S" & Format(Abs(latDegree), "00")
        If lonDegree >= 0 Then demFilename &= "E" & Format(lonDegree, "000") Else demFilename &= "W" & Format(Abs(lonDegree), "000")
        demFilename &= cExtDem
        Return demFilename
    End Function

    Public Shared Function GetDemFtpFileNum(ByVal demFtpFiles As XsdDemFtpFiles.demFtpFiles, ByVal demFileName As String) As Integer
        ' The search is linear and case-insensitive. It returns the first matching index, or -1.
        For i As Integer = 0 To demFtpFiles.demFtpFileCollection.Count() - 1
            If UCase(demFtpFiles.demFtpFileCollection(i).fileName) = UCase(demFileName) Then Return i
        Next
        Return -1
    End Function
End Class
