' Maps a photo collection document for XmlSerializer. A photosType carries version and creator
' attributes, optional metadata, repeated photo elements and extensions, alongside the person,
' link, email and size types used inside it. Every XmlType and XmlElement mapping here takes its
' namespace from the single SchemaVersion constant. Each class exposes public p-prefixed fields
' that the serializer reads and writes, wrapped by XmlIgnore properties that lazily create child
' objects or set Specified flags. The two ArrayList-derived collections give typed members, so
' photo and link lists can be built without casts.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema


Namespace XsdPhotos
Public Module Declarations
    ''' <summary>
    ''' Holds the XML namespace URI that every XmlType and XmlElement in this file refers to.
    ''' Changing it moves all of them to another namespace at once, and documents written with the
    ''' old value no longer match.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/photos/1/1"

End Module


#Region " linkTypeCollection "

''' <summary>
''' Typed list of linkType built on ArrayList. The Add, Insert, Remove and Item members here hide
''' the untyped base ones when called through a linkTypeCollection reference, but through an
''' ArrayList reference any object can still be stored.
''' </summary>
<Serializable(), _
  EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection : Inherits ArrayList
    ''' <summary>
    ''' Returns the same instance it appended, so callers can keep working with it inline. Nothing
    ''' is accepted and stored like any other value.
    ''' </summary>
    Public Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Appends a new empty linkType and returns it, so for example coll.Add().href = value adds and
    ''' fills one link in a single statement.
    ''' </summary>
    Public Function Add() As linkType
        Return Add(New linkType)
    End Function
    ''' <summary>
    ''' The index must be between 0 and Count inclusive, otherwise ArrayList throws
    ''' ArgumentOutOfRangeException. Inserting at Count appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub
    ''' <summary>
    ''' Removes only the first entry that Equals the argument, and does nothing if the object is not
    ''' in the list.
    ''' </summary>
    Public Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub
    ''' <summary>
    ''' DirectCast throws InvalidCastException if the slot holds something other than a linkType or
    ''' Nothing, which can only come from items stored through the base ArrayList members.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As linkType
        Get
            Return DirectCast(MyBase.Item(index), linkType)
        End Get
        Set(ByVal value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

#End Region

#Region " photoTypeCollection "

''' <summary>
''' Same typed wrapper as linkTypeCollection, but for photoType.
''' </summary>
<Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class photoTypeCollection : Inherits ArrayList
    Public Function Add(ByVal obj As photoType) As photoType
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Creates and appends an empty photoType. The caller fills in its fields afterwards through
    ''' the returned reference.
    ''' </summary>
    Public Function Add() As photoType
        Return Add(New photoType)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal obj As photoType)
        MyBase.Insert(index, obj)
    End Sub
    Public Sub Remove(ByVal obj As photoType)
        MyBase.Remove(obj)
    End Sub
    Default Public Shadows Property Item(ByVal index As Integer) As photoType
        Get
            Return DirectCast(MyBase.Item(index), photoType)
        End Get
        Set(ByVal value As photoType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

#End Region

#Region " personType "

''' <summary>
''' Describes a person by a name plus optional email and link child elements, each left out of the
''' output while its field is Nothing.
''' </summary>
<XmlType(TypeName:="personType", Namespace:=Declarations.SchemaVersion), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class personType
    <XmlElement(ElementName:="name", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:=Declarations.SchemaVersion), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pname As String
    <XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:=Declarations.SchemaVersion), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pemail As emailType
    <XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:=Declarations.SchemaVersion), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plink As linkType

    <XmlIgnore()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates an empty emailType on first read, which then serializes as an email element with no
    ''' attributes. Check pemail directly to test whether an email was supplied.
    ''' </summary>
    <XmlIgnore()> _
    Public Property email() As emailType
        Get
            If pemail Is Nothing Then
                pemail = New emailType()
            End If
            Return Me.pemail
        End Get
        Set(ByVal Value As emailType)
            Me.pemail = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property link() As linkType
        Get
            If plink Is Nothing Then
                plink = New linkType()
            End If
            Return Me.plink
        End Get
        Set(ByVal Value As linkType)
            Me.plink = Value
        End Set
    End Property
End Class

#End Region

#Region " photosType "

''' <summary>
''' Version and creator are XML attributes and carry no namespace, while the child elements are
''' qualified with SchemaVersion.
''' </summary>
<XmlType(TypeName:="photosType", Namespace:=Declarations.SchemaVersion), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class photosType
    <XmlAttribute(AttributeName:="version", DataType:="string"), _
      EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pversion As String
    <XmlAttribute(AttributeName:="creator", DataType:="string"), _
      EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pcreator As String
    <XmlElement(GetType(metadataType), ElementName:="metadata", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:=Declarations.SchemaVersion), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType
    ''' <summary>
    ''' Each photoType in the collection is written as its own photo element directly under
    ''' photosType.
    ''' </summary>
    <XmlElement(GetType(photoType), ElementName:="photo", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:=Declarations.SchemaVersion), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pphotoCollection As photoTypeCollection
    <XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:=Declarations.SchemaVersion), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <XmlIgnore()> _
    Public Property version() As String
        Get
            Return Me.pversion
        End Get
        Set(ByVal Value As String)
            Me.pversion = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property creator() As String
        Get
            Return Me.pcreator
        End Get
        Set(ByVal Value As String)
            Me.pcreator = Value
        End Set
    End Property
    ''' <summary>
    ''' Creates metadata lazily on first read so callers can set its members directly. Doing so also
    ''' makes a metadata element appear on output, even if nothing in it was set.
    ''' </summary>
    <XmlIgnore()> _
    Public Property metadata() As metadataType
        Get
            If pmetadata Is Nothing Then
                pmetadata = New metadataType()
            End If

            Return Me.pmetadata
        End Get
        Set(ByVal Value As metadataType)
            Me.pmetadata = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property photoCollection() As photoTypeCollection
        Get
            If (Me.pphotoCollection Is Nothing) Then
                Me.pphotoCollection = New photoTypeCollection()
            End If
            Return Me.pphotoCollection
        End Get
        Set(ByVal Value As photoTypeCollection)
            Me.pphotoCollection = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property extensions() As extensionsType
        Get
            If pextensions Is Nothing Then
                pextensions = New extensionsType()
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property
End Class

#End Region

#Region " linkType "

<XmlType(TypeName:="linkType", Namespace:=Declarations.SchemaVersion), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkType
    ''' <summary>
    ''' DataType anyURI makes the serializer treat href as an XML Schema URI string. As an
    ''' attribute, it is omitted while Nothing.
    ''' </summary>
    <XmlAttribute(AttributeName:="href", DataType:="anyURI"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public phref As String
    <XmlElement(ElementName:="text", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:=Declarations.SchemaVersion), _
      EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptext As String
    <XmlElement(ElementName:="type", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:=Declarations.SchemaVersion), _
      EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptype As String

    <XmlIgnore()> _
    Public Property href() As String
        Get
            Return Me.phref
        End Get
        Set(ByVal Value As String)
            Me.phref = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property text() As String
        Get
            Return Me.ptext
        End Get
        Set(ByVal Value As String)
            Me.ptext = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set(ByVal Value As String)
            Me.ptype = Value
        End Set
    End Property
End Class

#End Region

#Region " emailType "

''' <summary>
''' Holds the address as two separate attributes, id and domain, each omitted while Nothing.
''' </summary>
<XmlType(TypeName:="emailType", Namespace:=Declarations.SchemaVersion), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class emailType
    <XmlAttribute(AttributeName:="id", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pid As String
    <XmlAttribute(AttributeName:="domain", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdomain As String

    <XmlIgnore()> _
    Public Property id() As String
        Get
            Return Me.pid
        End Get
        Set(ByVal Value As String)
            Me.pid = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property domain() As String
        Get
            Return Me.pdomain
        End Get
        Set(ByVal Value As String)
            Me.pdomain = Value
        End Set
    End Property
End Class

#End Region

#Region " sizeType "

''' <summary>
''' Width and height use Specified flags like the other integer elements. The serializer writes each
''' one only when its flag is True, and the setters below raise the flag even for 0.
''' </summary>
<XmlType(TypeName:="sizeType", Namespace:=Declarations.SchemaVersion), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class sizeType
    <XmlElement(ElementName:="width", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:=Declarations.SchemaVersion), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pwidth As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pwidthSpecified As Boolean
    <XmlElement(ElementName:="height", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:=Declarations.SchemaVersion), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pheight As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pheightSpecified As Boolean

    ''' <summary>
    ''' Returns 0 if no width was read or set; pwidthSpecified tells a real 0 apart from a missing
    ''' value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property width() As Integer
        Get
            Return Me.pwidth
        End Get
        Set(ByVal Value As Integer)
            Me.pwidth = Value
            Me.pwidthSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property height() As Integer
        Get
            Return Me.pheight
        End Get
        Set(ByVal Value As Integer)
            Me.pheight = Value
            Me.pheightSpecified = True
        End Set
    End Property
End Class

#End Region

End Namespace
