Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace XsdDatums

  ''' <summary>
  ''' A person is a name element plus optional email and link child elements, each written only when
  ''' its field is non-null.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class personType

    ''' <summary>
    ''' The XML mapping lives on the field, not the property. Renaming the name property changes
    ''' nothing in the output, but changing the element string here stops existing files from
    ''' mapping onto this field.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("name", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
      Get
        Return Me.pname
      End Get
      Set(ByVal value As String)
        Me.pname = value
      End Set
    End Property

    ''' <summary>
    ''' GetType(emailType) fixes the type the serializer expects inside the email element; a Nothing
    ''' field omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("email", GetType(emailType), [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pemail As emailType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property email() As emailType
      Get
        ' Reading person.email.id on a fresh personType creates an empty emailType. That object is
        ' then written as an email element with no attributes.
        If (Me.pemail Is Nothing) Then
          Me.pemail = New emailType()
        End If
        Return Me.pemail
      End Get
      Set(ByVal value As emailType)
        Me.pemail = value
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("link", GetType(linkType), [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plink As linkType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property link() As linkType
      Get
        ' Same lazy pattern as email: a single read through link turns a missing link element into
        ' an empty one in the next output.
        If (Me.plink Is Nothing) Then
          Me.plink = New linkType()
        End If
        Return Me.plink
      End Get
      Set(ByVal value As linkType)
        Me.plink = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' A link is one element that carries href as an attribute and has up to two child elements, text
  ''' and type.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class linkType

    ''' <summary>
    ''' anyURI maps onto a plain String field here, and the value is omitted as an attribute when it
    ''' is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public phref As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property href() As String
      Get
        Return Me.phref
      End Get
      Set(ByVal value As String)
        Me.phref = value
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("text", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptext As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property text() As String
      Get
        Return Me.ptext
      End Get
      Set(ByVal value As String)
        Me.ptext = value
      End Set
    End Property

    ''' <summary>
    ''' type is free text kept beside href and text; nothing in this class checks it against the
    ''' href value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("type", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptype As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property type() As String
      Get
        Return Me.ptype
      End Get
      Set(ByVal value As String)
        Me.ptype = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' An email is stored as two separate attributes on one element, with no element text.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class emailType

    ''' <summary>
    ''' id and domain are independent unqualified attributes; either one is left out when its field
    ''' is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("id", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pid As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property id() As String
      Get
        Return Me.pid
      End Get
      Set(ByVal value As String)
        Me.pid = value
      End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("domain", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdomain As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property domain() As String
      Get
        Return Me.pdomain
      End Get
      Set(ByVal value As String)
        Me.pdomain = value
      End Set
    End Property

  End Class

  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class copyrightType

    <System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As String
      Get
        Return Me.pauthor
      End Get
      Set(ByVal value As String)
        Me.pauthor = value
      End Set
    End Property

    ''' <summary>
    ''' The year is kept in a String under the gYear type, so this class does no year parsing and
    ''' writes whatever text it holds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("year", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="gYear", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pyear As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property year() As String
      Get
        Return Me.pyear
      End Get
      Set(ByVal value As String)
        Me.pyear = value
      End Set
    End Property

    ''' <summary>
    ''' license is an anyURI child element here, whereas href on linkType is an attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("license", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="anyURI", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plicense As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property license() As String
      Get
        Return Me.plicense
      End Get
      Set(ByVal value As String)
        Me.plicense = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Content of a datums document: version and creator attributes, then metadata, the datum list
  ''' and extensions.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="datumsType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class datumsType

    ''' <summary>
    ''' version and creator become attributes of the datums element and are omitted when Nothing;
    ''' the class neither fills nor checks them.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("version", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pversion As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property version() As String
      Get
        Return Me.pversion
      End Get
      Set(ByVal value As String)
        Me.pversion = value
      End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("creator", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcreator As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property creator() As String
      Get
        Return Me.pcreator
      End Get
      Set(ByVal value As String)
        Me.pcreator = value
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("metadata", GetType(metadataType), [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
      Get
        ' Reading metadata creates an empty metadataType, whose own content then decides what the
        ' metadata element contains.
        If (Me.pmetadata Is Nothing) Then
          Me.pmetadata = New metadataType()
        End If
        Return Me.pmetadata
      End Get
      Set(ByVal value As metadataType)
        Me.pmetadata = value
      End Set
    End Property

    ''' <summary>
    ''' Each datumType in the collection becomes one datum element directly under the datums
    ''' element, with no wrapper. Deserialization appends them in document order, and an empty
    ''' collection writes no datum element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("datum", GetType(datumType), [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdatumCollection As datumTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property datumCollection() As datumTypeCollection
      Get
        ' When the field is Nothing, as on a new instance, the getter creates an empty collection
        ' so loops and Add work without a null test.
        If (Me.pdatumCollection Is Nothing) Then
          Me.pdatumCollection = New datumTypeCollection()
        End If
        Return Me.pdatumCollection
      End Get
      Set(ByVal value As datumTypeCollection)
        Me.pdatumCollection = value
      End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as metadata: reading extensions once makes an empty extensions element
    ''' appear in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsType), [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
      Get
        If (Me.pextensions Is Nothing) Then
          Me.pextensions = New extensionsType()
        End If
        Return Me.pextensions
      End Get
      Set(ByVal value As extensionsType)
        Me.pextensions = value
      End Set
    End Property

  End Class

  ''' <summary>
  ''' This extensionsType is distinct from the one in the conversion-units namespace; the two share
  ''' a name but map to different XML namespaces.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class extensionsType

    ''' <summary>
    ''' Holds the child elements of extensions as raw XmlElement nodes, so content from other
    ''' namespaces passes through reading and writing without a class of its own.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As XmlElement

  End Class

  ''' <summary>
  ''' A datum entry holds a name, an enabled flag, an ellipsoid label, five numeric shape values,
  ''' three center values, three rotation values and a scaling value. Every numeric and Boolean
  ''' value has its own Specified flag, so each one is optional in the XML independently of the
  ''' others.
  ''' </summary>
  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="datumType", Namespace:=SchemaVersion), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class datumType

    <System.Xml.Serialization.XmlElementAttribute("name", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
      Get
        Return Me.pname
      End Get
      Set(ByVal value As String)
        Me.pname = value
      End Set
    End Property

    ''' <summary>
    ''' An XML boolean is written as true or false. Because False is also the field default, only
    ''' pflagEnabledSpecified tells an absent element apart from an explicit false.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("flagEnabled", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="boolean", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pflagEnabled As Boolean

    ''' <summary>
    ''' This flag is matched to pflagEnabled by the field-name-plus-Specified rule. The serializer
    ''' writes flagEnabled only while the flag is True and raises it when the element is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pflagEnabledSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property flagEnabled() As Boolean
      Get
        Return Me.pflagEnabled
      End Get
      Set(ByVal value As Boolean)
        Me.pflagEnabled = value
        ' Assigning False through the property still sets the flag, so flagEnabled = False writes
        ' a false element rather than omitting it.
        Me.pflagEnabledSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' ellipsoid is free text stored beside the numeric parameters; nothing links the label to
    ''' those values.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ellipsoid", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pellipsoid As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ellipsoid() As String
      Get
        Return Me.pellipsoid
      End Get
      Set(ByVal value As String)
        Me.pellipsoid = value
      End Set
    End Property

    ''' <summary>
    ''' A Double defaults to 0, so without prMajorSpecified a value that was never set and an
    ''' explicit 0 would look the same.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rMajor", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public prMajor As Double

    ''' <summary>
    ''' Example: on a new datumType, setting rMajor = 1000 through the property and never setting
    ''' rMinor writes an rMajor element holding 1000. No rMinor element is written, even though
    ''' prMinor holds 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public prMajorSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property rMajor() As Double
      Get
        Return Me.prMajor
      End Get
      Set(ByVal value As Double)
        Me.prMajor = value
        ' Setting prMajor directly leaves this flag False, and the value is then left out on
        ' write. Code that fills the fields directly has to set the flag too.
        Me.prMajorSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' rMinor is stored independently of rMajor and flattening. The class derives none of them from
    ''' another, so values that disagree are written exactly as held.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rMinor", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public prMinor As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public prMinorSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property rMinor() As Double
      Get
        Return Me.prMinor
      End Get
      Set(ByVal value As Double)
        Me.prMinor = value
        ' Deserialization sets this flag only when an rMinor element is present, so after a read
        ' it reports whether the source file had the value.
        Me.prMinorSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' invFlattening and flattening are separate elements. Setting one leaves the other's value and
    ''' flag untouched, so output may contain both, either or neither.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("invFlattening", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pinvFlattening As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pinvFlatteningSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property invFlattening() As Double
      Get
        Return Me.pinvFlattening
      End Get
      Set(ByVal value As Double)
        Me.pinvFlattening = value
        Me.pinvFlatteningSpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("flattening", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pflattening As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pflatteningSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property flattening() As Double
      Get
        Return Me.pflattening
      End Get
      Set(ByVal value As Double)
        Me.pflattening = value
        ' Setting flattening raises only its own flag; pinvFlatteningSpecified keeps whatever
        ' state it had.
        Me.pflatteningSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' eccentricity and eccentricitySec are stored and flagged separately, like the flattening
    ''' pair, with no consistency kept between them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("eccentricity", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public peccentricity As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public peccentricitySpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property eccentricity() As Double
      Get
        Return Me.peccentricity
      End Get
      Set(ByVal value As Double)
        Me.peccentricity = value
        Me.peccentricitySpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("eccentricitySec", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public peccentricitySec As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public peccentricitySecSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property eccentricitySec() As Double
      Get
        Return Me.peccentricitySec
      End Get
      Set(ByVal value As Double)
        Me.peccentricitySec = value
        Me.peccentricitySecSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' centerX, centerY and centerZ are three independent optional elements. Setting centerX = 5
    ''' and centerY = 0 writes both elements, the second holding 0 because its flag is set, and
    ''' leaves centerZ out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("centerX", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterX As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterXSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerX() As Double
      Get
        Return Me.pcenterX
      End Get
      Set(ByVal value As Double)
        Me.pcenterX = value
        Me.pcenterXSpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("centerY", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterY As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterYSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerY() As Double
      Get
        Return Me.pcenterY
      End Get
      Set(ByVal value As Double)
        Me.pcenterY = value
        Me.pcenterYSpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("centerZ", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterZ As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcenterZSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerZ() As Double
      Get
        Return Me.pcenterZ
      End Get
      Set(ByVal value As Double)
        Me.pcenterZ = value
        Me.pcenterZSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' The serializer formats Doubles in XML form regardless of the current culture, so 0.5 is
    ''' written with a dot, and infinity or NaN use the XML spellings INF and NaN.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rotationX", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationX As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationXSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property rotationX() As Double
      Get
        Return Me.protationX
      End Get
      Set(ByVal value As Double)
        Me.protationX = value
        Me.protationXSpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("rotationY", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationY As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationYSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property rotationY() As Double
      Get
        Return Me.protationY
      End Get
      Set(ByVal value As Double)
        Me.protationY = value
        Me.protationYSpecified = True
      End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("rotationZ", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationZ As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public protationZSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property rotationZ() As Double
      Get
        Return Me.protationZ
      End Get
      Set(ByVal value As Double)
        Me.protationZ = value
        Me.protationZSpecified = True
      End Set
    End Property

    ''' <summary>
    ''' No default scaling is assumed. An unset scaling is simply absent from the XML while pscaling
    ''' holds 0 in memory.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("scaling", [Namespace]:=SchemaVersion, Form:=XmlSchemaForm.Qualified, DataType:="double", IsNullable:=False), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pscaling As Double

    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pscalingSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property scaling() As Double
      Get
        Return Me.pscaling
      End Get
      Set(ByVal value As Double)
        Me.pscaling = value
        ' This flag goes up even when the assigned scaling is 0, so an explicit zero is written
        ' rather than dropped.
        Me.pscalingSpecified = True
      End Set
    End Property

  End Class

End Namespace
