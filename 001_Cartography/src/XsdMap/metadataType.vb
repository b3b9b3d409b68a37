Option Explicit
Option Strict

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace XsdMap

#Region " metadataType "

<XmlType(TypeName:="metadataType", Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
    Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class metadataType
    <XmlElement(ElementName:="name", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pname As String
    <XmlElement(ElementName:="desc", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pdesc As String
    ''' <summary>
    ''' Reference-typed child elements such as this one are left out of the output while they are
    ''' Nothing, because IsNullable is False. They appear once assigned, or once their property
    ''' getter has been read.
    ''' </summary>
    <XmlElement(Type:=GetType(personType), ElementName:="author", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pauthor As personType
    <XmlElement(Type:=GetType(copyrightType), ElementName:="copyright", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType
    ''' <summary>
    ''' Each linkType in the collection is written as its own link element directly under metadata.
    ''' </summary>
    <XmlElement(Type:=GetType(linkType), ElementName:="link", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection
    <XmlElement(ElementName:="time", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptime As DateTime
    ''' <summary>
    ''' Presence flag for ptime: the serializer writes time only when this is True, and sets it when
    ''' a time element is read. The constructor leaves it False.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Boolean
    <XmlElement(ElementName:="keywords", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pkeywords As String
    <XmlElement(Type:=GetType(boundsType), ElementName:="bounds", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pbounds As boundsType
    <XmlElement(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <XmlIgnore()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal Value As String)
            Me.pdesc = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading this getter on a fresh instance creates an empty personType, which from then on is
    ''' written as an empty author element. To check only whether an author is present, test pauthor
    ''' for Nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property author() As personType
        Get
            If pauthor Is Nothing Then
                pauthor = New personType()
            End If
            Return Me.pauthor
        End Get
        Set(ByVal Value As personType)
            Me.pauthor = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property copyright() As copyrightType
        Get
            If pcopyright Is Nothing Then
                pcopyright = New copyrightType()
            End If
            Return Me.pcopyright
        End Get
        Set(ByVal Value As copyrightType)
            Me.pcopyright = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            If Me.plinkCollection Is Nothing Then
                Me.plinkCollection = New linkTypeCollection()
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal Value As linkTypeCollection)
            Me.plinkCollection = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns ptime whether or not ptimeSpecified is set. On an instance without a time element,
    ''' it yields the moment the constructor ran.
    ''' </summary>
    <XmlIgnore()> _
    Public Property time() As DateTime
        Get
            Return Me.ptime
        End Get
        Set(ByVal Value As DateTime)
            Me.ptime = Value
            Me.ptimeSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' Converts on each access. For example, on a machine at UTC+2, setting a UTC value of 10:00
    ''' stores 12:00 local in ptime, and reading gives back 10:00. A value whose Kind is Unspecified
    ''' is treated as UTC by the setter.
    ''' </summary>
    <XmlIgnore()> _
    Public Property timeUtc() As DateTime
        Get
            Return Me.ptime.ToUniversalTime()
        End Get
        Set(ByVal Value As DateTime)
            Me.ptime = Value.ToLocalTime()
            Me.ptimeSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property keywords() As String
        Get
            Return Me.pkeywords
        End Get
        Set(ByVal Value As String)
            Me.pkeywords = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property bounds() As boundsType
        Get
            If pbounds Is Nothing Then
                pbounds = New boundsType()
            End If
            Return Me.pbounds
        End Get
        Set(ByVal Value As boundsType)
            Me.pbounds = Value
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

    ''' <summary>
    ''' Seeds ptime with the current local time without setting ptimeSpecified. The timestamp is
    ''' therefore serialized only after time or timeUtc is assigned, or after a read document
    ''' supplies one.
    ''' </summary>
    Public Sub New()
        ptime = DateTime.Now
    End Sub
End Class

#End Region

End Namespace
