Imports System.IO.Compression
Imports System.Reflection
Imports System.Xml
Imports OkCustomMap

''' <summary>
''' The main form with a small map loaded through its own LoadMap, as File > Load map does.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder for each test instance holds the image and map files, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "okcm_form_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Each test gets its own form, with the 400 x 300 map already loaded by the constructor.
    ''' </summary>
    Private ReadOnly mForm As frmMdiMapTiling

    ' A 400 x 300 image calibrated in latitude/longitude: 9..10 E, 45..46 N.
    Private Const OziMap As String = "OziExplorer Map Data File Version 2.2
Test
map.png
1 ,Map Code,
WGS 84,WGS 84,   0.0000,   0.0000,WGS 84
Reserved 1
Reserved 2
Magnetic Variation,,,E
Map Projection,Latitude/Longitude,PolyCal,No,AutoCalOnly,No,BSBUseWPX,No
Point01,xy,    0,    0,in, deg,  46,  0.0000,N,   9,  0.0000,E, grid,   ,           ,           ,N
Point02,xy,  400,    0,in, deg,  46,  0.0000,N,  10,  0.0000,E, grid,   ,           ,           ,N
Point03,xy,  400,  300,in, deg,  45,  0.0000,N,  10,  0.0000,E, grid,   ,           ,           ,N
Point04,xy,    0,  300,in, deg,  45,  0.0000,N,   9,  0.0000,E, grid,   ,           ,           ,N
Projection Setup,,,,,,,,,,
MMPNUM,4
IWH,Map Image Width/Height,400,300
"

    Public Sub New()
        Directory.CreateDirectory(mFolder)
        ' The start globals are loaded before the form is created and before LoadMap runs.
        StartTests.LoadStartGlobals()

        ' The red upper-left quarter, 200 x 150 px, is the area of the first tile in the KMZ test:
        ' 9..9.5 E, 45.5..46 N.
        Using lBmp As New Bitmap(400, 300)
            Using g As Graphics = Graphics.FromImage(lBmp)
                g.Clear(Color.Yellow)
                g.FillRectangle(Brushes.Red, 0, 0, 200, 150)
            End Using
            lBmp.Save(Path.Combine(mFolder, "map.png"), Imaging.ImageFormat.Png)
        End Using
        ' The map file is written with CRLF line ends.
        File.WriteAllText(Path.Combine(mFolder, "test.map"), OziMap.Replace(vbLf, vbCrLf))

        ' The fixed form size fixes the picture box size that the zoom-fit ratio is computed from.
        mForm = New frmMdiMapTiling With {.Size = New Size(1000, 700)}
        [Call]("LoadMap", Path.Combine(mFolder, "test.map"))
    End Sub

    ''' <summary>
    ''' Finds a non-public instance method by name and invokes it on mForm. An exception inside the
    ''' method reaches the caller wrapped in TargetInvocationException.
    ''' </summary>
    Private Function [Call](ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(frmMdiMapTiling).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mForm, args)
    End Function

    ''' <summary>
    ''' Reads a non-public instance field of the form by name and casts it to T.
    ''' </summary>
    Private Function Field(Of T)(ByVal name As String) As T
        Return CType(GetType(frmMdiMapTiling).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mForm), T)
    End Function

    <Fact>
    Public Sub LoadMap_shows_the_image_and_fills_the_tile_grid()
        Assert.Equal(New Size(400, 300), mForm.picImage.ImageSize)
        Assert.Equal("World Geodetic 1984 (WGS84)", Field(Of Cartography.XsdDatums.datumType)("mMapDatum").name)
        ' One tile across and one list entry for the 400 x 300 map at its initial tile size.
        Assert.Equal("1", mForm.lblTilesNumWidth.Text)
        Assert.Equal(1, mForm.lisTiles.Items.Count)
        Assert.True(mForm.mnuGenerate.Enabled)
        ' Zoom fit: the whole image in the picture box.
        Dim lZoom As Double = Field(Of Double)("mZoomFact")
        ' The fit ratio is the smaller of the width and height ratios. A 800 x 500 box, for
        ' example, gives min(2, 1.667) = 1.667, so the height limits it.
        Assert.Equal(Math.Min(mForm.picImage.Width / 400, mForm.picImage.Height / 300), lZoom, 6)
    End Sub

    <Fact>
    Public Sub Zoom_steps_and_stops_at_its_limits()
        ' Starting from 100%, one step in multiplies by 1.2 and one step out divides back to 1.0.
        [Call]("mnuZoom100_Click", Nothing, EventArgs.Empty)
        [Call]("mnuZoomInc_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1.2, Field(Of Double)("mZoomFact"), 6)
        Assert.Equal(1.2, mForm.picImage.ZoomFactor, 6)
        [Call]("mnuZoomDec_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1.0, Field(Of Double)("mZoomFact"), 6)
        ' The view stays inside the zoomed image.
        Assert.Equal(New Point(0, 0), mForm.picImage.ScrollPosition)
    End Sub

    <Fact>
    Public Sub Zoom_past_its_limit_is_refused()
        ' The refusal is a message box: a timer closes it once it shows.
        Dim lShown As Boolean = False
        ' The tick runs during the refusal dialog's modal loop. It closes any modal form it finds
        ' and sets lShown, which ends the zoom loop below.
        Dim lTimer As New Timer With {.Interval = 100}
        AddHandler lTimer.Tick, Sub()
                                    ' The list is copied first because closing a form changes
                                    ' OpenForms while it is enumerated.
                                    For Each lOpen As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If lOpen.Modal Then lShown = True : lOpen.Close()
                                    Next
                                End Sub
        lTimer.Start()
        ' 400 px wide: past 250 times the image would be wider than cZoomMaxWidthHeight.
        Do Until lShown
            [Call]("mnuZoomInc_Click", Nothing, EventArgs.Empty)
        Loop
        lTimer.Stop()
        ' 400 px times 250 is 100000. The last accepted zoom lies within one 1.2 step below that
        ' limit.
        Assert.InRange(Field(Of Double)("mZoomFact") * 400, 100000 / 1.2, 100000)
    End Sub

    <Fact>
    Public Sub Optimize_keeps_tiles_within_the_handheld_limits()
        ' A 1-bit image keeps the 2500 x 2000 test image small in memory and on disk.
        Using lBmp As New Bitmap(2500, 2000, Imaging.PixelFormat.Format1bppIndexed)
            lBmp.Save(Path.Combine(mFolder, "big.png"), Imaging.ImageFormat.Png)
        End Using
        ' The pixel coordinates of the calibration points and the IWH size are rewritten from
        ' 400/300 to 2500/2000; the degrees stay the same.
        File.WriteAllText(Path.Combine(mFolder, "big.map"), OziMap.Replace("map.png", "big.png").Replace("  400,", " 2500,").Replace("  300,", " 2000,").Replace("400,300", "2500,2000").Replace(vbLf, vbCrLf))
        [Call]("LoadMap", Path.Combine(mFolder, "big.map"))
        [Call]("mnuOptimize_Click", Nothing, EventArgs.Empty)
        ' 3 x 2 tiles of at most 1024 px cover the map at full scale.
        Assert.Equal(100, mForm.trkImgScale.Value)
        ' ceil(2500 / 1024) = 3 columns gives ceil(2500 / 3) = 834 px, and ceil(2000 / 1024) = 2
        ' rows gives 1000 px.
        Assert.Equal({"834", "1000"}, {mForm.txtWidth.Text, mForm.txtHeight.Text})
        Assert.Equal({"3", "2"}, {mForm.lblTilesNumWidth.Text, mForm.lblTilesNumHeight.Text})
        Assert.Equal(6, mForm.lisTiles.Items.Count)
    End Sub

    <Fact>
    Public Sub Tile_size_sets_tile_counts_and_list()
        ' Editing the size boxes recounts the tiles: 400 / 150 = 2.67 rounds up to 3, and 300 /
        ' 120 = 2.5 rounds up to 3, making 9 tiles.
        mForm.txtWidth.Text = "150"
        mForm.txtHeight.Text = "120"
        Assert.Equal("3", mForm.lblTilesNumWidth.Text)
        Assert.Equal("3", mForm.lblTilesNumHeight.Text)
        Assert.Equal(9, mForm.lisTiles.Items.Count)
        ' Half scale: the map is 200 x 150, so the 150 x 120 tiles make 2 x 2.
        mForm.trkImgScale.Value = 50
        ' A TrackBar raises Scroll only on user input, not when Value is set in code, so the
        ' handler is invoked directly.
        [Call]("trkImgScale_Scroll", Nothing, EventArgs.Empty)
        Assert.Equal("50%", mForm.lblImgScale.Text)
        Assert.Equal(4, mForm.lisTiles.Items.Count)
    End Sub

    <Fact>
    Public Sub GenerateKmz_writes_a_tile_per_checked_tile_and_their_overlays()
        ' 200 x 150 tiles split the map into four quarters. Unchecking item 1 leaves three tiles,
        ' hence three JPEGs and three overlays.
        mForm.txtWidth.Text = "200"
        mForm.txtHeight.Text = "150"
        mForm.lisTiles.Items(1).Checked = False
        ' The program runs 7za from <exe folder>\..\7zip: the stand-in is put there, and taken
        ' away when the test ends.
        Dim lZip As String = Path.Combine(Application.StartupPath, "..", "7zip")
        ' Records whether the 7zip folder existed before the test, so the Finally block removes
        ' only what the test added.
        Dim lZipMade As Boolean = Not Directory.Exists(lZip)
        Directory.CreateDirectory(lZip)
        File.Copy(Path.Combine(StartTests.DefsFolder(), "..", "..", "..", "stubs", "7zip", "7za.exe"), Path.Combine(lZip, "7za.exe"), True)
        Process.Start("chmod", "+x """ & Path.Combine(lZip, "7za.exe") & """").WaitForExit()
        Dim lKmz As String = Path.Combine(mFolder, "out.kmz")
        mForm.SaveFileDialog1.FileName = lKmz
        Try
            [Call]("GenerateKmz", lKmz)
        Finally
            If lZipMade Then Directory.Delete(lZip, True) Else File.Delete(Path.Combine(lZip, "7za.exe"))
        End Try

        Using lArchive As ZipArchive = ZipFile.OpenRead(lKmz)
            Assert.Equal(3, lArchive.Entries.Where(Function(en) en.Name.EndsWith(".jpg")).Count())
            Dim lDoc As New XmlDocument()
            lDoc.Load(lArchive.Entries.First(Function(en) en.Name = "doc.kml").Open())
            Dim lNs As New XmlNamespaceManager(lDoc.NameTable)
            ' doc.kml uses the KML 2.2 default namespace, so XPath needs a prefix bound to it to
            ' match any element.
            lNs.AddNamespace("k", "http://www.opengis.net/kml/2.2")
            Dim lOverlays As XmlNodeList = lDoc.SelectNodes("//k:GroundOverlay", lNs)
            Assert.Equal(3, lOverlays.Count)
            ' KML names its elements in lower case: a document name and an overlay description.
            Assert.NotNull(lDoc.SelectSingleNode("/k:kml/k:Document/k:name", lNs))
            Assert.NotNull(lOverlays(0).SelectSingleNode("k:description", lNs))
            ' The first tile is the upper-left quarter: 9..9.5 E, 45.5..46 N.
            Dim lBox As XmlNode = lOverlays(0).SelectSingleNode("k:LatLonBox", lNs)
            ' Two decimal places in degrees is enough to tell the quarter's edges apart.
            Assert.Equal(46.0, CDbl(lBox.SelectSingleNode("k:north", lNs).InnerText), 2)
            Assert.Equal(45.5, CDbl(lBox.SelectSingleNode("k:south", lNs).InnerText), 2)
            Assert.Equal(9.0, CDbl(lBox.SelectSingleNode("k:west", lNs).InnerText), 2)
            Assert.Equal(9.5, CDbl(lBox.SelectSingleNode("k:east", lNs).InnerText), 2)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before its folder of image and map files is deleted.
        mForm.Dispose()
        Directory.Delete(mFolder, True)
    End Sub

End Class
