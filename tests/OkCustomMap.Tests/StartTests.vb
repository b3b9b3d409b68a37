Imports OkCustomMap

Public Class StartTests

    ''' <summary>
    ''' The data folder that the start copies into the user data folder.
    ''' </summary>
    Friend Shared Function DefsFolder() As String
        ' The repository root comes from an AssemblyMetadata attribute keyed "RepoRoot" on the
        ' test assembly; First throws if the build did not add it.
        Dim lRoot As String = GetType(StartTests).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyMetadataAttribute), False).
            Cast(Of Reflection.AssemblyMetadataAttribute)().First(Function(a) a.Key = "RepoRoot").Value
        ' The defs folder lies under 002_OkCustomMap/data/defs of that root.
        Return Path.GetFullPath(Path.Combine(lRoot, "002_OkCustomMap", "data", "defs"))
    End Function

    ''' <summary>
    ''' The globals the start loads from the shipped defs, as frm_Load sets them.
    ''' </summary>
    Friend Shared Sub LoadStartGlobals()
        Dim lDefs As String = DefsFolder()
        App.gPreferences = App.LoadPreferences(Path.Combine(lDefs, "Preferences.xml"))
        Cartography.App.gConversionUnits = App.LoadConversionUnits(Path.Combine(lDefs, "ConversionUnits.xml"))
        Cartography.App.gProjectionPresets = App.LoadProjectionPresets(Path.Combine(lDefs, "ProjectionPresets.xml"))
        Cartography.App.gDatums = App.LoadDatums(Path.Combine(lDefs, "Datums.xml"))
        Cartography.App.gProjections = App.LoadProjections(Path.Combine(lDefs, "Projections.xml"))
        ' This has to come after gDatums is loaded, because GetDatum searches that collection by
        ' name.
        App.gStdDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, "World Geodetic 1984 (WGS84)")
    End Sub

    <Fact>
    Public Sub Start_loaders_read_the_shipped_defs()
        Dim lDefs As String = DefsFolder()
        Dim lPreferences = App.LoadPreferences(Path.Combine(lDefs, "Preferences.xml"))
        Assert.False(String.IsNullOrEmpty(lPreferences.general.language))
        Assert.NotEmpty(App.LoadConversionUnits(Path.Combine(lDefs, "ConversionUnits.xml")).conversionUnitCollection)
        Assert.NotEmpty(App.LoadProjectionPresets(Path.Combine(lDefs, "ProjectionPresets.xml")).projectionPresetCollection)
        ' Exactly nine projections are expected, so adding one to Projections.xml or removing one
        ' fails here.
        Assert.Equal(9, App.LoadProjections(Path.Combine(lDefs, "Projections.xml")).projectionCollection.Count)

        Dim lDatums = App.LoadDatums(Path.Combine(lDefs, "Datums.xml"))
        Dim lWgs84 = Cartography.Functions.GetDatum(lDatums, "World Geodetic 1984 (WGS84)")
        Dim lClarke = Cartography.Functions.GetDatum(lDatums, "Clarke 1866")
        ' Semi-major axes in metres, checked to 3 places: 6378137 for WGS84 and 6378206.4 for
        ' Clarke 1866.
        Assert.Equal(6378137.0, CDbl(lWgs84.rMajor), 3)
        Assert.Equal(6378206.4, CDbl(lClarke.rMajor), 3)
        ' An unknown name gives Nothing, not an exception.
        Assert.Null(Cartography.Functions.GetDatum(lDatums, "No such datum"))
    End Sub

End Class
