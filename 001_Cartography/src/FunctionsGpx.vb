''' <summary>
''' Helpers that work on an in-memory GPX object: they recompute its bounding box, clear extension
''' content, look up items by name, find the flagged selection and pick the next free numeric name.
''' Name lookups upper-case both sides and pass the search string through TruncateTrim with a
''' caller-given length, so a match ignores case and is made against that processed form. Selection
''' lookups return small classes whose indexes stay -1 when nothing is flagged. The three new-name
''' functions share one approach: collect the numeric names, zero-pad them, sort them, then walk
''' upward to the first gap.
''' </summary>
Public Module FunctionsGpx
    ''' <summary>
    ''' Each bound starts at the opposite extreme, so the first point examined replaces it.
    ''' Waypoints, route points and track points are all scanned. For example, a single point at lat
    ''' 45, lon 7 leaves both min and max latitude at 45 and both longitude bounds at 7.
    ''' </summary>
    Public Sub SetGpxBounds(ByRef gpx As XsdGpx.gpx)
        gpx.metadata.bounds.maxlat = Decimal.MinValue
        gpx.metadata.bounds.minlat = Decimal.MaxValue
        gpx.metadata.bounds.maxlon = Decimal.MinValue
        gpx.metadata.bounds.minlon = Decimal.MaxValue

        For i = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i).lat > gpx.metadata.bounds.maxlat Then gpx.metadata.bounds.maxlat = gpx.wptCollection(i).lat
            If gpx.wptCollection(i).lat < gpx.metadata.bounds.minlat Then gpx.metadata.bounds.minlat = gpx.wptCollection(i).lat
            If gpx.wptCollection(i).lon > gpx.metadata.bounds.maxlon Then gpx.metadata.bounds.maxlon = gpx.wptCollection(i).lon
            If gpx.wptCollection(i).lon < gpx.metadata.bounds.minlon Then gpx.metadata.bounds.minlon = gpx.wptCollection(i).lon
        Next

        For i = 0 To gpx.rteCollection.Count - 1
            For j = 0 To gpx.rteCollection(i).rteptCollection.Count - 1
                If gpx.rteCollection(i).rteptCollection(j).lat > gpx.metadata.bounds.maxlat Then gpx.metadata.bounds.maxlat = gpx.rteCollection(i).rteptCollection(j).lat
                If gpx.rteCollection(i).rteptCollection(j).lat < gpx.metadata.bounds.minlat Then gpx.metadata.bounds.minlat = gpx.rteCollection(i).rteptCollection(j).lat
                If gpx.rteCollection(i).rteptCollection(j).lon > gpx.metadata.bounds.maxlon Then gpx.metadata.bounds.maxlon = gpx.rteCollection(i).rteptCollection(j).lon
                If gpx.rteCollection(i).rteptCollection(j).lon < gpx.metadata.bounds.minlon Then gpx.metadata.bounds.minlon = gpx.rteCollection(i).rteptCollection(j).lon
            Next
        Next

        For i = 0 To gpx.trkCollection.Count - 1
            For j = 0 To gpx.trkCollection(i).trksegCollection.Count - 1
                For k = 0 To gpx.trkCollection(i).trksegCollection(j).trkptCollection.Count - 1
                    If gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lat > gpx.metadata.bounds.maxlat Then gpx.metadata.bounds.maxlat = gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lat
                    If gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lat < gpx.metadata.bounds.minlat Then gpx.metadata.bounds.minlat = gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lat
                    If gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lon > gpx.metadata.bounds.maxlon Then gpx.metadata.bounds.maxlon = gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lon
                    If gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lon < gpx.metadata.bounds.minlon Then gpx.metadata.bounds.minlon = gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).lon
                Next
            Next
        Next

        ' If there are no points at all, the bounds still hold their starting values, so the
        ' whole-world box of -90..90 and -180..180 is used instead.
        If gpx.metadata.bounds.maxlat = Decimal.MinValue Then gpx.metadata.bounds.maxlat = 90
        If gpx.metadata.bounds.minlat = Decimal.MaxValue Then gpx.metadata.bounds.minlat = -90
        If gpx.metadata.bounds.maxlon = Decimal.MinValue Then gpx.metadata.bounds.maxlon = 180
        If gpx.metadata.bounds.minlon = Decimal.MaxValue Then gpx.metadata.bounds.minlon = -180
    End Sub

    ''' <summary>
    ''' Only the untyped Any content is cleared, while the typed objects that hold it (text, line,
    ''' options) are kept. Every extensions object and its nested text or line object must already
    ''' exist, because each is dereferenced directly.
    ''' </summary>
    Public Sub RemoveGpxExtensions(ByRef gpx As XsdGpx.gpx)
        gpx.extensions.Any = Nothing

        For i = 0 To gpx.wptCollection.Count - 1
            gpx.wptCollection(i).extensions.text.extensions.Any = Nothing
        Next

        For i = 0 To gpx.rteCollection.Count - 1
            gpx.rteCollection(i).extensions.text.extensions.Any = Nothing
            gpx.rteCollection(i).extensions.line.extensions.Any = Nothing
            For j = 0 To gpx.rteCollection(i).rteptCollection.Count - 1
                gpx.rteCollection(i).rteptCollection(j).extensions.text.extensions.Any = Nothing
            Next
        Next

        For i = 0 To gpx.trkCollection.Count - 1
            gpx.trkCollection(i).extensions.text.extensions.Any = Nothing
            gpx.trkCollection(i).extensions.line.extensions.Any = Nothing
            For j = 0 To gpx.trkCollection(i).trksegCollection.Count - 1
                ' Track segments hold Any directly on extensions, with no text wrapper.
                gpx.trkCollection(i).trksegCollection(j).extensions.Any = Nothing
                For k = 0 To gpx.trkCollection(i).trksegCollection(j).trkptCollection.Count - 1
                    gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).extensions.text.extensions.Any = Nothing
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the first waypoint whose name matches, so when names are duplicated the
    ''' earlier one wins. Returns -1 when nothing matches.
    ''' </summary>
    Public Function GetWaypointNum(gpx As XsdGpx.gpx, wptName As String, wptNameMaxLen As Integer) As Integer
        Dim sname = TruncateTrim(wptName, wptNameMaxLen).ToUpper
        For i = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i).name.ToUpper = sname Then Return i
        Next
        Return -1
    End Function

    Public Function GetRouteNum(gpx As XsdGpx.gpx, rteName As String, rteNameMaxLen As Integer) As Integer
        Dim sname = TruncateTrim(rteName, rteNameMaxLen).ToUpper
        For i = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i).name.ToUpper = sname Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Only the point index is returned, so the caller has to find the route index separately, for
    ''' example with GetRouteNum. If several routes share the name, the first one that contains a
    ''' matching point decides the result.
    ''' </summary>
    Public Function GetRouteWaypointNum(gpx As XsdGpx.gpx, rteName As String, wptName As String, rteNameMaxLen As Integer, wptNameMaxLen As Integer) As Integer
        Dim sname = TruncateTrim(rteName, rteNameMaxLen).ToUpper
        Dim swptname = TruncateTrim(wptName, wptNameMaxLen).ToUpper
        For i = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i).name.ToUpper = sname.ToUpper Then
                For j = 0 To gpx.rteCollection(i).rteptCollection.Count - 1
                    If gpx.rteCollection(i).rteptCollection(j).name.ToUpper = swptname Then Return j
                Next
            End If
        Next
        Return -1
    End Function

    Public Function GetTrackNum(gpx As XsdGpx.gpx, trkName As String, trkNameMaxLen As Integer) As Integer
        Dim sname = TruncateTrim(trkName, trkNameMaxLen).ToUpper
        For i = 0 To gpx.trkCollection.Count - 1
            If gpx.trkCollection(i).name.ToUpper = sname Then Return i
        Next
        Return -1
    End Function

    Public Class SelectedWaypoint
        ''' <summary>
        ''' -1 means no waypoint has its selected flag set.
        ''' </summary>
        Public iWpt As Integer = -1
    End Class
    ''' <summary>
    ''' Stops at the first selected waypoint.
    ''' </summary>
    Public Function GetSelectedWaypointNum(gpx As XsdGpx.gpx) As SelectedWaypoint
        Dim sw As New SelectedWaypoint
        For i = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i).extensions.wptoptions.selected Then
                sw.iWpt = i : Exit For
            End If
        Next
        Return sw
    End Function

    Public Class SelectedRoute
        ''' <summary>
        ''' Both stay -1 when no route is flagged. iWpt also stays -1 when the flagged route has no
        ''' selected point.
        ''' </summary>
        Public iRte As Integer = -1
        Public iWpt As Integer = -1
    End Class
    ''' <summary>
    ''' The outer loop has no exit, so the last flagged route sets iRte. iWpt is overwritten only
    ''' when a later flagged route has a selected point. For example, if route 0 has selected point
    ''' 2 and route 1 is flagged with no selected point, the result is iRte=1 and iWpt=2.
    ''' </summary>
    Public Function GetSelectedRouteNum(gpx As XsdGpx.gpx) As SelectedRoute
        Dim sr As New SelectedRoute
        For i = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i).extensions.rteoptions.selected Then
                sr.iRte = i
                For j = 0 To gpx.rteCollection(i).rteptCollection.Count - 1
                    If gpx.rteCollection(i).rteptCollection(j).extensions.wptoptions.selected Then
                        sr.iWpt = j : Exit For
                    End If
                Next
            End If
        Next
        Return sr
    End Function

    Public Class SelectedTrack
        Public iTrk As Integer = -1
        Public iSeg As Integer = -1
        Public iPnt As Integer = -1
    End Class
    ''' <summary>
    ''' The Exit For below leaves only the point loop, and the segment loop continues. The result is
    ''' therefore the first selected point in the last segment that has one, inside the last flagged
    ''' track.
    ''' </summary>
    Public Function GetSelectedTrackNum(gpx As XsdGpx.gpx) As SelectedTrack
        Dim st As New SelectedTrack
        For i = 0 To gpx.trkCollection.Count - 1
            If gpx.trkCollection(i).extensions.trkoptions.selected Then
                st.iTrk = i
                For j = 0 To gpx.trkCollection(i).trksegCollection.Count - 1
                    For k = 0 To gpx.trkCollection(i).trksegCollection(j).trkptCollection.Count - 1
                        If gpx.trkCollection(i).trksegCollection(j).trkptCollection(k).extensions.wptoptions.selected Then
                            st.iSeg = j : st.iPnt = k : Exit For
                        End If
                    Next
                Next
            End If
        Next
        Return st
    End Function

    ''' <summary>
    ''' Only waypoint and route point names are considered; track points are not. Padding each name
    ''' to 20 digits makes the string sort agree with numeric order for non-negative whole numbers.
    ''' </summary>
    Public Function GetNewWaypointNum(gpx As XsdGpx.gpx) As Integer
        Dim uniquenum, newwptname As Integer
        Dim numericNames() As String = Nothing
        uniquenum = -1
        For i = 0 To gpx.wptCollection.Count - 1
            If IsNumeric(gpx.wptCollection(i).name) Then
                uniquenum = uniquenum + 1
                ReDim Preserve numericNames(uniquenum)
                ' Converting through CDbl first means names such as "007" and "7" collapse to the
                ' same padded key.
                numericNames(uniquenum) = Format(CDbl(gpx.wptCollection(i).name), "00000000000000000000")
            End If
        Next
        For i = 0 To gpx.rteCollection.Count - 1
            For j = 0 To gpx.rteCollection(i).rteptCollection.Count - 1
                If IsNumeric(gpx.rteCollection(i).rteptCollection(j).name) Then
                    uniquenum = uniquenum + 1
                    ReDim Preserve numericNames(uniquenum)
                    numericNames(uniquenum) = Format(CDbl(gpx.rteCollection(i).rteptCollection(j).name), "00000000000000000000")
                End If
            Next
        Next
        ' When no name is numeric, numbering starts at 1.
        If IsNothing(numericNames) Then Return 1
        Array.Sort(numericNames)
        ' The candidate advances past each sorted value until a value exceeds it, which marks a
        ' gap. For names 1, 2 and 4 the candidate goes 2, then 3, then stops at 4 and 3 is
        ' returned. For names 2 and 3 the first value already exceeds 1, so 1 is returned.
        ' Duplicates such as 1 and 1 both set the candidate to 2.
        newwptname = 1
        For i = 0 To numericNames.Length - 1
            If CDbl(numericNames(i)) > newwptname Then Exit For
            newwptname = CInt(numericNames(i)) + 1
        Next
        Return newwptname
    End Function

    ''' <summary>
    ''' Same numbering as GetNewWaypointNum, applied to route names only.
    ''' </summary>
    Public Function GetNewRouteNum(gpx As XsdGpx.gpx) As Integer
        Dim uniquenum, newrtename As Integer
        Dim numericNames() As String = Nothing
        uniquenum = -1
        For i = 0 To gpx.rteCollection.Count - 1
            If IsNumeric(gpx.rteCollection(i).name) Then
                uniquenum = uniquenum + 1
                ReDim Preserve numericNames(uniquenum)
                numericNames(uniquenum) = Format(CDbl(gpx.rteCollection(i).name), "00000000000000000000")
            End If
        Next
        If IsNothing(numericNames) Then Return 1
        Array.Sort(numericNames)
        newrtename = 1
        For i = 0 To numericNames.Length - 1
            If CDbl(numericNames(i)) > newrtename Then Exit For
            newrtename = CInt(numericNames(i)) + 1
        Next
        Return newrtename
    End Function

    ''' <summary>
    ''' Same numbering as GetNewWaypointNum, applied to track names only.
    ''' </summary>
    Public Function GetNewTrackNum(gpx As XsdGpx.gpx) As Integer
        Dim uniquenum, newtrkname As Integer
        Dim numericNames() As String = Nothing
        uniquenum = -1
        For i = 0 To gpx.trkCollection.Count - 1
            If IsNumeric(gpx.trkCollection(i).name) Then
                uniquenum = uniquenum + 1
                ReDim Preserve numericNames(uniquenum)
                numericNames(uniquenum) = Format(CDbl(gpx.trkCollection(i).name), "00000000000000000000")
            End If
        Next
        If IsNothing(numericNames) Then Return 1
        Array.Sort(numericNames)
        newtrkname = 1
        For i = 0 To numericNames.Length - 1
            If CDbl(numericNames(i)) > newtrkname Then Exit For
            newtrkname = CInt(numericNames(i)) + 1
        Next
        Return newtrkname
    End Function

End Module
