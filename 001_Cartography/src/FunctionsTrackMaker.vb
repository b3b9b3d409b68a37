''' <summary>
''' Reads a binary map file with Visual Basic's numbered-file I/O into the public fields of
''' TrackMakerMaps: a header, a grid record, one descriptor per map image and, when the header's map
''' flag is set, the raw bytes of each image. ReadFile reads the records strictly in file order. It
''' reads waypoint, style, track, track-name and route records but throws them away, only so that
''' the file position lands on the image bytes. CheckAvailable rejects any count larger than the
''' bytes left before arrays are built. After the file is closed, ImpostaProiezioni fills grid and
''' projection names and parameters from the grid number and the first image's position, and
''' ImpostaDatum turns the datum number into a name.
''' </summary>
Public Module FunctionsTrackMaker

    ''' <summary>
    ''' ReadFile fills every field, either from the constructor or from a later direct call. Images
    ''' and ImagesBytes are parallel arrays indexed by map number. ImagesBytes is only allocated
    ''' when Header.map is True and n_maps is positive, so it can be Nothing while Images holds
    ''' entries.
    ''' </summary>
    Public Class TrackMakerMaps

        ''' <summary>
        ''' Longitude width in degrees of one UTM zone; the case 0 branch of ImpostaProiezioni uses
        ''' it both to find the zone number and to turn that zone back into its central meridian.
        ''' </summary>
        Private Const cZoneDeg As Integer = 6
        ''' <summary>
        ''' Its count fields decide how many records of each kind ReadFile reads, and its map flag
        ''' decides whether image bytes follow.
        ''' </summary>
        Public Header As headerType
        ''' <summary>
        ''' Read from the file just after the header, then partly overwritten by ImpostaProiezioni
        ''' with fixed parameters for the grid numbers it knows.
        ''' </summary>
        Public Grids As gridType
        ''' <summary>
        ''' GridName, ProjectionName and ProjectionCenterLat are reset by ImpostaProiezioni on every
        ''' read. They stay empty or zero when the grid number has no matching case.
        ''' </summary>
        Public GridName As String
        Public ProjectionName As String
        Public ProjectionCenterLat As Double
        ''' <summary>
        ''' Nothing when Grids.ndatum is outside 1 to 262, because ImpostaDatum has no Case Else.
        ''' </summary>
        Public DatumName As String
        ''' <summary>
        ''' Only allocated when Header.n_maps is greater than zero; with no maps it stays Nothing,
        ''' and code reading Images(0) must check n_maps first, as ImpostaProiezioni does.
        ''' </summary>
        Public Images() As imagesType
        ''' <summary>
        ''' Element i holds the bytes of the image described by Images(i); both arrays are sized
        ''' from the same n_maps.
        ''' </summary>
        Public ImagesBytes() As ImageContentsType

        ''' <summary>
        ''' An empty or omitted file name leaves every field at its default, so the instance can be
        ''' filled later with an explicit ReadFile call.
        ''' </summary>
        Sub New(Optional ByVal Filename As String = "")

            If Filename = "" Then Exit Sub
            ReadFile(Filename)

        End Sub

        ''' <summary>
        ''' Reads the header, checks its code, then reads grid, image descriptors, waypoints,
        ''' styles, tracks, track names, routes and finally image bytes, in that exact order. The
        ''' order must match the file, because each FileGet continues from where the previous one
        ''' stopped. Any malformed count or length ends with the file closed and an exception
        ''' carrying the InvalidFile message. Projection and datum fields are derived only after a
        ''' successful read.
        ''' </summary>
        Public Sub ReadFile(ByVal Filename As String)
            Dim FI As System.IO.FileInfo
            FI = New System.IO.FileInfo(Filename)
            Dim ff As Integer
            ' FreeFile hands out a file number not currently open; every exit path below closes
            ' it, including the throws and the Catch.
            ff = FreeFile()
            ' In Binary mode each FileGet of a structure reads its fields in declaration order, so
            ' the structures below define the on-disk record layout.
            FileOpen(ff, Filename, OpenMode.Binary, OpenAccess.Read)
            Try

            ' The header comes first in the file and its code field is the format check.
            Me.Header = New headerType
            FileGet(ff, Me.Header)
            ' code is a fixed ten-character string, so the check only passes when all ten
            ' characters spell trackmaker, ignoring case; a shorter or padded value fails.
            If Me.Header.code.ToLower <> "trackmaker" Then
                FileClose(ff)
                Throw New Exception(My.Resources.Messages.InvalidFile)
            End If
            ' The grid record sits directly after the header; ImpostaProiezioni later overrides
            ' parts of it.
            Dim grd As New gridType
            FileGet(ff, grd)
            Me.Grids = grd
            If Header.n_maps > 0 Then
                ' A record takes at least one byte, so a count larger than the bytes remaining is
                ' rejected before the array is sized. This stops a corrupt header from requesting
                ' a huge allocation.
                CheckAvailable(ff, Me.Header.n_maps)
                ' On a Nothing array, ReDim Preserve simply allocates n_maps elements, indices 0
                ' to n_maps - 1.
                ReDim Preserve Me.Images(Me.Header.n_maps - 1)
                For i As Integer = 0 To Me.Header.n_maps - 1
                    Dim img As New imagesType
                    FileGet(ff, img)
                    Me.Images(i) = img
                Next
            End If
            ' Waypoints are read only to move the file position past them; each record is
            ' discarded after reading. Removing this loop, or any of the following loops, would
            ' shift every later read, including the image bytes.
            If Header.nwpts > 0 Then
                CheckAvailable(ff, Me.Header.nwpts)
                For i As Integer = 0 To Me.Header.nwpts - 1
                    Dim wp As New wptsType
                    FileGet(ff, wp)
                Next
            End If
            ' Style records are skipped the same way; their count comes from nwptstyles and they
            ' must be read after the waypoints.
            If Header.nwptstyles > 0 Then
                CheckAvailable(ff, Me.Header.nwptstyles)
                For i As Integer = 0 To Me.Header.nwptstyles - 1
                    Dim stf As New stylefontType
                    FileGet(ff, stf)
                Next
            End If
            ' Track points are consumed only for their length on disk.
            If Me.Header.ntrcks > 0 Then
                CheckAvailable(ff, Me.Header.ntrcks)
                For i As Integer = 0 To Me.Header.ntrcks - 1
                    Dim trk As New trcksType
                    FileGet(ff, trk)
                Next
            End If
            ' Track name records follow the track points and are likewise discarded.
            If Me.Header.n_tk > 0 Then
                CheckAvailable(ff, Me.Header.n_tk)
                For i As Integer = 0 To Me.Header.n_tk - 1
                    Dim trkn As New trknameType
                    FileGet(ff, trkn)
                Next
            End If
            ' Route records are the last ones before the image bytes, so after this loop the file
            ' position is at the first image.
            If Me.Header.nrtes > 0 Then
                CheckAvailable(ff, Me.Header.nrtes)
                For i As Integer = 0 To Me.Header.nrtes - 1
                    Dim rt As New rtesType
                    FileGet(ff, rt)
                Next
            End If
            ' Image bytes are present only when the header's map flag is set; they are read in the
            ' same order as the descriptors in Images.
            If Me.Header.map Then
                If Header.n_maps > 0 Then
                    ReDim Preserve Me.ImagesBytes(Me.Header.n_maps - 1)
                    For i As Integer = 0 To Me.Header.n_maps - 1
                        ' A negative length cannot size an array, so it marks the file invalid. A
                        ' length of zero gives an empty byte array.
                        If Me.Images(i).imagemlen < 0 Then
                            FileClose(ff)
                            Throw New Exception(My.Resources.Messages.InvalidFile)
                        End If
                        ' Here the count is in bytes, so the check is exact. For example, with LOF
                        ' 1000 and the next read at position 901, 100 bytes remain, so a length of
                        ' 100 passes and 101 is rejected.
                        CheckAvailable(ff, Me.Images(i).imagemlen)
                        ReDim Preserve Me.ImagesBytes(i).ImageContents(Me.Images(i).imagemlen - 1)
                        Dim b(Me.Images(i).imagemlen - 1) As Byte
                        ' With ArrayIsDynamic False no array descriptor is read, so exactly
                        ' imagemlen raw bytes fill b.
                        FileGet(ff, b, , False)
                        Me.ImagesBytes(i).ImageContents = b
                    Next
                End If
            End If
            Catch
                ' Any failure during the read, including one from FileGet itself, closes the file
                ' number and rethrows the original exception unchanged.
                FileClose(ff)
                Throw
            End Try
            ' Closed before deriving projection data, which needs only the fields already in
            ' memory.
            FileClose(ff)

            ' Must run after Images is filled, because the UTM, RTM and LTM cases take the origin
            ' from the first image's position.
            ImpostaProiezioni()
            ' The datum number comes from the grid record, not from the header's own ndatum field.
            Me.DatumName = ImpostaDatum(Me.Grids.ndatum)

        End Sub

        ''' <summary>
        ''' Seek returns the 1-based position of the next byte to read, so LOF - Seek + 1 is the
        ''' number of bytes left. For example, LOF 1000 with Seek 1000 leaves 1 byte. The file is
        ''' closed before throwing, because the caller's Catch only rethrows after closing again.
        ''' </summary>
        Private Sub CheckAvailable(ByVal ff As Integer, ByVal count As Long)
            If count > LOF(ff) - Seek(ff) + 1 Then
                FileClose(ff)
                Throw New Exception(My.Resources.Messages.InvalidFile)
            End If
        End Sub

        ''' <summary>
        ''' Sets the grid name, projection name and projection-centre latitude from Grids.ngrid. For
        ''' grids with fixed definitions it also replaces the false easting, false northing, origin
        ''' and scale read from the file. Cases 1, 4, 7, 11, 13 and 14 set only names, so for them
        ''' the file's parameters are kept. A number with no case leaves the names empty.
        ''' </summary>
        Private Sub ImpostaProiezioni()
            ' Reset first so values from an earlier ReadFile on the same instance do not survive
            ' into a grid that sets fewer fields.
            Me.GridName = "" : Me.ProjectionName = "" : Me.ProjectionCenterLat = 0
            Select Case Me.Grids.ngrid
                Case 0 'UTM
                    Me.GridName = "UTM" : Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 0
                    Me.Grids.falseeast = 500000
                    ' Zone and hemisphere come from the first image's top-left corner; with no
                    ' images, origin and false northing keep the values read from the file.
                    If Me.Header.n_maps > 0 Then
                    ' A negative Y means the southern hemisphere, which gets a false northing of
                    ' 10,000,000 so northings stay positive; zero or positive Y gets 0.
                    Me.Grids.falsenorthing = CInt(IIf(Me.Images(0).gposy >= 0, 0, 10000000))
                    ' For gposx 9.2, 9.2 / 6 is 1.53, truncated to 1, so ab is 1. For gposx -8,
                    ' -1.33 truncates to -1 and Abs gives ab 1.
                    Dim ab As Integer = System.Math.Abs(CInt(Truncate(Me.Images(0).gposx / cZoneDeg)))
                    ' East of zero the zone is 31 + ab, otherwise 30 - ab. In the examples, 9.2
                    ' gives zone 32 and -8 gives zone 29. An X of exactly 0 takes the second
                    ' branch and gives zone 30.
                    Dim zona As Integer = IIf(Me.Images(0).gposx > 0, Int(30.0) + ab + 1, Int(30.0) - ab)
                    ' Central meridian of the zone: zone 32 gives (32 - 31) * 6 + 3 = 9, and zone
                    ' 29 gives (29 - 31) * 6 + 3 = -9.
                    Me.Grids.origin = CDec((zona - Int(30.0) - 1) * cZoneDeg + Int(3.0))
                    End If
                    ' UTM uses the same scale factor in every zone, so it is set even when there
                    ' are no images.
                    Me.Grids.scale1 = 0.9996
                Case 1 'Custom
                    ' Only the names change here; all numeric grid parameters come from the file
                    ' as read.
                    Me.GridName = "Custom" : Me.ProjectionName = "Transverse Mercator"
                Case 2 'NZ Grid 
                    Me.GridName = "New Zealand Grid"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = -41
                    ' Fixed parameters override whatever the file stored for this grid.
                    Me.Grids.falseeast = 2510000
                    Me.Grids.falsenorthing = 6023150
                    Me.Grids.origin = 173
                    Me.Grids.scale1 = 1.0
                Case 3 'Swiss Grids
                    Me.GridName = "Swiss Grid"
                    ' This is the only case here that names a projection other than Transverse
                    ' Mercator.
                    Me.ProjectionName = "Oblique Mercator" : Me.ProjectionCenterLat = 46.9524055555556
                    Me.Grids.falseeast = 600000 'Points X
                    Me.Grids.falsenorthing = 200000 'Points Y
                    Me.Grids.origin = 7.43958333333333
                    Me.Grids.scale1 = 1.0
                Case 4 'Swedish Grid
                    Me.GridName = "Swedish Grid"
                Case 5
                    Me.GridName = "British National Grid"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 49.0
                    Me.Grids.falseeast = 400000
                    ' A negative false northing is kept as given; case 12 repeats these values
                    ' under a different name.
                    Me.Grids.falsenorthing = -100000
                    Me.Grids.origin = -2
                    Me.Grids.scale1 = 0.9996012717
                Case 6
                    Me.GridName = "Irish National Grid"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 53.5
                    Me.Grids.falseeast = 200000
                    Me.Grids.falsenorthing = 250000
                    Me.Grids.origin = -8
                    Me.Grids.scale1 = 1.000035
                Case 7 'German Grids
                    Me.GridName = "German Grid"
                Case 8
                    Me.GridName = "Finnish National Grid (KKJ)"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 0
                    Me.Grids.falseeast = 3500000
                    Me.Grids.falsenorthing = 0
                    Me.Grids.origin = 27
                    Me.Grids.scale1 = 1.0
                Case 9
                    Me.GridName = "RTM (Reserved for GTM PRO)"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 0
                    Me.Grids.falseeast = 400000
                    Me.Grids.falsenorthing = 5000000
                    ' Rounds the image X down to an even value and adds 1, giving an odd central
                    ' meridian. For example, 25.7 / 2 = 12.85, truncated to 12, so 12 * 2 + 1 =
                    ' 25.
                    If Me.Header.n_maps > 0 Then Me.Grids.origin = Truncate(Me.Images(0).gposx / 2) * 2 + 1
                    Me.Grids.scale1 = 0.9999995
                Case 10
                    Me.GridName = "LTM (Reserved for GTM PRO)"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 0
                    Me.Grids.falseeast = 200000
                    Me.Grids.falsenorthing = 5000000
                    ' Drops the fraction of the image X and adds half a degree. For example, 25.7
                    ' gives 25.5.
                    If Me.Header.n_maps > 0 Then Me.Grids.origin = Truncate(Me.Images(0).gposx) + 0.5
                    Me.Grids.scale1 = 0.9999995
                Case 11
                    Me.GridName = "Grid of Colombia (Reserved to GTM PRO)"
                Case 12
                    Me.GridName = "British Uniform Grid"
                    Me.ProjectionName = "Transverse Mercator" : Me.ProjectionCenterLat = 49
                    Me.Grids.falseeast = 400000
                    Me.Grids.falsenorthing = -100000
                    Me.Grids.origin = -2
                    Me.Grids.scale1 = 0.9996012717
                Case 13
                    Me.GridName = "Taiwan 67 Grid"
                Case 14
                    Me.GridName = "Dutch Grid"
            End Select
        End Sub

        ''' <summary>
        ''' Field order and types are the on-disk layout read by FileGet; reordering, retyping or
        ''' adding a field changes every later read in ReadFile. n_maps, nwpts, nwptstyles, ntrcks,
        ''' n_tk and nrtes are the record counts ReadFile loops over. map gates whether image bytes
        ''' follow the route records.
        ''' </summary>
        Public Structure headerType
            Public version As Short
            ''' <summary>
            ''' Fixed at ten characters; ReadFile compares it with trackmaker to accept the file.
            ''' </summary>
            <VBFixedString(10)> Public code As String
            Public wli As Byte
            Public vwt As Byte
            Public gradnum As Byte
            Public wptnum As Byte
            Public usernum As Byte
            Public coriml As Byte
            Public ndatum As Byte
            Public gradcolor As Integer
            Public bcolor As Integer
            Public nwptstyles As Integer
            Public usercolor As Integer
            Public nwpts As Integer
            Public ntrcks As Integer
            Public nrtes As Integer
            Public maxlon As Single
            Public minlon As Single
            Public maxlat As Single
            Public minlat As Single
            Public n_maps As Integer
            Public n_tk As Integer
            Public n_layes As Single
            Public iconnum As Single
            Public rectangular As Boolean
            Public truegrid As Boolean
            Public labelcolor As Integer
            Public usernegrit As Boolean
            Public useritalic As Boolean
            Public usersublin As Boolean
            Public usertachado As Boolean
            Public map As Boolean
            Public labelsize As Short
            Public gradfont As String
            Public labelfont As String
            Public userfont As String
            Public newdatum As String
        End Structure

        ''' <summary>
        ''' One map image descriptor. imagemlen is the byte length of the image stored after the
        ''' route records, and gposx and gposy feed the zone and origin calculations in
        ''' ImpostaProiezioni.
        ''' </summary>
        Public Structure imagesType
            Public name_map As String
            Public comments As String
            Public gposx As Single      ' X coord of top left corner
            Public gposy As Single      ' Y coord of top left corner
            Public gwidth As Single     ' Width of the image
            Public gheight As Single    ' Height of the image
            Public imagemlen As Integer
            Public metax As Single
            Public metay As Single
            Public metamapa As Byte
            Public tnum As Byte
        End Structure

        ''' <summary>
        ''' ngrid selects the case in ImpostaProiezioni, and ndatum selects the name returned by
        ''' ImpostaDatum. origin, falseeast, falsenorthing and scale1 may be replaced after reading.
        ''' </summary>
        Public Structure gridType 'Grillatge
            Public ngrid As Short
            Public origin As Double
            Public falseeast As Double
            Public scale1 As Double
            Public falsenorthing As Double
            Public ndatum As Short
            Public axis As Double
            Public flattenig As Double
            Public dx As Short
            Public dy As Short
            Public dz As Short
        End Structure

        ''' <summary>
        ''' Waypoint record layout; ReadFile reads these only to advance past them, so the layout
        ''' must match the file even though no value is kept.
        ''' </summary>
        Public Structure wptsType 'Waypoint
            Public latitude As Double
            Public longitude As Double
            <VBFixedString(10)> Public wname As String
            Public wcomment As String
            Public ico As Short
            Public dspl As Byte
            Public wdata As Integer
            Public wrot As Short
            Public walt As Single
            Public wlayer As Short
        End Structure

        ''' <summary>
        ''' Style record layout, consumed and discarded between waypoints and tracks.
        ''' </summary>
        Public Structure stylefontType
            Public height As Integer
            Public FaceName As String
            Public dspl As Byte
            Public color As Integer
            Public Weight As Integer
            Public scale1 As Single
            Public border As Byte
            Public background As Boolean
            Public backcolor As Integer
            Public Italic As Byte
            Public Underline As Byte
            Public StrikeOut As Byte
            Public alignment As Byte
        End Structure

        ''' <summary>
        ''' Track point layout, consumed and discarded.
        ''' </summary>
        Public Structure trcksType
            Public latitude As Double
            Public longitude As Double
            Public tdata As Integer
            Public tnum As Byte
            Public talt As Single
        End Structure

        ''' <summary>
        ''' Track name layout, consumed and discarded after the track points.
        ''' </summary>
        Public Structure trknameType
            Public tname As String
            Public tStructure As Byte ' Indica si es punt, linea, poligon
            Public tcolor As Integer
            Public tscale As Single
            Public tlabel As Byte
            Public tlayer As Short
        End Structure

        ''' <summary>
        ''' Route point layout; the last record type before the image bytes.
        ''' </summary>
        Public Structure rtesType
            Public latitude As Double
            Public longitude As Double
            <VBFixedString(10)> Public name As String
            Public wcomment As String
            Public rname As String
            Public ico As Short
            Public dspl As Byte
            Public tnum As Byte
            Public tdata As Integer
            Public wrot As Short
            Public walt As Single
            Public wlayer As Short
        End Structure

        ''' <summary>
        ''' Wraps a byte array so ImagesBytes can hold one separately sized array per image.
        ''' </summary>
        Public Structure ImageContentsType
            Public ImageContents() As Byte
        End Structure

        ''' <summary>
        ''' Maps datum numbers 1 to 262 to display names. Any other value, including 0 and
        ''' negatives, falls through the Select without a Return, so the function gives Nothing.
        ''' Cases 56 and 57 return identical text, so the name alone cannot tell those two numbers
        ''' apart.
        ''' </summary>
        Private Function ImpostaDatum(ByVal datum As Integer) As String
            Select Case datum
                Case 1
                    Return "Adindan Burkina Faso"
                Case 2
                    Return "Adindan Cameroon"
                Case 3
                    Return "Adindan Ethiopia"
                Case 4
                    Return "Adindan Mali"
                Case 5
                    Return "Adindan Mean for Ethiopia ; Sudan"
                Case 6
                    Return "Adindan Senegal"
                Case 7
                    Return "Adindan Sudan"
                Case 8
                    Return "Afgooye Somalia"
                Case 9
                    Return "Ain el Abd '70 Bahrain"
                Case 10
                    Return "Ain el Abd '70 Saudi Arabia"
                Case 11
                    Return "Am. Samoa '62 American Samoa Islands"
                Case 12
                    Return "Anna 1 A'65 Cocos Islands"
                Case 13
                    Return "Antigua Isd '43 Antigua (Leeward Islands)"
                Case 14
                    Return "Arc 1950 Botswana"
                Case 15
                    Return "Arc 1950 Burundi"
                Case 16
                    Return "Arc 1950 Lesotho"
                Case 17
                    Return "Arc 1950 Malawi"
                Case 18
                    Return "Arc 1950 Mean Mean for Arc 1950"
                Case 19
                    Return "Arc 1950 Swaziland"
                Case 20
                    Return "Arc 1950 Zaire"
                Case 21
                    Return "Arc 1950 Zambia"
                Case 22
                    Return "Arc 1950 Zimbabwe"
                Case 23
                    Return "Arc 1960 Mean for Kenya ; Tanzania"
                Case 24
                    Return "Arc 1960 Kenya"
                Case 25
                    Return "Arc 1960 Taanzania"
                Case 26
                    Return "Ascension Isd '58 Ascension Island"
                Case 27
                    Return "Astro Beacon E'45 Iwo Jima"
                Case 28
                    Return "Astro DOS 71/4 St. Helena Island"
                Case 29
                    Return "Astro Tern Isd'61 Tern Island"
                Case 30
                    Return "Astron. Station '52 Marcus Island"
                Case 31
                    Return "Australian G. '66 Australia ; Tasmania"
                Case 32
                    Return "Australian G. '84 Australia ; Tasmania"
                Case 33
                    Return "Ayabelle Light. Djibouti"
                Case 34
                    Return "Bellevue (IGN) Efate & Erromango Islands"
                Case 35
                    Return "Bermuda 1957 Bermuda"
                Case 36
                    Return "Bissau Guinea-Bissau"
                Case 37
                    Return "Bogota Obsty Colombia"
                Case 38
                    Return "Bukit Rimpah Indonesia (Bangka and Belitung Ids)"
                Case 39
                    Return "Camp Area Astro Antarctica (McMurdo Camp Area)"
                Case 40
                    Return "Campo Inchauspe Argentina"
                Case 41
                    Return "Canton Astro 1966 Phoenix Islands"
                Case 42
                    Return "Cape South Africa"
                Case 43
                    Return "Cape Canaveral Bahamas ; Florida"
                Case 44
                    Return "Carthage Tunisia"
                Case 45
                    Return "Chatham Isd A. '71 New Zealand (Chatham Island)"
                Case 46
                    Return "Chua Astro Paraguay"
                Case 47
                    Return "Corrego Alegre Brazil"
                Case 48
                    Return "Dabola Guinea"
                Case 49
                    Return "Deception Island Deception Island ; Antarctia"
                Case 50
                    Return "Djakarta (Batavia) Indonesia (Sumatra)"
                Case 51
                    Return "DOS 1968 New Georgia Islands (Gizo Island)"
                Case 52
                    Return "Easter Island 1967 Easter Island"
                Case 53
                    Return "Estonia System '37 Estonia"
                Case 54
                    Return "European 1950 (Cyprus)"
                Case 55
                    Return "European 1950 (Egypt)"
                Case 56
                    Return "European 1950 (England, Ireland, Channel Islands, Scotland, Shetland Islands)"
                Case 57
                    Return "European 1950 (England, Ireland, Channel Islands, Scotland, Shetland Islands)"
                Case 58
                    Return "European 1950 (Finland, Norway)"
                Case 59
                    Return "European 1950 (Greece)"
                Case 60
                    Return "European 1950 (Iran)"
                Case 61
                    Return "European 1950 (Italy - Sardinia)"
                Case 62
                    Return "European 1950 (Italy - Sicily)"
                Case 63
                    Return "European 1950 (Malta)"
                Case 64
                    Return "European 1950 (mean for Austria, Belgium, Denmark, Finland, France, West Germany, Gibraltar, Greece, Italy, Luxembourg, Netherlands, Norway, Portugal, Spain, Sweden, Switzerland)"
                Case 65
                    Return "European 1950 (mean for Austria, Denmark, France, West Germany, Netherlands, Switzerland)"
                Case 66
                    Return "European 1950 (mean for Iraq, Israel, Jordan, Lebanon, Kuwait, Saudi Arabia, Syria)"
                Case 67
                    Return "European 1950 (Portugal, Spain)"
                Case 68
                    Return "European 1950 (Tunisia)"
                Case 69
                    Return "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"
                Case 70
                    Return "Fort Thomas 1955 Nevis ; St. Kitts (Leeward Islands)"
                Case 71
                    Return "Gan 1970 Republic of Maldives"
                Case 72
                    Return "Geod. Dat. '49 New Zealand"
                Case 73
                    Return "Graciosa SW '48 Azores (Faial ; Graciosa ; Pico ; São Jorge ; Terceira)"
                Case 74
                    Return "Guam 1963 Guam"
                Case 75
                    Return "Gunung Segara Indonesia (Kalimantan)"
                Case 76
                    Return "GUX 1 Astro Guadalcanal Island"
                Case 77
                    Return "Herat North Afghanistan"
                Case 78
                    Return "Hermannskogel Croatia-Serbia ; Bosnia-Herzegovina"
                Case 79
                    Return "Hjorsey 1955 Iceland"
                Case 80
                    Return "Hong Kong 1963 Hong Kong"
                Case 81
                    Return "Hu-Tzu-Shan Taiwan"
                Case 82
                    Return "Indian Bangladesh"
                Case 83
                    Return "Indian India ; Nepal"
                Case 84
                    Return "Indian Pakistan"
                Case 85
                    Return "Indian 1954 Thailand"
                Case 86
                    Return "Indian 1960 Vietnam (Com Son Island)"
                Case 87
                    Return "Indian 1960 Vietnam (Near 16øN)"
                Case 88
                    Return "Indian 1975 Thailand"
                Case 89
                    Return "Indonesian 1974 Indonesia"
                Case 90
                    Return "Ireland 1965 Ireland"
                Case 91
                    Return "ISTS 061 '68 SouthGeorgia Islands"
                Case 92
                    Return "ISTS 073 '69 Diego Garcia"
                Case 93
                    Return "Johnston Isld '61 Johnston Island"
                Case 94
                    Return "Kandawala Sri Lanka"
                Case 95
                    Return "Kerguelen Isld '49 Kerguelen Island"
                Case 96
                    Return "Kertau 1948 West Malaysia and Singapore"
                Case 97
                    Return "Kusaie Astro1951 Caroline Islands"
                Case 98
                    Return "Korean System South Korea"
                Case 99
                    Return "L. C. 5 Astro 1961 Cayman Brac Island"
                Case 100
                    Return "Leigon Ghana"
                Case 101
                    Return "Liberia 1964 Liberia"
                Case 102
                    Return "Luzon Philippines (Excluding Mindanao)"
                Case 103
                    Return "Luzon Philippines (Mindanao)"
                Case 104
                    Return "M'Poraloko Gabon"
                Case 105
                    Return "Mahe 1971 Mahe Island"
                Case 106
                    Return "Massawa Ethiopia (Eritrea)"
                Case 107
                    Return "Merchich Morocco"
                Case 108
                    Return "Midway Astro '61 Midway Islands"
                Case 109
                    Return "Minna Cameroon"
                Case 110
                    Return "Minna Nigeria"
                Case 111
                    Return "Montserrat '58 Montserrat (Leeward Islands)"
                Case 112
                    Return "Nahrwan Oman (Masirah Island"
                Case 113
                    Return "Nahrwan Saudi Arabia"
                Case 114
                    Return "Nahrwan United Arab Emirates"
                Case 115
                    Return "Naparima BWI Trinidad & Tobago"
                Case 116
                    Return "NAD 1927 Alaska (Excluding Aleutian Ids)"
                Case 117
                    Return "NAD 1927 Alaska (Aleutian Ids East of 180øW)"
                Case 118
                    Return "NAD 1927 Alaska (Aleutian Ids West of 180øW)"
                Case 119
                    Return "NAD 1927 Bahamas (Except San Salvador Id)"
                Case 120
                    Return "NAD 1927 Bahamas (San Salvador Island)"
                Case 121
                    Return "NAD 1927 Canada (Alberta ; British Columbia)"
                Case 122
                    Return "NAD 1927 Canada (Manitoba ; Ontario)"
                Case 123
                    Return "NAD 1927 Canada (New Brunswick ; Newfoundland ; Nova Scotia ; Quebec"
                Case 124
                    Return "NAD 1927 Canada (Northwest Territories ; Saskatchewan"
                Case 125
                    Return "NAD 1927 Canada (Yukon)"
                Case 126
                    Return "NAD 1927 Canal Zone"
                Case 127
                    Return "NAD 1927 Cuba"
                Case 128
                    Return "NAD 1927 Greenland (Hayes Peninsula)"
                Case 129
                    Return "NAD 1927 Mean for Antigua ; Barbados ; Barbuda ; Caicos Islands ; Cuba ; Dominican Republic ; Grand Cayman ; Jamaica ; Turks Islands"
                Case 130
                    Return "NAD 1927 Mean for Belize ; Costa Rica; El Salvador ; Guatemala ; Honduras;"
                Case 131
                    Return "NAD 1927 Mean for Canada"
                Case 132
                    Return "NAD 1927 Mean for CONUS"
                Case 133
                    Return "NAD 1927 Mean for CONUS (East of Mississippi ; River Including Louisiana; Missouri ; Minnesota)"
                Case 134
                    Return "NAD 1927 Mean for CONUS (West of Mississippi ; River Excluding Louisiana, Minnesota ; Missouri"
                Case 135
                    Return "NAD'27 Mexico"
                Case 136
                    Return "NAD'83 Alaska (Excluding Aleutian Ids)"
                Case 137
                    Return "NAD'83 Aleutian Ids"
                Case 138
                    Return "NAD'83 Canada"
                Case 139
                    Return "NAD'83 CONUS"
                Case 140
                    Return "NAD'83 Hawaii"
                Case 141
                    Return "NAD'83 Mexico ; Central America"
                Case 142
                    Return "North Sahara 1959 Algeria"
                Case 143
                    Return "Obs. Met. 1939 Azores (Corvo & Flores Islands)"
                Case 144
                    Return "Old Egyptian 1907 Egypt"
                Case 145
                    Return "Old Hawaiian Hawaii"
                Case 146
                    Return "Old Hawaiian Kauai"
                Case 147
                    Return "Old Hawaiian Maui"
                Case 148
                    Return "Old Hawaiian Mean for Hawaii ; Kauai ; Maui ; Oahu"
                Case 149
                    Return "Old Hawaiian Oahu"
                Case 150
                    Return "Oman Oman"
                Case 151
                    Return "OS G. Britain '36 England"
                Case 152
                    Return "OS G. Britain '36 England ; Isle of Man ; Wales"
                Case 153
                    Return "OS G. Britain '36 Mean for England ; Isle of Man ; Scotland; Shetland Islands ; Wales"
                Case 154
                    Return "OS G. Britain '36 Scotland ; Shetland Islands"
                Case 155
                    Return "OS G. Britain '36 Wales"
                Case 156
                    Return "Pico de las Nieves Canary Islands"
                Case 157
                    Return "Pitcairn Astro '67 Pitcairn Island"
                Case 158
                    Return "Point 58 Mean for Burkina Faso & Niger"
                Case 159
                    Return "Pointe Noire 1948 Congo"
                Case 160
                    Return "Porto Santo 1936 Porto Santo ; Madeira Islands"
                Case 161
                    Return "PSA1956 Bolivia"
                Case 162
                    Return "PSA1956 Chile (Northern ; Near 19øS)"
                Case 163
                    Return "PSA1956 Chile (Southern ; Near 43øS)"
                Case 164
                    Return "PSA1956 Colombia"
                Case 165
                    Return "PSA1956 Ecuador"
                Case 166
                    Return "PSA1956 Guyana"
                Case 167
                    Return "PSA1956 Mean for Bolivia ; Chile ; Colombia ; Ecuador ; Guyana ; Peru; Venezuela"
                Case 168
                    Return "PSA1956 Peru"
                Case 169
                    Return "PSA1956 Venezuela"
                Case 170
                    Return "PS Chilean 1963 Chile (Near 53øS(Hito XVIII)"
                Case 171
                    Return "Puerto Rico Puerto Rico ; Virgin Islands"
                Case 172
                    Return "Pulkovo 1942 Russia"
                Case 173
                    Return "Qatar National Qatar"
                Case 174
                    Return "Qornoq Greenland (South)"
                Case 175
                    Return "Reunion Mascarene Islands"
                Case 176
                    Return "Rome 1940 (Italy - Sardinia)"
                Case 177
                    Return "S42 (Pulkovo '42) Hungary"
                Case 178
                    Return "S42 (Pulkovo '42) Poland"
                Case 179
                    Return "S42 (Pulkovo '42) Czechoslavakia"
                Case 180
                    Return "S42 (Pulkovo '42) Latvia"
                Case 181
                    Return "S42 (Pulkovo '42) Kazakhstan"
                Case 182
                    Return "S42 (Pulkovo '42) Albania"
                Case 183
                    Return "S42 (Pulkovo '42) Romania"
                Case 184
                    Return "S-JTSK Czechoslavakia (Prior 1 Jan 1993)"
                Case 185
                    Return "Santo (DOS1965 Espirito Santo Island"
                Case 186
                    Return "Sao Braz Azores (São Miguel ; Santa Maria Ids)"
                Case 187
                    Return "Sapper Hill 1943 East Falkland Island"
                Case 188
                    Return "Schwarzeck Namibia"
                Case 189
                    Return "Selvagem G '38 Salvage Islands"
                Case 190
                    Return "Sierra Leone 1960 Sierra Leone"
                Case 191
                    Return "SAD 1969 Argentina"
                Case 192
                    Return "SAD 1969 Bolivia"
                Case 193
                    Return "SAD 1969 Brazil"
                Case 194
                    Return "SAD 1969 Chile"
                Case 195
                    Return "SAD 1969 Colombia"
                Case 196
                    Return "SAD 1969 Ecuador"
                Case 197
                    Return "SAD 1969 Ecuador (Baltra ; Galapagos)"
                Case 198
                    Return "SAD 1969 Guyana"
                Case 199
                    Return "SAD 1969 Mean Mean for Argentina ; Bolivia ; Brazil ; Chile ; Colombia ; Ecuador;Guyana ; Paraguay ; Peru ; Trinidad & Tobago ; Venezuela"
                Case 200
                    Return "SAD 1969 Paraguay"
                Case 201
                    Return "SAD 1969 Peru"
                Case 202
                    Return "SAD 1969 Trinidad & Tobago"
                Case 203
                    Return "SAD 1969 Venezuela"
                Case 204
                    Return "South Asia Singapore"
                Case 205
                    Return "Tananarive 1925 Madagascar"
                Case 206
                    Return "Timbalai 1948 Brunei ; E. Malaysia (Sabah Sarawak)"
                Case 207
                    Return "Tokyo Japan"
                Case 208
                    Return "Tokyo Mean for Japan ; South Korea ; Okinawa"
                Case 209
                    Return "Tokyo Okinawa"
                Case 210
                    Return "Tokyo South Korea"
                Case 211
                    Return "Tristan Astro '68 Tristão da Cunha"
                Case 212
                    Return "Viti Levu 1916 Fiji (Viti Levu Island)"
                Case 213
                    Return "Voirol 1960 Algeria"
                Case 214
                    Return "Wake Isld '52 Wake Atoll"
                Case 215
                    Return "W Eniwetok '60 Marshall Islands"
                Case 216
                    Return "World Geodetic 1972 (WGS72)"
                Case 217
                    Return "World Geodetic 1984 (WGS84)"
                Case 218
                    Return "Yacare Uruguay"
                Case 219
                    Return "Zanderij Suriname"
                Case 220
                    Return "Amersfoort Netherlands"
                Case 221
                    Return "French NTF France ; Nouvelle Triangulation Francaise"
                Case 222
                    Return "Potsdam Germany"
                Case 223
                    Return "RT 90 Swedish"
                Case 224
                    Return "CH-1903 Swiss"
                Case 225
                    Return "Austria Austria"
                Case 226
                    Return "European 1950 Belgium"
                Case 227
                    Return "Israeli Israeli"
                Case 228
                    Return "Rome 1940 Luxembourg"
                Case 229
                    Return "Finland Hayford Finland"
                Case 230
                    Return "Dionisos Greece"
                Case 231
                    Return "SAD 69 (IBGE) Brazil"
                Case 232
                    Return "Potsdam II Gemany"
                Case 233
                    Return "Datum 73 Portugal"
                Case 234
                    Return "WGS 1972 (GPS) Global Definition"
                Case 235
                    Return "Adindan (GPS) Burkina Faso"
                Case 236
                    Return "Ain el Abd 1970 (GPS) Bahrain"
                Case 237
                    Return "Arc 1960 (GPS Kenya and Taanzania"
                Case 238
                    Return "Ascension Island 1958 (GPS) Ascension Island"
                Case 239
                    Return "Belgium 1950 (GPS) Belgium"
                Case 240
                    Return "Danish 1934 (GPS) Denmark"
                Case 241
                    Return "Hu-Tzu-Shan (GPS) Taiwan"
                Case 242
                    Return "Indian Bangladesh (GPS) Bangladesh"
                Case 243
                    Return "Indian Maen (GPS) Mean for India"
                Case 244
                    Return "Indian Thailand (GPS) Mean for Thailand"
                Case 245
                    Return "Indonesian 1974 (GPS) Mean for Indonesia"
                Case 246
                    Return "Johnston Isld 61 (GPS) Johnston Island"
                Case 247
                    Return "Luzon Mean (GPS) Mean for Philippines"
                Case 248
                    Return "NAD27 Caribbean (GPS) Mean for Caribe"
                Case 249
                    Return "Nahrwan Saudi Arabia (GPS) Mean for Saudi Arabia"
                Case 250
                    Return "Naparima BWI (GPS) Trinidad and Tobago"
                Case 251
                    Return "Netherland Tri21 (GPS) Mean for Netherland"
                Case 252
                    Return "Nou Triag France (GPS) France"
                Case 253
                    Return "Nou Triag Luxemb (GPS) Luxemburg"
                Case 254
                    Return "Old Hawaiian Kauai (GPS) Kauai/Hawaii"
                Case 255
                    Return "Old Hawaiian Maui (GPS) Maui/Hawaii"
                Case 256
                    Return "Old Hawaiian Oahu (GPS) Oahu/Hawaii"
                Case 257
                    Return "Portugal 73 (GPS) Portugal"
                Case 258
                    Return "RT 90 (GPS) Swedish"
                Case 259
                    Return "Sapper Hill 1943 (GPS) East Falkland Island"
                Case 260
                    Return "Timbalai 1948 (GPS) Mean for Brunei; E. Malaysia (Sabah Sarawak)"
                Case 261
                    Return "Tokyo Mean (GPS) Mean for Japan; South Korea; Okinawa"
                Case 262
                    Return "Wake-Eniwetok 1960 (GPS) Marshall Islands"
            End Select
        End Function

    End Class

End Module
