Imports System.Xml.Serialization

Namespace XsdGpx
''' <summary>
''' The content of a gpx document: metadata, waypoints, routes, tracks and extensions. The root
''' class gpx inherits it.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="gpxType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class gpxType
    ''' <summary>
    ''' Raw storage that XmlSerializer reads and writes for the metadata element. With IsNullable
    ''' False, a Nothing value leaves the element out of the saved file instead of writing a nil
    ''' marker. Code that needs to know whether a loaded file had metadata should test this field,
    ''' because the metadata property creates an object on first read.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.metadataType), ElementName:="metadata", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pmetadata As Cartography.XsdGpx.metadataType
    ''' <summary>
    ''' Each wpt element under the root is read as a wptType into this one collection. Because
    ''' XmlElement is on the collection member itself, the items are written one after another
    ''' directly under the root, with no wrapping element. The field stays Nothing when a file has
    ''' no waypoints.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.wptType), ElementName:="wpt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pwptCollection As Cartography.XsdGpx.wptTypeCollection
    ''' <summary>
    ''' Each rte element becomes one rteType here and is written flat like the waypoints. A route
    ''' keeps its own points in rteptCollection, not in the waypoint list.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.rteType), ElementName:="rte", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public prteCollection As Cartography.XsdGpx.rteTypeCollection
    ''' <summary>
    ''' Tracks are stored the same way, one trkType for each trk element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.trkType), ElementName:="trk", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptrkCollection As Cartography.XsdGpx.trkTypeCollection
    ''' <summary>
    ''' Root-level extensions use extensionsType2, the same type used by metadataType and
    ''' trksegType, not the waypoint or route extension types.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsType2), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pextensions As Cartography.XsdGpx.extensionsType2

    ''' <summary>
    ''' XmlIgnore keeps the field above as the only member mapped to the metadata element. Without
    ''' it, the serializer would also map this property as an element of its own.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property metadata() As Cartography.XsdGpx.metadataType
        Get
            ' Lazy creation means the getter never returns Nothing, so callers can write
            ' gpx.metadata.name = "x" without a null check.
            If (Me.pmetadata Is Nothing) Then
                ' The new, empty object stays in the field. A single read is therefore enough to
                ' make a later save write an empty metadata element.
                Me.pmetadata = New Cartography.XsdGpx.metadataType
            End If
            ' After a Set to Nothing, the next Get returns a fresh empty object rather than
            ' Nothing.
            Return Me.pmetadata
        End Get
        Set(ByVal value As Cartography.XsdGpx.metadataType)
            ' Assigning Nothing drops the element from the next save, unless the property is read
            ' again before saving.
            Me.pmetadata = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore here for the same reason as on metadata: only pwptCollection maps to wpt.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property wptCollection() As Cartography.XsdGpx.wptTypeCollection
        Get
            ' Unlike metadata, an empty collection created here writes no wpt elements. Reading
            ' Count on a file without waypoints therefore gives 0 and leaves the saved output
            ' unchanged.
            If (Me.pwptCollection Is Nothing) Then
                Me.pwptCollection = New Cartography.XsdGpx.wptTypeCollection
            End If
            ' The stored collection object itself is returned, so items added through it go
            ' straight into the document.
            Return Me.pwptCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.wptTypeCollection)
            ' Replaces the whole waypoint list by reference. Later changes to the caller's
            ' collection object also show up in the document.
            Me.pwptCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Routes follow the same lazy pattern; an empty route collection writes no rte elements.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property rteCollection() As Cartography.XsdGpx.rteTypeCollection
        Get
            If (Me.prteCollection Is Nothing) Then
                Me.prteCollection = New Cartography.XsdGpx.rteTypeCollection
            End If
            Return Me.prteCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.rteTypeCollection)
            ' Assigning Nothing removes all routes from the next save.
            Me.prteCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Tracks follow the same lazy pattern as routes.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property trkCollection() As Cartography.XsdGpx.trkTypeCollection
        Get
            If (Me.ptrkCollection Is Nothing) Then
                Me.ptrkCollection = New Cartography.XsdGpx.trkTypeCollection
            End If
            Return Me.ptrkCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.trkTypeCollection)
            Me.ptrkCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Root extensions are created on first read like metadata. A created but unfilled object still
    ''' writes an empty extensions element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsType2
        Get
            ' Any read of extensions, even a check for content, is enough to add the empty element
            ' to the output.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsType2
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsType2)
            Me.pextensions = value
        End Set
    End Property

End Class

''' <summary>
''' Information about the file. Only time has a Specified flag; reference members left Nothing
''' are omitted on save.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="metadataType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class metadataType
    ''' <summary>
    ''' A Nothing name omits the element. An empty string writes an empty name element instead.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pname As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pdesc As String
    ''' <summary>
    ''' DateTime is a value type and cannot be Nothing, so whether time is written depends on
    ''' ptimeSpecified. DataType dateTime writes the value as XML Schema dateTime text.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptime As DateTime
    ''' <summary>
    ''' XmlSerializer treats a member named like the field plus Specified as its presence flag. When
    ''' this flag is False, ptime is skipped on save. When a file contains time, the flag is set to
    ''' True on load. Assigning ptime directly without setting this flag loses the value on save.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public ptimeSpecified As Boolean
    ''' <summary>
    ''' Bounds are optional. A Nothing value writes no bounds element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.boundsType), ElementName:="bounds", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pbounds As Cartography.XsdGpx.boundsType
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsType2), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pextensions As Cartography.XsdGpx.extensionsType2

    ''' <summary>
    ''' Plain pass-through with no lazy creation, so name is Nothing when the file has none.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property name() As String
        Set(ByVal value As String)
            Me.pname = value
        End Set
        Get
            Return Me.pname
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property desc() As String
        Set(ByVal value As String)
            Me.pdesc = value
        End Set
        Get
            Return Me.pdesc
        End Get
    End Property

    ''' <summary>
    ''' The only member of metadataType whose setter also switches on a presence flag.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property time() As DateTime
        Set(ByVal value As DateTime)
            ' Any assigned value, including the default DateTime, marks time as present and is
            ' written on save.
            Me.ptime = value
            ' No member of metadataType sets the flag back to False. To drop time again, set
            ' ptimeSpecified to False directly.
            Me.ptimeSpecified = True
        End Set
        Get
            ' The getter does not check ptimeSpecified, so a file without time returns the default
            ' DateTime. Test ptimeSpecified to tell the two cases apart.
            Return Me.ptime
        End Get
    End Property

    ''' <summary>
    ''' Reading bounds creates a boundsType with all four flags False. That object writes an empty
    ''' bounds element with no attributes.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property bounds() As Cartography.XsdGpx.boundsType
        Get
            If (Me.pbounds Is Nothing) Then
                Me.pbounds = New Cartography.XsdGpx.boundsType
            End If
            Return Me.pbounds
        End Get
        Set(ByVal value As Cartography.XsdGpx.boundsType)
            Me.pbounds = value
        End Set
    End Property

    ''' <summary>
    ''' Metadata extensions are created on read, like the root extensions.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsType2
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsType2
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsType2)
            Me.pextensions = value
        End Set
    End Property

End Class

''' <summary>
''' The extent of the file as four decimal attributes, each written only while its Specified flag
''' is True.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="boundsType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class boundsType
    ''' <summary>
    ''' Written as an attribute of decimal type, so its text does not depend on the current culture.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="minlat", DataType:="decimal")> _
    Public pminlat As Decimal
    ''' <summary>
    ''' The same Specified convention as ptime, one flag for each of the four limits.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public pminlatSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="minlon", DataType:="decimal")> _
    Public pminlon As Decimal
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public pminlonSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="maxlat", DataType:="decimal")> _
    Public pmaxlat As Decimal
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public pmaxlatSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="maxlon", DataType:="decimal")> _
    Public pmaxlon As Decimal
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public pmaxlonSpecified As Boolean

    ''' <summary>
    ''' Each of the four bound setters sets only its own flag. Setting minlat and maxlat alone
    ''' writes a bounds element with two attributes.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property minlat() As Decimal
        Set(ByVal value As Decimal)
            Me.pminlat = value
            ' Without this line a bound set through the property would never be written.
            Me.pminlatSpecified = True
        End Set
        Get
            ' Returns 0 for a missing attribute, which cannot be told apart from a real 0 without
            ' pminlatSpecified.
            Return Me.pminlat
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property minlon() As Decimal
        Set(ByVal value As Decimal)
            Me.pminlon = value
            Me.pminlonSpecified = True
        End Set
        Get
            Return Me.pminlon
        End Get
    End Property

    ''' <summary>
    ''' maxlat, like the other limits, is not checked against minlat. Whatever is assigned is
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property maxlat() As Decimal
        Set(ByVal value As Decimal)
            Me.pmaxlat = value
            Me.pmaxlatSpecified = True
        End Set
        Get
            Return Me.pmaxlat
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property maxlon() As Decimal
        Set(ByVal value As Decimal)
            Me.pmaxlon = value
            Me.pmaxlonSpecified = True
        End Set
        Get
            Return Me.pmaxlon
        End Get
    End Property

End Class

''' <summary>
''' A link to an external resource: href attribute, text and type elements.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="linkType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class linkType
    ''' <summary>
    ''' anyURI only sets the schema type used for the attribute text. A Nothing href omits the
    ''' attribute.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="href", DataType:="anyURI")> _
    Public phref As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptext As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptype As String

    ''' <summary>
    ''' href, text and type are plain pass-throughs with no presence flags; Nothing means absent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property href() As String
        Set(ByVal value As String)
            Me.phref = value
        End Set
        Get
            Return Me.phref
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property text() As String
        Set(ByVal value As String)
            Me.ptext = value
        End Set
        Get
            Return Me.ptext
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property type() As String
        Set(ByVal value As String)
            Me.ptype = value
        End Set
        Get
            Return Me.ptype
        End Get
    End Property

End Class

''' <summary>
''' A waypoint, also used for route and track points. lat and lon are attributes written only
''' while their Specified flags are True.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="wptType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class wptType
    ''' <summary>
    ''' The latitude attribute. Presence is tracked by platSpecified, since a Decimal cannot be
    ''' Nothing.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="lat", DataType:="decimal")> _
    Public plat As Decimal
    ''' <summary>
    ''' lat and lon have separate flags. Setting only lat writes a point with a lat attribute and no
    ''' lon.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public platSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="lon", DataType:="decimal")> _
    Public plon As Decimal
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public plonSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pname As String
    ''' <summary>
    ''' Waypoint, route point and track point all use this one extension type, because all three are
    ''' wptType.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsWptType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pextensions As Cartography.XsdGpx.extensionsWptType

    ''' <summary>
    ''' Setter and getter behave like the bounds properties: setting marks the value present, and
    ''' reading an absent value gives 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property lat() As Decimal
        Set(ByVal value As Decimal)
            Me.plat = value
            ' Points built through the properties always carry the attribute. Points built by
            ' assigning plat directly do not.
            Me.platSpecified = True
        End Set
        Get
            ' A point read from a file without lat returns 0 here. Check platSpecified before
            ' treating 0 as the equator.
            Return Me.plat
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property lon() As Decimal
        Set(ByVal value As Decimal)
            Me.plon = value
            Me.plonSpecified = True
        End Set
        Get
            Return Me.plon
        End Get
    End Property

    ''' <summary>
    ''' Pass-through; a point without a name returns Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property name() As String
        Set(ByVal value As String)
            Me.pname = value
        End Set
        Get
            Return Me.pname
        End Get
    End Property

    ''' <summary>
    ''' Lazy like the other extension getters. Reading it for every point of a long track adds an
    ''' empty extensions element to each point on the next save.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsWptType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsWptType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsWptType)
            Me.pextensions = value
        End Set
    End Property

End Class

''' <summary>
''' Waypoint extensions: the label style from the gpx_style namespace and the waypoint options
''' from the XsdGpxBelrifen namespace.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="extensionsWptType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class extensionsWptType
    ''' <summary>
    ''' The element is qualified in the gpx_style namespace. It is written with that namespace,
    ''' while its parent extensions element stays in the GPX namespace.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public ptext As Cartography.XsdGpxStyle.text
    ''' <summary>
    ''' Option element in the XsdGpxBelrifen namespace. Left Nothing, it is omitted.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxBelrifen.wptoptions), ElementName:="wptoptions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public pwptoptions As Cartography.XsdGpxBelrifen.wptoptions

    ''' <summary>
    ''' Reading text creates an XsdGpxStyle.text as its own constructor builds it, and that object
    ''' is then written on save.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text
            End If
            Return Me.ptext
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.text)
            Me.ptext = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy like text; a read alone is enough to make wptoptions part of the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property wptoptions() As Cartography.XsdGpxBelrifen.wptoptions
        Get
            If (Me.pwptoptions Is Nothing) Then
                Me.pwptoptions = New Cartography.XsdGpxBelrifen.wptoptions
            End If
            Return Me.pwptoptions
        End Get
        Set(ByVal value As Cartography.XsdGpxBelrifen.wptoptions)
            Me.pwptoptions = value
        End Set
    End Property

End Class

''' <summary>
''' A route: its name, extensions and ordered route points.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="rteType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class rteType
    ''' <summary>
    ''' A route without a name keeps this field as Nothing and writes no name element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pname As String
    ''' <summary>
    ''' Route extensions have their own type, which adds a line style that waypoints lack.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsRteType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pextensions As Cartography.XsdGpx.extensionsRteType
    ''' <summary>
    ''' Route points reuse wptType and wptTypeCollection, written as flat rtept elements after name
    ''' and extensions.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.wptType), ElementName:="rtept", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public prteptCollection As Cartography.XsdGpx.wptTypeCollection

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property name() As String
        Set(ByVal value As String)
            Me.pname = value
        End Set
        Get
            Return Me.pname
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsRteType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsRteType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsRteType)
            Me.pextensions = value
        End Set
    End Property

    ''' <summary>
    ''' A route read without points gets an empty collection on first access. Its Count is 0, and no
    ''' rtept elements are written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property rteptCollection() As Cartography.XsdGpx.wptTypeCollection
        Get
            If (Me.prteptCollection Is Nothing) Then
                Me.prteptCollection = New Cartography.XsdGpx.wptTypeCollection
            End If
            Return Me.prteptCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.wptTypeCollection)
            ' Replaces the route's whole point list by reference.
            Me.prteptCollection = value
        End Set
    End Property

End Class

''' <summary>
''' Route extensions: line and label styles from the gpx_style namespace and the route options
''' from the XsdGpxBelrifen namespace.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="extensionsRteType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class extensionsRteType
    ''' <summary>
    ''' Line style element in the gpx_style namespace, qualified like the label text.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxStyle.line), ElementName:="line", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public pline As Cartography.XsdGpxStyle.line
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public ptext As Cartography.XsdGpxStyle.text
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxBelrifen.rteoptions), ElementName:="rteoptions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public prteoptions As Cartography.XsdGpxBelrifen.rteoptions

    ''' <summary>
    ''' Reading line on a route creates the style object, so the next save writes a line element for
    ''' that route.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property line() As Cartography.XsdGpxStyle.line
        Get
            If (Me.pline Is Nothing) Then
                Me.pline = New Cartography.XsdGpxStyle.line
            End If
            Return Me.pline
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.line)
            Me.pline = value
        End Set
    End Property

    ''' <summary>
    ''' Label text for a route; created on read like the waypoint label.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text
            End If
            Return Me.ptext
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.text)
            Me.ptext = value
        End Set
    End Property

    ''' <summary>
    ''' Route options in the XsdGpxBelrifen namespace, created on first read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property rteoptions() As Cartography.XsdGpxBelrifen.rteoptions
        Get
            If (Me.prteoptions Is Nothing) Then
                Me.prteoptions = New Cartography.XsdGpxBelrifen.rteoptions
            End If
            Return Me.prteoptions
        End Get
        Set(ByVal value As Cartography.XsdGpxBelrifen.rteoptions)
            Me.prteoptions = value
        End Set
    End Property

End Class

''' <summary>
''' A track segment: its ordered track points and extensions.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="trksegType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class trksegType
    ''' <summary>
    ''' Each trkpt element of the segment becomes one wptType, in file order, with no wrapping
    ''' element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.wptType), ElementName:="trkpt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptrkptCollection As Cartography.XsdGpx.wptTypeCollection
    ''' <summary>
    ''' Segment extensions reuse extensionsType2, like metadata and the root.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsType2), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pextensions As Cartography.XsdGpx.extensionsType2

    ''' <summary>
    ''' An empty collection created here writes no trkpt elements, so a segment can be saved with no
    ''' points.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property trkptCollection() As Cartography.XsdGpx.wptTypeCollection
        Get
            If (Me.ptrkptCollection Is Nothing) Then
                Me.ptrkptCollection = New Cartography.XsdGpx.wptTypeCollection
            End If
            Return Me.ptrkptCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.wptTypeCollection)
            Me.ptrkptCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Reading extensions on a segment adds an empty extensions element to it on save.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsType2
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsType2
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsType2)
            Me.pextensions = value
        End Set
    End Property

End Class

End Namespace
