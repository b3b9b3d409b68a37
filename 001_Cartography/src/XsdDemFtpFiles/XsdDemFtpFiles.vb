' Maps a document that lists files on a host onto classes that XmlSerializer can read and write.
' The root class demFtpFiles carries version and creator attributes, an optional metadata block,
' the host name, repeated demFtpFile entries and an extensions block of arbitrary elements. All
' values live in public fields whose attributes set element names, the namespace and the XML data
' types. The XmlIgnore properties are code-side wrappers, and their getters lazily create child
' objects and collections, so a read can add elements to later output. Two ArrayList subclasses
' give typed access to the repeated link and demFtpFile items.
Option Strict On
Option Explicit On
Imports System.ComponentModel

Namespace XsdDemFtpFiles
''' <summary>
'''Schema version
''' </summary>
Public Module Declarations
    ''' <summary>
    ''' Matches the namespace string in every serialization attribute in this file.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.mapschemas.example/xsd/demFtpFiles/1/1"
End Module


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Typed wrapper over ArrayList. Returning obj lets a caller add and keep a reference in one
    ''' step. The base Add(Object) and AddRange stay callable, so the list can end up holding other
    ''' types.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function


    ''' <summary>
    ''' Creates an empty linkType, appends it through the typed Add and returns it, so the caller
    ''' fills in the new item in place.
    ''' </summary>
    Public Overloads Function Add() As linkType
        Return Me.Add(New linkType)
    End Function


    ''' <summary>
    ''' The index may range from 0 to Count inclusive. ArrayList throws ArgumentOutOfRangeException
    ''' outside that range.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub


    ''' <summary>
    ''' Removes only the first match. linkType has no Equals override, so matching is by reference.
    ''' A missing item is ignored without error.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub

    ''' <summary>
    ''' Shadows the untyped indexer. The cast throws InvalidCastException if the slot holds
    ''' something other than a linkType. An index outside 0 to Count-1 throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal Value As linkType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class demFtpFileTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed-wrapper pattern as linkTypeCollection, holding the entries that demFtpFilesType
    ''' writes as repeated demFtpFile elements.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As demFtpFileType) As demFtpFileType
        MyBase.Add(obj)
        Return obj
    End Function


    Public Overloads Function Add() As demFtpFileType
        Return Me.Add(New demFtpFileType)
    End Function


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As demFtpFileType)
        MyBase.Insert(index, obj)
    End Sub


    ''' <summary>
    ''' demFtpFileType has no Equals override, so only the exact instance passed in is removed.
    ''' Nothing happens if it is absent.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As demFtpFileType)
        MyBase.Remove(obj)
    End Sub

    ''' <summary>
    ''' Reading a slot that holds a non-demFtpFileType throws InvalidCastException at the cast.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As demFtpFileType
        Get
            Return CType(MyBase.Item(index), demFtpFileType)
        End Get
        Set(ByVal Value As demFtpFileType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class

''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class personType

    ''' <summary>
    ''' Element names and the namespace come from these attributes, not from the field names. A
    ''' Nothing field produces no element.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pname As String
    ''' <summary>
    ''' Written as a child email element whose parts are attributes, as defined in emailType.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="email", Type:=GetType(emailType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pemail As emailType
    <Xml.Serialization.XmlElementAttribute(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plink As linkType

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property email() As emailType
        Get
            ' Lazy creation: reading email once stores an empty emailType, and the next write then
            ' emits an email element with no attributes.
            If (Me.pemail Is Nothing) Then
                Me.pemail = New emailType
            End If
            Return Me.pemail
        End Get
        Set(ByVal Value As emailType)
            Me.pemail = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property link() As linkType
        Get
            ' The same lazy creation applies to link. An empty link written out has no href
            ' attribute, because the serializer skips attributes whose value is Nothing.
            If (Me.plink Is Nothing) Then
                Me.plink = New linkType
            End If
            Return Me.plink
        End Get
        Set(ByVal Value As linkType)
            Me.plink = Value
        End Set
    End Property

End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkType

    ''' <summary>
    ''' href is an attribute of the link element, not a child element. The serializer maps anyURI to
    ''' String, so the text is stored as given and this class does no URI parsing.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="href", DataType:="anyURI"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public phref As String
    ''' <summary>
    ''' text and type are child elements. Either one is left out when its field is Nothing.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="text", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptext As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="type", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptype As String

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property href() As String
        Get
            Return Me.phref
        End Get
        Set(ByVal Value As String)
            Me.phref = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property text() As String
        Get
            Return Me.ptext
        End Get
        Set(ByVal Value As String)
            Me.ptext = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set(ByVal Value As String)
            Me.ptype = Value
        End Set
    End Property

End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="demFtpFilesType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class demFtpFilesType

    ''' <summary>
    ''' version and creator are written as attributes of the root element, ahead of any child
    ''' elements.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pversion As String
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="creator", DataType:="string"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pcreator As String
    ''' <summary>
    ''' Holds the optional metadata child. The metadata property creates one on first read.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="metadata", Type:=GetType(metadataType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType
    <Xml.Serialization.XmlElementAttribute(ElementName:="host", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public phost As String
    ''' <summary>
    ''' Each item in the collection becomes its own demFtpFile element directly under the root, with
    ''' no wrapper. When reading, each one is appended in document order.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="demFtpFile", Type:=GetType(demFtpFileType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdemFtpFileCollection As demFtpFileTypeCollection
    ''' <summary>
    ''' Holds the optional extensions child, whose content the serializer passes through untouched.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property version() As String
        Get
            Return Me.pversion
        End Get
        Set(ByVal Value As String)
            Me.pversion = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property creator() As String
        Get
            Return Me.pcreator
        End Get
        Set(ByVal Value As String)
            Me.pcreator = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
        Get
            ' A metadataType created here seeds its time with Now, but its time element still
            ' stays unwritten until its Specified flag is set.
            If (Me.pmetadata Is Nothing) Then
                Me.pmetadata = New metadataType
            End If
            Return Me.pmetadata
        End Get
        Set(ByVal Value As metadataType)
            Me.pmetadata = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property host() As String
        Get
            Return Me.phost
        End Get
        Set(ByVal Value As String)
            Me.phost = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property demFtpFileCollection() As demFtpFileTypeCollection
        Get
            ' Returning a created empty collection lets callers write demFtpFileCollection.Add()
            ' directly. An empty collection writes no demFtpFile elements.
            If (Me.pdemFtpFileCollection Is Nothing) Then
                Me.pdemFtpFileCollection = New demFtpFileTypeCollection
            End If
            Return Me.pdemFtpFileCollection
        End Get
        Set(ByVal Value As demFtpFileTypeCollection)
            Me.pdemFtpFileCollection = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            ' Reading extensions creates an empty block, which is then written as an empty
            ' extensions element.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property

End Class

''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class emailType

    ''' <summary>
    ''' The address is held as two separate attribute parts. This class never joins or checks them.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="id", DataType:="string"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pid As String
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="domain", DataType:="string"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdomain As String

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property id() As String
        Get
            Return Me.pid
        End Get
        Set(ByVal Value As String)
            Me.pid = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property domain() As String
        Get
            Return Me.pdomain
        End Get
        Set(ByVal Value As String)
            Me.pdomain = Value
        End Set
    End Property

End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="demFtpFileType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class demFtpFileType

    ''' <summary>
    ''' path, fileName and size are written as three sibling child elements of each demFtpFile
    ''' entry.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="path", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ppath As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="fileName", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pfileName As String
    ''' <summary>
    ''' The serializer maps the integer data type to String, so size stays as text. No numeric
    ''' parsing or range check happens in this class, so very large values do not overflow here.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="size", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="integer", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public psize As String

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property path() As String
        Get
            Return Me.ppath
        End Get
        Set(ByVal Value As String)
            Me.ppath = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property fileName() As String
        Get
            Return Me.pfileName
        End Get
        Set(ByVal Value As String)
            Me.pfileName = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property size() As String
        Get
            Return Me.psize
        End Get
        Set(ByVal Value As String)
            Me.psize = Value
        End Set
    End Property

End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class copyrightType

    ''' <summary>
    ''' author is an attribute here, not a child element. year and license are child elements.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="author", DataType:="string"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pauthor As String
    ''' <summary>
    ''' gYear also maps to String, so the year is stored and written exactly as assigned.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="year", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pyear As String
    ''' <summary>
    ''' anyURI maps to String, so the license text is not validated here.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="license", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plicense As String

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As String
        Get
            Return Me.pauthor
        End Get
        Set(ByVal Value As String)
            Me.pauthor = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property year() As String
        Get
            Return Me.pyear
        End Get
        Set(ByVal Value As String)
            Me.pyear = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property license() As String
        Get
            Return Me.plicense
        End Get
        Set(ByVal Value As String)
            Me.plicense = Value
        End Set
    End Property

End Class

''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class extensionsType

    ''' <summary>
    ''' XmlAnyElement gathers every child element of extensions into this array on read and writes
    ''' them back unchanged. When the array is Nothing, the element is written empty.
    ''' </summary>
    <Xml.Serialization.XmlAnyElementAttribute()> _
    Public [Any]() As Xml.XmlElement

End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class metadataType

    ''' <summary>
    ''' Same layout and behaviour as the metadata record in the datums file, but bound to this
    ''' schema's namespace, so the serializer treats the two as separate types.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pname As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="desc", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdesc As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="author", Type:=GetType(personType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pauthor As personType
    <Xml.Serialization.XmlElementAttribute(ElementName:="copyright", Type:=GetType(copyrightType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType
    ''' <summary>
    ''' The link items are written as repeated link elements directly inside metadata.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection
    <Xml.Serialization.XmlElementAttribute(ElementName:="time", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptime As DateTime
    ''' <summary>
    ''' Controls, by the serializer's Specified-suffix convention, whether ptime is written. It is
    ''' set True after reading when a time element was present.
    ''' </summary>
    <Xml.Serialization.XmlIgnoreAttribute(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Boolean
    <Xml.Serialization.XmlElementAttribute(ElementName:="keywords", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pkeywords As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal Value As String)
            Me.pdesc = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As personType
        Get
            ' Lazy creation: a first read stores an empty personType, which is then written as an
            ' author element.
            If (Me.pauthor Is Nothing) Then
                Me.pauthor = New personType
            End If
            Return Me.pauthor
        End Get
        Set(ByVal Value As personType)
            Me.pauthor = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property copyright() As copyrightType
        Get
            If (Me.pcopyright Is Nothing) Then
                Me.pcopyright = New copyrightType
            End If
            Return Me.pcopyright
        End Get
        Set(ByVal Value As copyrightType)
            Me.pcopyright = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            ' Reading linkCollection creates an empty collection. That writes no link elements,
            ' unlike the other lazy getters, which add an element.
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal Value As linkTypeCollection)
            Me.plinkCollection = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property time() As DateTime
        Get
            Return Me.ptime
        End Get
        Set(ByVal Value As DateTime)
            Me.ptime = Value
            ' Without this flag the assigned time would be left out of the output.
            Me.ptimeSpecified = True
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As DateTime
        Get
            ' ToUniversalTime treats a Local or Unspecified stored value as local time.
            Return Me.ptime.ToUniversalTime
        End Get
        Set(ByVal Value As DateTime)
            ' Stored as local time. On a machine at UTC-5, a Utc input of 15:00 is stored as
            ' 10:00, and timeUtc returns 15:00. ToLocalTime treats an Unspecified input as UTC.
            Me.ptime = Value.ToLocalTime
            Me.ptimeSpecified = True
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property keywords() As String
        Get
            Return Me.pkeywords
        End Get
        Set(ByVal Value As String)
            Me.pkeywords = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Starts with the current local time but leaves ptimeSpecified False. A new record
        ' therefore writes no time element until time or timeUtc is set.
        Me.ptime = System.DateTime.Now
    End Sub
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="demFtpFiles", Namespace:="http://www.mapschemas.example/xsd/demFtpFiles/1/1", IsNullable:=False)> _
Public Class demFtpFiles
    Inherits demFtpFilesType

    ''' <summary>
    ''' Adds only the XmlRoot mapping, so the serializer treats this class as the demFtpFiles
    ''' document element with the namespace of the other types.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace
