Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Messages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '<summary>
        '  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Cartography.Messages", GetType(Messages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property CheckInternetConnection() As String
            Get
                Return ResourceManager.GetString("CheckInternetConnection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidAltCoord() As String
            Get
                Return ResourceManager.GetString("InvalidAltCoord", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidFile() As String
            Get
                Return ResourceManager.GetString("InvalidFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidShpType() As String
            Get
                Return ResourceManager.GetString("InvalidShpType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidUTMCoord() As String
            Get
                Return ResourceManager.GetString("InvalidUTMCoord", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvProjName() As String
            Get
                Return ResourceManager.GetString("InvProjName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KValSameRank() As String
            Get
                Return ResourceManager.GetString("KValSameRank", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapAddOns() As String
            Get
                Return ResourceManager.GetString("MapAddOns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapAltDatum() As String
            Get
                Return ResourceManager.GetString("MapAltDatum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapAltGrid() As String
            Get
                Return ResourceManager.GetString("MapAltGrid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapAltProjection() As String
            Get
                Return ResourceManager.GetString("MapAltProjection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapBounds() As String
            Get
                Return ResourceManager.GetString("MapBounds", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCenterLat() As String
            Get
                Return ResourceManager.GetString("MapCenterLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCenterLineAzimuth() As String
            Get
                Return ResourceManager.GetString("MapCenterLineAzimuth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCenterLineBearing() As String
            Get
                Return ResourceManager.GetString("MapCenterLineBearing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCenterLon() As String
            Get
                Return ResourceManager.GetString("MapCenterLon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCharacteristics() As String
            Get
                Return ResourceManager.GetString("MapCharacteristics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCoeffDir() As String
            Get
                Return ResourceManager.GetString("MapCoeffDir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapCoeffInv() As String
            Get
                Return ResourceManager.GetString("MapCoeffInv", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapDatum() As String
            Get
                Return ResourceManager.GetString("MapDatum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapDescription() As String
            Get
                Return ResourceManager.GetString("MapDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapEast() As String
            Get
                Return ResourceManager.GetString("MapEast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapEllipsoid() As String
            Get
                Return ResourceManager.GetString("MapEllipsoid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapFalseEast() As String
            Get
                Return ResourceManager.GetString("MapFalseEast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapFalseNorth() As String
            Get
                Return ResourceManager.GetString("MapFalseNorth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapFileName() As String
            Get
                Return ResourceManager.GetString("MapFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapFirstStdLat() As String
            Get
                Return ResourceManager.GetString("MapFirstStdLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapGeoRef() As String
            Get
                Return ResourceManager.GetString("MapGeoRef", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapGrid() As String
            Get
                Return ResourceManager.GetString("MapGrid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapIdentification() As String
            Get
                Return ResourceManager.GetString("MapIdentification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapImage() As String
            Get
                Return ResourceManager.GetString("MapImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapLatitude() As String
            Get
                Return ResourceManager.GetString("MapLatitude", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapLongitude() As String
            Get
                Return ResourceManager.GetString("MapLongitude", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapMeters() As String
            Get
                Return ResourceManager.GetString("MapMeters", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapMtPixel() As String
            Get
                Return ResourceManager.GetString("MapMtPixel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapName() As String
            Get
                Return ResourceManager.GetString("MapName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNorth() As String
            Get
                Return ResourceManager.GetString("MapNorth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumComments() As String
            Get
                Return ResourceManager.GetString("MapNumComments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumIcons() As String
            Get
                Return ResourceManager.GetString("MapNumIcons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumMultipoints() As String
            Get
                Return ResourceManager.GetString("MapNumMultipoints", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumPoints() As String
            Get
                Return ResourceManager.GetString("MapNumPoints", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumPolygons() As String
            Get
                Return ResourceManager.GetString("MapNumPolygons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumPolylines() As String
            Get
                Return ResourceManager.GetString("MapNumPolylines", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapNumThemes() As String
            Get
                Return ResourceManager.GetString("MapNumThemes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapProjection() As String
            Get
                Return ResourceManager.GetString("MapProjection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapProjPreset() As String
            Get
                Return ResourceManager.GetString("MapProjPreset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapRotationAngle() As String
            Get
                Return ResourceManager.GetString("MapRotationAngle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapScale() As String
            Get
                Return ResourceManager.GetString("MapScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapScaleX() As String
            Get
                Return ResourceManager.GetString("MapScaleX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapScaleY() As String
            Get
                Return ResourceManager.GetString("MapScaleY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapSecondStdLat() As String
            Get
                Return ResourceManager.GetString("MapSecondStdLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapSize() As String
            Get
                Return ResourceManager.GetString("MapSize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapVectorialData() As String
            Get
                Return ResourceManager.GetString("MapVectorialData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapZone() As String
            Get
                Return ResourceManager.GetString("MapZone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MatrixDet0() As String
            Get
                Return ResourceManager.GetString("MatrixDet0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MatrixMustBeNxN() As String
            Get
                Return ResourceManager.GetString("MatrixMustBeNxN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MustNumeric() As String
            Get
                Return ResourceManager.GetString("MustNumeric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NMEANavigationActive() As String
            Get
                Return ResourceManager.GetString("NMEANavigationActive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NMEANotActive() As String
            Get
                Return ResourceManager.GetString("NMEANotActive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NMEASimulationActive() As String
            Get
                Return ResourceManager.GetString("NMEASimulationActive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotSuppShpType() As String
            Get
                Return ResourceManager.GetString("NotSuppShpType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PointsNoGood() As String
            Get
                Return ResourceManager.GetString("PointsNoGood", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RangeValue() As String
            Get
                Return ResourceManager.GetString("RangeValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooFewPoints() As String
            Get
                Return ResourceManager.GetString("TooFewPoints", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableAutoRouting() As String
            Get
                Return ResourceManager.GetString("UnableAutoRouting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnknownPlace() As String
            Get
                Return ResourceManager.GetString("UnknownPlace", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UTMZoneRequired() As String
            Get
                Return ResourceManager.GetString("UTMZoneRequired", resourceCulture)
            End Get
        End Property
    End Class

End Namespace
