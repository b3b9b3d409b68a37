' Defines the object model that XmlSerializer maps to and from a preferences XML document, with
' preferencesType at the top holding the version and creator attributes and the metadata,
' registration, general, maps, initDir and extensions children. Each class pairs public p-prefixed
' fields, which carry the serializer attributes and hold the data, with XmlIgnore'd properties
' that are the programmatic surface over the same fields. Getters of object-valued properties
' create an empty child on first read. Setters of Boolean and Integer properties raise a matching
' Specified flag that tells the serializer to write the element. extensionsType keeps arbitrary
' foreign elements, and linkTypeCollection wraps ArrayList with linkType-typed members.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace XsdPreferences
    ''' <summary>
    ''' Exposes the schema identifier as a constant for code that needs it at run time. The
    ''' attribute arguments below repeat the same text as literals instead of referring to it, so a
    ''' new schema version means editing the constant and every Namespace argument together.
    ''' </summary>
    Public Module Declarations
        ''' <summary>
        ''' XmlSerializer compares namespaces as exact strings. If a document uses any other
        ''' spelling, its elements are skipped as unknown, and the fields stay Nothing or at their
        ''' zero values instead of raising an error.
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/preferences/1/1"
    End Module

    ''' <summary>
    ''' Describes a link: href is written as an attribute, while text and type are qualified child
    ''' elements. A string left as Nothing is omitted on write, so after a round trip an unset field
    ''' reads back as Nothing.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.SerializableAttribute(), _
   System.Xml.Serialization.XmlType(TypeName:="linkType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class linkType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="href", DataType:="anyURI")> _
        Public phref As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public ptext As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public ptype As System.String

        ''' <summary>
        ''' The three properties are plain pass-throughs to the p fields. XmlIgnore keeps the
        ''' serializer from also emitting elements named after the properties, so each value is
        ''' written once, from its field.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property href() As String
            Get
                Return Me.phref
            End Get
            Set(ByVal value As String)
                Me.phref = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property text() As String
            Get
                Return Me.ptext
            End Get
            Set(ByVal value As String)
                Me.ptext = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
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
    ''' Carries an address split into separate id and domain attributes with no child content.
    ''' Nothing in these members joins the two halves or checks them, and a half left as Nothing is
    ''' simply not written.
    ''' </summary>
    <System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.Xml.Serialization.XmlType(TypeName:="emailType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class emailType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="id", DataType:="string")> _
        Public pid As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="domain", DataType:="string")> _
        Public pdomain As System.String

        ''' <summary>
        ''' Assigning Nothing here removes the id attribute from the next serialized output.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property id() As String
            Get
                Return Me.pid
            End Get
            Set(ByVal value As String)
                Me.pid = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property domain() As String
            Get
                Return Me.pdomain
            End Get
            Set(ByVal value As String)
                Me.pdomain = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Top-level type: version and creator become attributes, and the six object fields become
    ''' child elements. Because IsNullable is False, a child left as Nothing is omitted. A child
    ''' object that exists, even with nothing set inside it, is still written as an element.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlType(TypeName:="preferencesType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class preferencesType : Inherits Object

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string")> _
        Public pversion As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="creator", DataType:="string")> _
        Public pcreator As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="metadata", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(metadataType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pmetadata As metadataType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="registration", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(registrationType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pregistration As registrationType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="general", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(generalType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pgeneral As generalType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="maps", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(mapType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pmaps As mapType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="initDir", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(initDirType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pinitDir As initDirType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(extensionsType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pextensions As extensionsType

        ''' <summary>
        ''' version and creator have no default. On a newly built instance they read as Nothing, and
        ''' if they stay Nothing the attributes are dropped from the output.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property version() As String
            Get
                Return Me.pversion
            End Get
            Set(ByVal value As String)
                Me.pversion = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property creator() As String
            Get
                Return Me.pcreator
            End Get
            Set(ByVal value As String)
                Me.pcreator = value
            End Set
        End Property

        ''' <summary>
        ''' This getter does not return Nothing: the first read of an unset child creates a new
        ''' metadataType and stores it. Because the field is then non-null, merely inspecting
        ''' prefs.metadata before saving causes a metadata element to be serialized where the loaded
        ''' document had none. To test whether the element was present, read pmetadata directly.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property metadata() As metadataType
            Get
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
        ''' Follows the same create-on-read rule. The setter accepts Nothing, which removes the
        ''' registration element from output until the next Get recreates an empty one.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property registration() As registrationType
            Get
                If (Me.pregistration Is Nothing) Then
                    Me.pregistration = New registrationType()
                End If
                Return Me.pregistration
            End Get
            Set(ByVal value As registrationType)
                Me.pregistration = value
            End Set
        End Property

        ''' <summary>
        ''' A generalType created here starts with every Specified flag False. The new general
        ''' element is therefore written without its Boolean and Integer children until their
        ''' setters run.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property general() As generalType
            Get
                If (Me.pgeneral Is Nothing) Then
                    Me.pgeneral = New generalType()
                End If
                Return Me.pgeneral
            End Get
            Set(ByVal value As generalType)
                Me.pgeneral = value
            End Set
        End Property

        ''' <summary>
        ''' A document lacking maps deserializes with pmaps Nothing. The first read then substitutes
        ''' an instance whose altMapImageDir is Nothing.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property maps() As mapType
            Get
                If (Me.pmaps Is Nothing) Then
                    Me.pmaps = New mapType()
                End If
                Return Me.pmaps
            End Get
            Set(ByVal value As mapType)
                Me.pmaps = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the reference it is given. Assigning one initDirType instance to two
        ''' preferences objects makes both read and write the same object.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property initDir() As initDirType
            Get
                If (Me.pinitDir Is Nothing) Then
                    Me.pinitDir = New initDirType()
                End If
                Return Me.pinitDir
            End Get
            Set(ByVal value As initDirType)
                Me.pinitDir = value
            End Set
        End Property

        ''' <summary>
        ''' On first read this creates an empty holder whose Any array is Nothing. Callers must
        ''' check Any before indexing or looping over it.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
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
    ''' Holds code and password as qualified string elements. These members write the values exactly
    ''' as stored, and each element is omitted when its field is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="registrationType", [Namespace]:="http://www.belrifen.it/xsd/preferences/1/1"), _
     System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class registrationType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="code", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pcode As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="password", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public ppassword As System.String

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property code() As String
            Get
                Return Me.pcode
            End Get
            Set(ByVal value As String)
                Me.pcode = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property password() As String
            Get
                Return Me.ppassword
            End Get
            Set(ByVal value As String)
                Me.ppassword = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Groups general options. language is a reference type and is omitted when Nothing. Each
    ''' Boolean and Integer member instead pairs with an XmlIgnore'd field named after it plus
    ''' Specified, because a value type is never Nothing. XmlSerializer uses that naming convention
    ''' to decide whether the element is written, and on read it sets the flag True for each element
    ''' it finds. Absent elements leave the value at 0 or False and the flag False.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.SerializableAttribute(), _
   System.Xml.Serialization.XmlType(TypeName:="generalType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class generalType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="language", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public planguage As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="checkNewVersion", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pcheckNewVersion As System.Boolean

        ''' <summary>
        ''' The pairing works only by name, so pcheckNewVersion and this field must be renamed
        ''' together. Without a matching Specified member, the serializer writes a value-type
        ''' element on every save.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcheckNewVersionSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="tipsOnStartup", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public ptipsOnStartup As System.Boolean

        ''' <summary>
        ''' Example: on a fresh generalType, setting ptipsOnStartup to True directly while this flag
        ''' stays False produces no tipsOnStartup element, so reloading yields False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptipsOnStartupSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="askBeforeExit", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public paskBeforeExit As System.Boolean

        ''' <summary>
        ''' The askBeforeExit setter raises this flag. Assigning paskBeforeExit directly leaves the
        ''' flag unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public paskBeforeExitSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDegree", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDegree As Integer

        ''' <summary>
        ''' Lets a stored 0 be told apart from an absent viewDegree. With the flag True, a value of
        ''' 0 is written as 0. With it False, the element is left out whatever pviewDegree holds.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pviewDegreeSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDecimalDeg", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDecimalDeg As Integer

        ''' <summary>
        ''' The five viewDecimal integers follow the same flag rule. These members put no range on
        ''' them, so negative or very large values are stored and serialized unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pviewDecimalDegSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDecimalMin", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDecimalMin As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pviewDecimalMinSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDecimalSec", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDecimalSec As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
        System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pviewDecimalSecSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDecimalRad", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDecimalRad As Integer

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pviewDecimalRadSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="viewDecimalAlt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pviewDecimalAlt As Integer

        ''' <summary>
        ''' Once a setter raises any of these flags, nothing in this class lowers it again. The
        ''' element keeps being written until the flag field is set False from outside.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
        System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pviewDecimalAltSpecified As Boolean

        ''' <summary>
        ''' language has no flag: a value of Nothing suppresses the element, and any non-null string
        ''' is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property language() As String
            Get
                Return Me.planguage
            End Get
            Set(ByVal value As String)
                Me.planguage = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this property records both the value and the fact that it was given. Even
        ''' assigning False therefore makes checkNewVersion appear in the output with the value
        ''' false.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property checkNewVersion() As Boolean
            Get
                Return Me.pcheckNewVersion
            End Get
            Set(ByVal value As Boolean)
                Me.pcheckNewVersion = value
                ' Raising the flag here is what makes the assignment persist. Without it, the
                ' serializer would skip the element.
                Me.pcheckNewVersionSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property tipsOnStartup() As Boolean
            Get
                Return Me.ptipsOnStartup
            End Get
            Set(ByVal value As Boolean)
                Me.ptipsOnStartup = value
                Me.ptipsOnStartupSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property askBeforeExit() As Boolean
            Get
                Return Me.paskBeforeExit
            End Get
            Set(ByVal value As Boolean)
                Me.paskBeforeExit = value
                Me.paskBeforeExitSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Reading does not consult the flag. On a document without viewDegree this returns 0,
        ''' which cannot be told apart from a stored 0 unless pviewDegreeSpecified is checked.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDegree() As Integer
            Get
                Return Me.pviewDegree
            End Get
            Set(ByVal value As Integer)
                Me.pviewDegree = value
                Me.pviewDegreeSpecified = True
            End Set
        End Property


        ''' <summary>
        ''' The viewDecimal properties below repeat the viewDegree pattern: Get returns the field,
        ''' and Set stores it and raises the matching flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDecimalDeg() As Integer
            Get
                Return Me.pviewDecimalDeg
            End Get
            Set(ByVal value As Integer)
                Me.pviewDecimalDeg = value
                Me.pviewDecimalDegSpecified = True
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDecimalMin() As Integer
            Get
                Return Me.pviewDecimalMin
            End Get
            Set(ByVal value As Integer)
                Me.pviewDecimalMin = value
                Me.pviewDecimalMinSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDecimalSec() As Integer
            Get
                Return Me.pviewDecimalSec
            End Get
            Set(ByVal value As Integer)
                Me.pviewDecimalSec = value
                Me.pviewDecimalSecSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDecimalRad() As Integer
            Get
                Return Me.pviewDecimalRad
            End Get
            Set(ByVal value As Integer)
                Me.pviewDecimalRad = value
                Me.pviewDecimalRadSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property viewDecimalAlt() As Integer
            Get
                Return Me.pviewDecimalAlt
            End Get
            Set(ByVal value As Integer)
                Me.pviewDecimalAlt = value
                Me.pviewDecimalAltSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Leaves the content open: there is no typed member, so during deserialization XmlAnyElement
    ''' collects every child element into Any. On serialization it writes each XmlElement in the
    ''' array back out, so unknown data survives a load and save.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.SerializableAttribute(), _
   System.Xml.Serialization.XmlType(TypeName:="extensionsType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class extensionsType

        '''<remarks/>
        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public Any As System.Xml.XmlElement()
    End Class

#Region "linkTypeCollection"
    ''' <summary>
    ''' Typed wrapper over ArrayList for linkType items. The underlying list still stores Object, so
    ''' the element type is enforced only when calls go through the members declared here.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Appends obj and hands back the same reference, so a caller can add and configure an item
        ''' in one expression. Nothing is accepted and stored as a null entry.
        ''' </summary>
        Public Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Creates a linkType with all fields Nothing, appends it through the typed Add, and
        ''' returns it for the caller to fill in.
        ''' </summary>
        Public Function Add() As linkType
            Return Me.Add(New linkType)
        End Function

        ''' <summary>
        ''' index must be between 0 and Count inclusive, otherwise ArrayList throws
        ''' ArgumentOutOfRangeException. Inserting at Count appends.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' Removes the first entry equal to obj. linkType does not override Equals, so matching is
        ''' by reference: a different instance with equal fields stays in the list. A missing item
        ''' is ignored.
        ''' </summary>
        Public Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' Overloads the default indexer, so list(i) yields a linkType without a cast at the call
        ''' site.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As linkType
            Get
                ' CType throws InvalidCastException when an entry added through an ArrayList or
                ' IList reference is not a linkType. A null entry converts to Nothing.
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal Value As linkType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class
#End Region

#Region "person"
    ''' <summary>
    ''' Describes a person as a name string plus email and link children that use the create-on-read
    ''' getters. Reading person.email.id on a fresh instance returns Nothing without throwing, but
    ''' leaves an email element to be written.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlType(TypeName:="personType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class personType
        Inherits Object

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pname As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="email", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(emailType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pemail As emailType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(linkType), Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public plink As linkType

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property email() As emailType
            Get
                If (Me.pemail Is Nothing) Then
                    Me.pemail = New emailType()
                End If
                Return Me.pemail
            End Get
            Set(ByVal value As emailType)
                Me.pemail = value
            End Set
        End Property

        ''' <summary>
        ''' Like email, the first read stores a new linkType whose href, text and type are all
        ''' Nothing. It is then written as a link element with no attributes or children.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property link() As linkType
            Get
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
#End Region

    ''' <summary>
    ''' Two string elements, map and iex, written as qualified children. Each is omitted when
    ''' Nothing, and these members do not check the text they hold.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.SerializableAttribute(), _
   System.Xml.Serialization.XmlType(TypeName:="initDirType", [Namespace]:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class initDirType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="map", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pmap As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="iex", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public piex As System.String

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property map() As String
            Get
                Return Me.pmap
            End Get
            Set(ByVal value As String)
                Me.pmap = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property iex() As String
            Get
                Return Me.piex
            End Get
            Set(ByVal value As String)
                Me.piex = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Maps an author attribute plus year and license elements. year is declared with the schema
    ''' type gYear and license with anyURI, but both are held as String, so the value is carried as
    ''' text in whatever form the caller supplies.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
   System.SerializableAttribute(), _
   System.Xml.Serialization.XmlType(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class copyrightType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="author", DataType:="string")> _
        Public pauthor As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public pyear As System.String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public plicense As System.String

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal value As String)
                Me.pauthor = value
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the raw year text; no numeric conversion happens here.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set(ByVal value As String)
                Me.pyear = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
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
    ''' Holds one optional string as a qualified child element. When the field is Nothing, the maps
    ''' element is written with no content.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlType(TypeName:="mapType", [Namespace]:="http://www.belrifen.it/xsd/preferences/1/1")> _
    Public Class mapType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="altMapImageDir", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        Public paltMapImageDir As System.String

        ''' <summary>
        ''' Unlike the object-valued getters in preferencesType, this one returns Nothing when the
        ''' element was absent. Callers must handle a null directory.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property altMapImageDir As String

            Get

                Return Me.paltMapImageDir

            End Get

            Set(ByVal value As String)

                Me.paltMapImageDir = value

            End Set

        End Property

    End Class

End Namespace
