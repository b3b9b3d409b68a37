Imports System.ComponentModel

Imports System.Xml
Imports System.Xml.Serialization

Namespace XsdMap

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="emailType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class emailType
        <XmlAttribute(AttributeName:="id", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pid As String
        <XmlAttribute(AttributeName:="domain", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pdomain As String

        <XmlIgnore()> _
        Public Property id() As String
            Get
                Return pid
            End Get
            Set(ByVal Value As String)
                pid = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property domain() As String
            Get
                Return pdomain
            End Get
            Set(ByVal Value As String)
                pdomain = Value
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="projType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class projType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="name", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pname As String
        <XmlElement(ElementName:="falseEasting", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pfalseEasting As Decimal
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pfalseEastingSpecified As Boolean
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="falseNorthing", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pfalseNorthing As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pfalseNorthingSpecified As Boolean
        <XmlElement(ElementName:="centerLon", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pcenterLon As Decimal
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pcenterLonSpecified As Boolean
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="centerLat", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pcenterLat As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pcenterLatSpecified As Boolean
        <XmlElement(ElementName:="scaleX", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pscaleX As Decimal
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pscaleXSpecified As Boolean
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="scaleY", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pscaleY As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pscaleYSpecified As Boolean
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="centerLineAzimuth", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pcenterLineAzimuth As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pcenterLineAzimuthSpecified As Boolean
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="centerLineBearing", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pcenterLineBearing As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pcenterLineBearingSpecified As Boolean
        <XmlElement(ElementName:="firstStdLat", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pfirstStdLat As Decimal
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pfirstStdLatSpecified As Boolean
        <XmlElement(ElementName:="secondStdLat", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public psecondStdLat As Decimal
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public psecondStdLatSpecified As Boolean

        <XmlIgnore()> _
        Public Property name() As String
            Get
                Return pname
            End Get
            Set(ByVal Value As String)
                pname = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property falseEasting() As Decimal
            Get
                Return pfalseEasting
            End Get
            Set(ByVal Value As Decimal)
                pfalseEasting = Value
                pfalseEastingSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property falseNorthing() As Decimal
            Get
                Return pfalseNorthing
            End Get
            Set(ByVal Value As Decimal)
                pfalseNorthing = Value
                pfalseNorthingSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property centerLon() As Decimal
            Get
                Return pcenterLon
            End Get
            Set(ByVal Value As Decimal)
                pcenterLon = Value
                pcenterLonSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property centerLat() As Decimal
            Get
                Return pcenterLat
            End Get
            Set(ByVal Value As Decimal)
                pcenterLat = Value
                pcenterLatSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property scaleX() As Decimal
            Get
                Return pscaleX
            End Get
            Set(ByVal Value As Decimal)
                pscaleX = Value
                pscaleXSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property scaleY() As Decimal
            Get
                Return pscaleY
            End Get
            Set(ByVal Value As Decimal)
                pscaleY = Value
                pscaleYSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property centerLineAzimuth() As Decimal
            Get
                Return pcenterLineAzimuth
            End Get
            Set(ByVal Value As Decimal)
                pcenterLineAzimuth = Value
                pcenterLineAzimuthSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property centerLineBearing() As Decimal
            Get
                Return pcenterLineBearing
            End Get
            Set(ByVal Value As Decimal)
                pcenterLineBearing = Value
                pcenterLineBearingSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property firstStdLat() As Decimal
            Get
                Return pfirstStdLat
            End Get
            Set(ByVal Value As Decimal)
                pfirstStdLat = Value
                pfirstStdLatSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property secondStdLat() As Decimal
            Get
                Return psecondStdLat
            End Get
            Set(ByVal Value As Decimal)
                psecondStdLat = Value
                psecondStdLatSpecified = True
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="boundsType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class boundsType
        <XmlAttribute(AttributeName:="minlat", DataType:="decimal"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pminlat As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pminlatSpecified As Boolean
        <XmlAttribute(AttributeName:="minlon", DataType:="decimal"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pminlon As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pminlonSpecified As Boolean
        <XmlAttribute(AttributeName:="maxlat", DataType:="decimal"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pmaxlat As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pmaxlatSpecified As Boolean
        <XmlAttribute(AttributeName:="maxlon", DataType:="decimal"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pmaxlon As Decimal
        <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public pmaxlonSpecified As Boolean

        <XmlIgnore()> _
        Public Property minlat() As Decimal
            Get
                Return pminlat
            End Get
            Set(ByVal Value As Decimal)
                pminlat = Value
                pminlatSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property minlon() As Decimal
            Get
                Return pminlon
            End Get
            Set(ByVal Value As Decimal)
                pminlon = Value
                pminlonSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property maxlat() As Decimal
            Get
                Return pmaxlat
            End Get
            Set(ByVal Value As Decimal)
                pmaxlat = Value
                pmaxlatSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property maxlon() As Decimal
            Get
                Return pmaxlon
            End Get
            Set(ByVal Value As Decimal)
                pmaxlon = Value
                pmaxlonSpecified = True
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="linkType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class linkType
        <XmlAttribute(AttributeName:="href", DataType:="anyURI"), EditorBrowsable(EditorBrowsableState.Advanced)> Public phref As String
        <XmlElement(ElementName:="text", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public ptext As String
        <XmlElement(ElementName:="type", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public ptype As String

        <XmlIgnore()> _
        Public Property href() As String
            Get
                Return phref
            End Get
            Set(ByVal Value As String)
                phref = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property text() As String
            Get
                Return ptext
            End Get
            Set(ByVal Value As String)
                ptext = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property type() As String
            Get
                Return ptype
            End Get
            Set(ByVal Value As String)
                ptype = Value
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="mapType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class mapType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="version", DataType:="string")> Public pversion As String
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="creator", DataType:="string")> Public pcreator As String
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(metadataType), ElementName:="metadata", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pmetadata As metadataType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="filename", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pfilename As String
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(sizeType), ElementName:="size", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public psize As sizeType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="datum", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pdatum As String
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(ElementName:="projectionPredef", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pprojectionPredef As String
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(projType), ElementName:="proj", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pproj As projType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(gridType), ElementName:="grid", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pgrid As gridType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(altGridType), ElementName:="altGrid", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public paltGrid As altGridType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(grefType), ElementName:="gref", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pgref As grefType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(vectType), ElementName:="vect", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pvect As vectType
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlElement(GetType(extensionsType), ElementName:="extensions", Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> Public pextensions As extensionsType

        <XmlIgnore()> _
        Public Property version() As String
            Get
                Return pversion
            End Get
            Set(ByVal Value As String)
                pversion = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property creator() As String
            Get
                Return pcreator
            End Get
            Set(ByVal Value As String)
                pcreator = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property metadata() As metadataType
            Get
                If pmetadata Is Nothing Then
                    pmetadata = New metadataType()
                End If
                Return pmetadata
            End Get
            Set(ByVal Value As metadataType)
                pmetadata = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property filename() As String
            Get
                Return pfilename
            End Get
            Set(ByVal Value As String)
                pfilename = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property size() As sizeType
            Get
                If psize Is Nothing Then
                    psize = New sizeType()
                End If
                Return psize
            End Get
            Set(ByVal Value As sizeType)
                psize = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property datum() As String
            Get
                Return pdatum
            End Get
            Set(ByVal Value As String)
                pdatum = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property projectionPredef() As String
            Get
                Return pprojectionPredef
            End Get
            Set(ByVal Value As String)
                pprojectionPredef = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property proj() As projType
            Get
                If pproj Is Nothing Then
                    pproj = New projType()
                End If
                Return pproj
            End Get
            Set(ByVal Value As projType)
                pproj = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property grid() As gridType
            Get
                If pgrid Is Nothing Then
                    pgrid = New gridType()
                End If
                Return pgrid
            End Get
            Set(ByVal Value As gridType)
                pgrid = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property gref() As grefType
            Get
                If pgref Is Nothing Then
                    pgref = New grefType()
                End If
                Return pgref
            End Get
            Set(ByVal Value As grefType)
                pgref = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property altGrid() As altGridType
            Get
                If paltGrid Is Nothing Then
                    paltGrid = New altGridType()
                End If
                Return paltGrid
            End Get
            Set(ByVal Value As altGridType)
                paltGrid = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property vect() As vectType
            Get
                If pvect Is Nothing Then
                    pvect = New vectType()
                End If
                Return pvect
            End Get
            Set(ByVal Value As vectType)
                pvect = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property extensions() As extensionsType
            Get
                If pextensions Is Nothing Then
                    pextensions = New extensionsType
                End If
                Return pextensions
            End Get
            Set(ByVal Value As extensionsType)
                pextensions = Value
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="sizeType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class sizeType
        <XmlElement(ElementName:="width", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pwidth As Integer
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pwidthSpecified As Boolean
        <XmlElement(ElementName:="height", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pheight As Integer
        <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()> Public pheightSpecified As Boolean

        <XmlIgnore()> _
        Public Property width() As Integer
            Get
                Return pwidth
            End Get
            Set(ByVal Value As Integer)
                pwidth = Value
                pwidthSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
        Public Property height() As Integer
            Get
                Return pheight
            End Get
            Set(ByVal Value As Integer)
                pheight = Value
                pheightSpecified = True
            End Set
        End Property

    End Class

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="copyrightType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class copyrightType
        <XmlAttribute(AttributeName:="author", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)> Public pauthor As String
        <XmlElement(ElementName:="year", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pyear As String
        <XmlElement(ElementName:="license", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public plicense As String

        <XmlIgnore()> _
        Public Property author() As String
            Get
                Return pauthor
            End Get
            Set(ByVal Value As String)
                pauthor = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property year() As String
            Get
                Return pyear
            End Get
            Set(ByVal Value As String)
                pyear = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property license() As String
            Get
                Return plicense
            End Get
            Set(ByVal Value As String)
                plicense = Value
            End Set
        End Property
    End Class

End Namespace
