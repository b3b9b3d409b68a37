' Defines an XmlSerializer-mapped metadata record and the class used as the root element of a
' datums document. Each XML value lives in a public field, and that field's attributes fix the
' element name, namespace and XML data type. The serializer reads and writes only these fields;
' the matching properties are marked XmlIgnore and exist for code. Getters for child objects
' create an empty instance on first read, so callers can set nested values without null checks.
' The time element is written only when its Specified flag is true, and the time setters raise
' that flag.
Option Strict On
Option Explicit On
Imports System.ComponentModel

Namespace XsdDatums

''' <remarks/>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class metadataType

    ''' <summary>
    ''' The serializer maps this field, not the name property. IsNullable False means a Nothing
    ''' value is left out of the output entirely rather than written as a nil element.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pname As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="desc", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdesc As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="author", Type:=GetType(personType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pauthor As personType
    <Xml.Serialization.XmlElementAttribute(ElementName:="copyright", Type:=GetType(copyrightType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType
    ''' <summary>
    ''' XmlElement on a collection, rather than XmlArray, writes each link as its own repeated link
    ''' element with no wrapper. On reading, every link element is appended to this collection.
    ''' </summary>
    <Xml.Serialization.XmlElementAttribute(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection
    <Xml.Serialization.XmlElementAttribute(ElementName:="time", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptime As DateTime
    ''' <summary>
    ''' Follows the serializer's Specified-suffix convention for ptime. When False, the time element
    ''' is omitted on write. After reading, it is True only if a time element was present. Assigning
    ''' ptime directly leaves it unchanged.
    ''' </summary>
    <Xml.Serialization.XmlIgnoreAttribute(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Boolean
    <Xml.Serialization.XmlElementAttribute(ElementName:="keywords", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pkeywords As String
    <Xml.Serialization.XmlElementAttribute(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/datums/1/1"), _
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
            ' The first read stores a new empty personType. Merely reading author therefore makes
            ' the next write emit an author element.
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
            ' Raising the flag here is what makes the assigned value appear in the output.
            Me.ptimeSpecified = True
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As DateTime
        Get
            ' Converts on every read. ToUniversalTime treats a Local or Unspecified stored value
            ' as local time.
            Return Me.ptime.ToUniversalTime
        End Get
        Set(ByVal Value As DateTime)
            ' The value is stored as local time. On a machine at UTC+2, a Utc value of 10:00 is
            ' stored as 12:00, and timeUtc returns 10:00 again. ToLocalTime takes an Unspecified
            ' input as UTC.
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
        ' Seeds ptime with the current local time but leaves ptimeSpecified False. A new record
        ' therefore writes no time element until time or timeUtc is set.
        Me.ptime = System.DateTime.Now
    End Sub
End Class


''' <remarks/>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="datums", Namespace:="http://www.belrifen.it/xsd/datums/1/1", IsNullable:=False)> _
Public Class datums
    Inherits datumsType

    ''' <summary>
    ''' Adds nothing to datumsType except the XmlRoot mapping, which lets the serializer treat this
    ''' class as the document element named datums.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace
