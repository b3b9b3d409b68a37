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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OkCustomMap.Messages", GetType(Messages).Assembly)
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

        Friend Shared ReadOnly Property CannotOpenCompeGpsFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenCompeGpsFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenEcwMap() As String
            Get
                Return ResourceManager.GetString("CannotOpenEcwMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenGpsTunerFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenGpsTunerFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenImgFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenImgFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenOziFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenOziFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenTrackMakerFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenTrackMakerFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenWorldFile() As String
            Get
                Return ResourceManager.GetString("CannotOpenWorldFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotOpenWorldFileMap() As String
            Get
                Return ResourceManager.GetString("CannotOpenWorldFileMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CenterLat() As String
            Get
                Return ResourceManager.GetString("CenterLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CenterLon() As String
            Get
                Return ResourceManager.GetString("CenterLon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CentralMeridianLon() As String
            Get
                Return ResourceManager.GetString("CentralMeridianLon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckNewVersion() As String
            Get
                Return ResourceManager.GetString("CheckNewVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChooseMap() As String
            Get
                Return ResourceManager.GetString("ChooseMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ComboUserData() As String
            Get
                Return ResourceManager.GetString("ComboUserData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertEcwMap() As String
            Get
                Return ResourceManager.GetString("ConvertEcwMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertGeoTiffMap() As String
            Get
                Return ResourceManager.GetString("ConvertGeoTiffMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertGpsTunerMap() As String
            Get
                Return ResourceManager.GetString("ConvertGpsTunerMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertOziExplorerMap() As String
            Get
                Return ResourceManager.GetString("ConvertOziExplorerMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConvertWorldFileMap() As String
            Get
                Return ResourceManager.GetString("ConvertWorldFileMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DatumUnknown() As String
            Get
                Return ResourceManager.GetString("DatumUnknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DirNoExists() As String
            Get
                Return ResourceManager.GetString("DirNoExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DirNotValid() As String
            Get
                Return ResourceManager.GetString("DirNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EcwRaw() As String
            Get
                Return ResourceManager.GetString("EcwRaw", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrCoordinate() As String
            Get
                Return ResourceManager.GetString("ErrCoordinate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrZip() As String
            Get
                Return ResourceManager.GetString("ErrZip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExitProgram() As String
            Get
                Return ResourceManager.GetString("ExitProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportKmzFile() As String
            Get
                Return ResourceManager.GetString("ExportKmzFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileErrCopy() As String
            Get
                Return ResourceManager.GetString("FileErrCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileErrSave() As String
            Get
                Return ResourceManager.GetString("FileErrSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileExists() As String
            Get
                Return ResourceManager.GetString("FileExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileNoExists() As String
            Get
                Return ResourceManager.GetString("FileNoExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileOkmNotValid() As String
            Get
                Return ResourceManager.GetString("FileOkmNotValid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileUnableToOpen() As String
            Get
                Return ResourceManager.GetString("FileUnableToOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FirstSecondStdLatEq() As String
            Get
                Return ResourceManager.GetString("FirstSecondStdLatEq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FirstStdLatHem() As String
            Get
                Return ResourceManager.GetString("FirstStdLatHem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FirstStdLatRequired() As String
            Get
                Return ResourceManager.GetString("FirstStdLatRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImgNoExists() As String
            Get
                Return ResourceManager.GetString("ImgNoExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Initializing() As String
            Get
                Return ResourceManager.GetString("Initializing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidCellUnits() As String
            Get
                Return ResourceManager.GetString("InvalidCellUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvFEast() As String
            Get
                Return ResourceManager.GetString("InvFEast", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvFNorth() As String
            Get
                Return ResourceManager.GetString("InvFNorth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvXScale() As String
            Get
                Return ResourceManager.GetString("InvXScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvYScale() As String
            Get
                Return ResourceManager.GetString("InvYScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LanguageChanged() As String
            Get
                Return ResourceManager.GetString("LanguageChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadAMap() As String
            Get
                Return ResourceManager.GetString("LoadAMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadingConversionUnits() As String
            Get
                Return ResourceManager.GetString("LoadingConversionUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadingDatum() As String
            Get
                Return ResourceManager.GetString("LoadingDatum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadingPresetsDatum() As String
            Get
                Return ResourceManager.GetString("LoadingPresetsDatum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadingProjections() As String
            Get
                Return ResourceManager.GetString("LoadingProjections", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadMap() As String
            Get
                Return ResourceManager.GetString("LoadMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapDiffDatum() As String
            Get
                Return ResourceManager.GetString("MapDiffDatum", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MapTilingVectErr() As String
            Get
                Return ResourceManager.GetString("MapTilingVectErr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoImageInFile() As String
            Get
                Return ResourceManager.GetString("NoImageInFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSelectedTiles() As String
            Get
                Return ResourceManager.GetString("NoSelectedTiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSuppImageType() As String
            Get
                Return ResourceManager.GetString("NoSuppImageType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSuppMapType() As String
            Get
                Return ResourceManager.GetString("NoSuppMapType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotSuppZone() As String
            Get
                Return ResourceManager.GetString("NotSuppZone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenErrGeoTiffFile() As String
            Get
                Return ResourceManager.GetString("OpenErrGeoTiffFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OperationAborted() As String
            Get
                Return ResourceManager.GetString("OperationAborted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OperationOk() As String
            Get
                Return ResourceManager.GetString("OperationOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OriginLat() As String
            Get
                Return ResourceManager.GetString("OriginLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PositionOutMap() As String
            Get
                Return ResourceManager.GetString("PositionOutMap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProjectionUnknown() As String
            Get
                Return ResourceManager.GetString("ProjectionUnknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProjNotSupp() As String
            Get
                Return ResourceManager.GetString("ProjNotSupp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RanCLat() As String
            Get
                Return ResourceManager.GetString("RanCLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RanFStdLat() As String
            Get
                Return ResourceManager.GetString("RanFStdLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RanSStdLat() As String
            Get
                Return ResourceManager.GetString("RanSStdLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RanXScale() As String
            Get
                Return ResourceManager.GetString("RanXScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RanYScale() As String
            Get
                Return ResourceManager.GetString("RanYScale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RasterMapOnly() As String
            Get
                Return ResourceManager.GetString("RasterMapOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SecondStdLatHem() As String
            Get
                Return ResourceManager.GetString("SecondStdLatHem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SecondStdLatRequired() As String
            Get
                Return ResourceManager.GetString("SecondStdLatRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetStandardDatums() As String
            Get
                Return ResourceManager.GetString("SetStandardDatums", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoftNotReg() As String
            Get
                Return ResourceManager.GetString("SoftNotReg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoftRegTo() As String
            Get
                Return ResourceManager.GetString("SoftRegTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SuppHandheldGps() As String
            Get
                Return ResourceManager.GetString("SuppHandheldGps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TempFileLocked() As String
            Get
                Return ResourceManager.GetString("TempFileLocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TileImageTooBig() As String
            Get
                Return ResourceManager.GetString("TileImageTooBig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipAltEasting() As String
            Get
                Return ResourceManager.GetString("TooltipAltEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipAltNorthing() As String
            Get
                Return ResourceManager.GetString("TooltipAltNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCAltEasting() As String
            Get
                Return ResourceManager.GetString("TooltipCAltEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCAltNorthing() As String
            Get
                Return ResourceManager.GetString("TooltipCAltNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLatDEG() As String
            Get
                Return ResourceManager.GetString("TooltipCLatDEG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLatDMM() As String
            Get
                Return ResourceManager.GetString("TooltipCLatDMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLatDMS() As String
            Get
                Return ResourceManager.GetString("TooltipCLatDMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLatRAD() As String
            Get
                Return ResourceManager.GetString("TooltipCLatRAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLonDEG() As String
            Get
                Return ResourceManager.GetString("TooltipCLonDEG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLonDMM() As String
            Get
                Return ResourceManager.GetString("TooltipCLonDMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLonDMS() As String
            Get
                Return ResourceManager.GetString("TooltipCLonDMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCLonRAD() As String
            Get
                Return ResourceManager.GetString("TooltipCLonRAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCUTMEasting() As String
            Get
                Return ResourceManager.GetString("TooltipCUTMEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipCUTMNorthing() As String
            Get
                Return ResourceManager.GetString("TooltipCUTMNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLatDEG() As String
            Get
                Return ResourceManager.GetString("TooltipLatDEG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLatDMM() As String
            Get
                Return ResourceManager.GetString("TooltipLatDMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLatDMS() As String
            Get
                Return ResourceManager.GetString("TooltipLatDMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLatRAD() As String
            Get
                Return ResourceManager.GetString("TooltipLatRAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLonDEG() As String
            Get
                Return ResourceManager.GetString("TooltipLonDEG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLonDMM() As String
            Get
                Return ResourceManager.GetString("TooltipLonDMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLonDMS() As String
            Get
                Return ResourceManager.GetString("TooltipLonDMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipLonRAD() As String
            Get
                Return ResourceManager.GetString("TooltipLonRAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipUTMEasting() As String
            Get
                Return ResourceManager.GetString("TooltipUTMEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipUTMNorthing() As String
            Get
                Return ResourceManager.GetString("TooltipUTMNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipUTMZone() As String
            Get
                Return ResourceManager.GetString("TooltipUTMZone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooltipZoom() As String
            Get
                Return ResourceManager.GetString("TooltipZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooManyTiles() As String
            Get
                Return ResourceManager.GetString("TooManyTiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TrueScaleLat() As String
            Get
                Return ResourceManager.GetString("TrueScaleLat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableSaveImage() As String
            Get
                Return ResourceManager.GetString("UnableSaveImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeALT() As String
            Get
                Return ResourceManager.GetString("ViewDegreeALT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeDEG() As String
            Get
                Return ResourceManager.GetString("ViewDegreeDEG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeDMM() As String
            Get
                Return ResourceManager.GetString("ViewDegreeDMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeDMS() As String
            Get
                Return ResourceManager.GetString("ViewDegreeDMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeRAD() As String
            Get
                Return ResourceManager.GetString("ViewDegreeRAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewDegreeUTM() As String
            Get
                Return ResourceManager.GetString("ViewDegreeUTM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ZoomOutRange() As String
            Get
                Return ResourceManager.GetString("ZoomOutRange", resourceCulture)
            End Get
        End Property
    End Class

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")>  _
    Friend Class Immagini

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OkCustomMap.Immagini", GetType(Immagini).Assembly)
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

        Friend Shared ReadOnly Property combo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("combo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property paypal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property sfondo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sfondo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property tipsoftheday() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tipsoftheday", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
