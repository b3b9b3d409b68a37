Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdProjectionPresets
    ''' <summary>
    ''' Content of a projection presets file: version and creator attributes, metadata, the presets
    ''' as repeated projectionPreset elements, and extensions.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="projectionPresetsType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class projectionPresetsType

        ''' <summary>
        ''' The version attribute is written only while pversion is not Nothing. No value is checked
        ''' or filled in, so a presets object saved without setting version carries no version
        ''' attribute, and reading such a file leaves pversion Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="version", DataType:="string")> _
        Public pversion As String

        ''' <summary>
        ''' Same rules as pversion: a Nothing creator is simply left out of the root element, and
        ''' any string is accepted as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="creator", DataType:="string")> _
        Public pcreator As String

        ''' <summary>
        ''' A Nothing pmetadata writes no metadata element at all, and because IsNullable is False
        ''' the serializer never writes an xsi:nil placeholder for it. Form Qualified with the
        ''' root's namespace means a metadata element in another namespace is not read into this
        ''' field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(metadataType), ElementName:="metadata", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pmetadata As metadataType

        ''' <summary>
        ''' XmlElement on a collection field makes each entry a projectionPreset element placed
        ''' directly under the root, with no wrapping element around them. The Type argument tells
        ''' the serializer which class to create for every such element it reads, and entries are
        ''' written in collection order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(projectionPresetType), ElementName:="projectionPreset", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pprojectionPresetCollection As projectionPresetTypeCollection

        ''' <summary>
        ''' A Nothing value writes no extensions element, while an instance with no captured
        ''' children writes an empty one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pextensions As extensionsType

        '''<remarks/>
        <XmlIgnore()>
        Public Property version() As String
            Get
                Return Me.pversion
            End Get
            Set(ByVal Value As String)
                ' The setter stores whatever it is given, Nothing included, with no trimming or
                ' format check on the version text.
                Me.pversion = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property creator() As String
            Get
                Return Me.pcreator
            End Get
            Set(ByVal Value As String)
                Me.pcreator = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property metadata() As metadataType
            Get
                ' Reading this property has a side effect. On an object without metadata it stores
                ' a new empty metadataType, which from then on is not Nothing and is written as an
                ' empty metadata element on save. Code that only needs to know whether metadata
                ' exists should read pmetadata instead, which creates nothing.
                If Me.pmetadata Is Nothing Then Me.pmetadata = New metadataType
                Return Me.pmetadata
            End Get
            Set(ByVal Value As metadataType)
                ' Assigning Nothing removes the metadata element from the next save, but the next
                ' read of metadata creates a fresh empty one again.
                Me.pmetadata = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property projectionPresetCollection() As projectionPresetTypeCollection
            Get
                ' Creating the list on first read lets callers Add to projectionPresetCollection
                ' without a Nothing check. A list left empty writes no projectionPreset elements,
                ' so the root then holds only metadata and extensions, if those are set.
                If Me.pprojectionPresetCollection Is Nothing Then Me.pprojectionPresetCollection = New projectionPresetTypeCollection
                Return Me.pprojectionPresetCollection
            End Get
            Set(ByVal Value As projectionPresetTypeCollection)
                ' Replacing the collection drops every preset held by the old one from the next
                ' save; the setter only reassigns the field and leaves the old collection object
                ' as it was.
                Me.pprojectionPresetCollection = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property extensions() As extensionsType
            Get
                ' As with metadata, a plain read of extensions creates an empty extensionsType,
                ' and with its Any array still Nothing that writes an empty extensions element.
                If Me.pextensions Is Nothing Then Me.pextensions = New extensionsType
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root element of a projection presets file. All members come from projectionPresetsType.
    ''' </summary>
    <System.Serializable(), _
     XmlRoot(ElementName:="projectionPresets", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1", IsNullable:=False)> _
    Public Class projectionPresets
        Inherits projectionPresetsType
    End Class

    ''' <summary>
    ''' Projection of a preset: its name and the same ten parameters as XsdMap.projType. Each
    ''' parameter is written only while its Specified flag is True; the setters raise the flag.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="projectionType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class projectionType

        ''' <summary>
        ''' The preset's name has no Specified flag. It is written whenever pname is not Nothing,
        ''' and an empty string still produces an empty name element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pname As String

        ''' <summary>
        ''' Decimal starts at 0, so pfalseEasting alone cannot tell a stored 0 from an absent
        ''' element, and pfalseEastingSpecified carries that difference. For example, a preset whose
        ''' falseEasting was set to 0 writes a falseEasting element holding 0, while a preset where
        ''' it was never set writes no falseEasting element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="falseEasting", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pfalseEasting As Decimal

        ''' <summary>
        ''' The serializer pairs this flag with pfalseEasting through the Specified suffix on the
        ''' field name. It checks the flag before writing, and it sets the flag True when it reads a
        ''' falseEasting element. XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfalseEastingSpecified As Boolean

        ''' <summary>
        ''' Same value-and-flag pairing as falseEasting, with pfalseNorthingSpecified deciding
        ''' whether the element appears.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="falseNorthing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pfalseNorthing As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfalseNorthingSpecified As Boolean

        ''' <summary>
        ''' centerLon and centerLat are independent. Each has its own flag, so a preset may carry
        ''' one without the other, and nothing here limits the values to any range.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLon", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcenterLon As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLonSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcenterLat As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLatSpecified As Boolean

        ''' <summary>
        ''' An unset scale reads back through scaleX as 0, so pscaleXSpecified must be checked
        ''' before the value is treated as a real scale.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="scaleX", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pscaleX As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pscaleXSpecified As Boolean

        ''' <summary>
        ''' scaleY is kept separately from scaleX, and setting one does not set or copy the other.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="scaleY", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pscaleY As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pscaleYSpecified As Boolean

        ''' <summary>
        ''' centerLineAzimuth and centerLineBearing are stored and flagged separately. Nothing here
        ''' links them, so both, either or neither may be written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLineAzimuth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcenterLineAzimuth As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLineAzimuthSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLineBearing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcenterLineBearing As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLineBearingSpecified As Boolean

        ''' <summary>
        ''' firstStdLat and secondStdLat are each written on their own flag, and nothing requires
        ''' the second to be present when the first is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="firstStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pfirstStdLat As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfirstStdLatSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="secondStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public psecondStdLat As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public psecondStdLatSpecified As Boolean

        '''<remarks/>
        <XmlIgnore()>
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                Me.pname = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property falseEasting() As Decimal
            Get
                ' The getter ignores the flag. It returns 0 both for an explicit 0 and for a value
                ' never set or read.
                Return Me.pfalseEasting
            End Get
            Set(ByVal Value As Decimal)
                Me.pfalseEasting = Value
                ' Raising the flag here is what makes an assigned value appear on save, while
                ' writing pfalseEasting directly leaves the flag as it was. No property clears it,
                ' so dropping the element again means setting pfalseEastingSpecified to False.
                Me.pfalseEastingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property falseNorthing() As Decimal
            Get
                Return Me.pfalseNorthing
            End Get
            Set(ByVal Value As Decimal)
                Me.pfalseNorthing = Value
                ' Same as falseEasting: even assigning 0 raises the flag, so the element is then
                ' written.
                Me.pfalseNorthingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLon() As Decimal
            Get
                Return Me.pcenterLon
            End Get
            Set(ByVal Value As Decimal)
                Me.pcenterLon = Value
                Me.pcenterLonSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLat() As Decimal
            Get
                Return Me.pcenterLat
            End Get
            Set(ByVal Value As Decimal)
                Me.pcenterLat = Value
                Me.pcenterLatSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property scaleX() As Decimal
            Get
                Return Me.pscaleX
            End Get
            Set(ByVal Value As Decimal)
                Me.pscaleX = Value
                ' Assigning scaleX raises only pscaleXSpecified; pscaleYSpecified stays as it was.
                Me.pscaleXSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property scaleY() As Decimal
            Get
                Return Me.pscaleY
            End Get
            Set(ByVal Value As Decimal)
                Me.pscaleY = Value
                Me.pscaleYSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLineAzimuth() As Decimal
            Get
                Return Me.pcenterLineAzimuth
            End Get
            Set(ByVal Value As Decimal)
                Me.pcenterLineAzimuth = Value
                Me.pcenterLineAzimuthSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLineBearing() As Decimal
            Get
                Return Me.pcenterLineBearing
            End Get
            Set(ByVal Value As Decimal)
                Me.pcenterLineBearing = Value
                Me.pcenterLineBearingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property firstStdLat() As Decimal
            Get
                Return Me.pfirstStdLat
            End Get
            Set(ByVal Value As Decimal)
                Me.pfirstStdLat = Value
                Me.pfirstStdLatSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property secondStdLat() As Decimal
            Get
                Return Me.psecondStdLat
            End Get
            Set(ByVal Value As Decimal)
                Me.psecondStdLat = Value
                ' As with the other parameters, this setter offers no way to unset secondStdLat
                ' once a value is assigned.
                Me.psecondStdLatSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Information about the presets file. Only time has a Specified flag; reference members left
    ''' Nothing are omitted on save.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="metadataType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class metadataType

        ''' <summary>
        ''' Written whenever not Nothing. This name belongs to the file's metadata and is separate
        ''' from the name inside each preset's projection.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pdesc As String

        ''' <summary>
        ''' Left Nothing, no author element is written. Reading the author property, however,
        ''' creates one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(personType), ElementName:="author", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pauthor As personType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(copyrightType), ElementName:="copyright", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcopyright As copyrightType

        ''' <summary>
        ''' Each entry of the link collection becomes a link element directly inside metadata, with
        ''' no wrapper, in collection order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public plinkCollection As linkTypeCollection

        ''' <summary>
        ''' Written as xsd dateTime text. DateTime cannot be Nothing, so its default value would
        ''' otherwise be indistinguishable from a real time, and ptimeSpecified decides whether a
        ''' time element is written at all.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public ptime As DateTime

        ''' <summary>
        ''' Set True by the serializer when a time element is read, and set True by the time setter.
        ''' </summary>
        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean

        ''' <summary>
        ''' keywords is one string rather than a list, and no splitting into separate words happens
        ''' here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pkeywords As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pextensions As extensionsType

        '''<remarks/>
        <XmlIgnore()>
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                Me.pname = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property desc() As String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal Value As String)
                Me.pdesc = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property author() As personType
            Get
                ' Reading author on metadata that has none stores a new empty personType, which is
                ' then written as an author element on save. Check pauthor to test for presence
                ' without this effect.
                If Me.pauthor Is Nothing Then Me.pauthor = New personType
                Return Me.pauthor
            End Get
            Set(ByVal Value As personType)
                Me.pauthor = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property copyright() As copyrightType
            Get
                If Me.pcopyright Is Nothing Then Me.pcopyright = New copyrightType
                Return Me.pcopyright
            End Get
            Set(ByVal Value As copyrightType)
                Me.pcopyright = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property linkCollection() As linkTypeCollection
            Get
                ' Creates an empty link list on first read. An empty list writes no link elements,
                ' so unlike author this read has no effect on the output.
                If Me.plinkCollection Is Nothing Then Me.plinkCollection = New linkTypeCollection
                Return Me.plinkCollection
            End Get
            Set(ByVal Value As linkTypeCollection)
                Me.plinkCollection = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property time() As DateTime
            Get
                ' Returns DateTime's default value, DateTime.MinValue, when no time has been set
                ' or read.
                Return Me.ptime
            End Get
            Set(ByVal Value As DateTime)
                Me.ptime = Value
                ' Any assignment raises the flag, even DateTime.MinValue, so once set a time
                ' element is written until ptimeSpecified is reset.
                Me.ptimeSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property keywords() As String
            Get
                Return Me.pkeywords
            End Get
            Set(ByVal Value As String)
                Me.pkeywords = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property extensions() As extensionsType
            Get
                ' The metadata's own extensions are separate from the root's extensions. A read
                ' here creates an empty one, which is written as an empty extensions element
                ' inside metadata.
                If Me.pextensions Is Nothing Then Me.pextensions = New extensionsType
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Keeps any child elements of an extensions element, so unknown content survives a read and a
    ''' write.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class extensionsType

        ''' <summary>
        ''' XmlAnyElement collects every child element of extensions that no other member maps, in
        ''' document order, as raw XmlElement nodes, and writes them back unchanged on save. With
        ''' Any left Nothing or empty, the element has no children.
        ''' </summary>
        <XmlAnyElement()> _
        Public Any() As System.Xml.XmlElement
    End Class
End Namespace
