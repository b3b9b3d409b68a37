' Defines the XML-serialized form of a preferences document: metadataType carries descriptive
' metadata, and preferences is the root element built on preferencesType. XmlSerializer reads and
' writes the public p-prefixed fields. The properties of the same names are excluded with
' XmlIgnore and act as code-facing accessors over those fields. Object-typed accessors create an
' empty instance on first read. The time accessors also set the flag that decides whether the time
' element is written.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.ComponentModel


Namespace XsdPreferences

    <System.Serializable(), _
     System.Xml.Serialization.XmlType("metadataType", Namespace:="http://www.belrifen.it/xsd/preferences/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Class metadataType

#Region "Private data"
        ''' <summary>
        ''' IsNullable False means a Nothing value is left out of the output entirely instead of
        ''' being written as an xsi:nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pname As Global.System.String

        <System.Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pdesc As Global.System.String

        ''' <summary>
        ''' The nested author element is read into and written from personType, in the same
        ''' namespace as its parent.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(XsdPreferences.personType), ElementName:="author", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pauthor As XsdPreferences.personType

        <System.Xml.Serialization.XmlElement(GetType(XsdPreferences.copyrightType), ElementName:="copyright", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pcopyright As XsdPreferences.copyrightType

        ''' <summary>
        ''' Because XmlElement is applied to a collection field, each item becomes its own repeated
        ''' link element directly inside metadata, with no wrapping container element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(XsdPreferences.linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public plinkCollection As XsdPreferences.linkTypeCollection

        ''' <summary>
        ''' The field starts at the local construction time. It is still not written until
        ''' ptimeSpecified becomes True, so a new object whose time is never assigned produces no
        ''' time element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public ptime As Global.System.DateTime = Global.System.DateTime.Now

        ''' <summary>
        ''' XmlSerializer pairs this flag with ptime by its name. When writing, the flag controls
        ''' whether time is emitted. When reading, the serializer sets it to True if the element was
        ''' present. XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Global.System.Boolean

        <System.Xml.Serialization.XmlElement(ElementName:="keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pkeywords As Global.System.String

        <System.Xml.Serialization.XmlElement(GetType(XsdPreferences.extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/preferences/1/1")> _
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
        Public pextensions As XsdPreferences.extensionsType
#End Region

#Region "Public properties"
        ''' <summary>
        ''' Each property is ignored by the serializer so the same data is not emitted twice, once
        ''' through the field and once through the property.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property name() As Global.System.String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As Global.System.String)
                Me.pname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property desc() As Global.System.String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal value As Global.System.String)
                Me.pdesc = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property author() As XsdPreferences.personType
            Get
                ' Reading author on an object that has none stores a new empty personType. From
                ' then on the field is non-null, so the author element appears in the output even
                ' if nothing was filled in.
                If (Me.pauthor Is Nothing) Then
                    Me.pauthor = New XsdPreferences.personType
                End If
                Return Me.pauthor
            End Get
            Set(ByVal value As XsdPreferences.personType)
                Me.pauthor = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property copyright() As XsdPreferences.copyrightType
            Get
                If (Me.pcopyright Is Nothing) Then
                    Me.pcopyright = New XsdPreferences.copyrightType
                End If
                Return Me.pcopyright
            End Get
            Set(ByVal value As XsdPreferences.copyrightType)
                Me.pcopyright = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property linkCollection() As XsdPreferences.linkTypeCollection
            Get
                If (Me.plinkCollection Is Nothing) Then
                    Me.plinkCollection = New XsdPreferences.linkTypeCollection
                End If
                Return Me.plinkCollection
            End Get
            Set(ByVal value As XsdPreferences.linkTypeCollection)
                Me.plinkCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property time() As Global.System.DateTime
            Get
                Return Me.ptime
            End Get
            Set(ByVal value As Global.System.DateTime)
                Me.ptime = value
                ' Only assignments through this property or timeUtc mark the value as specified.
                ' Assigning ptime directly leaves the flag unchanged.
                Me.ptimeSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property timeUtc() As Global.System.DateTime
            Get
                ' The conversion follows the stored value's Kind. For example, a local 14:00 on a
                ' machine at UTC+2 is returned as 12:00 UTC.
                Return Me.ptime.ToUniversalTime
            End Get
            Set(ByVal Value As System.DateTime)
                ' The value is kept internally as local time. For example, 12:00 UTC on a machine
                ' at UTC+2 is stored as 14:00. A value whose Kind is Unspecified is treated as UTC
                ' by ToLocalTime.
                Me.ptime = Value.ToLocalTime
                Me.ptimeSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property keywords() As Global.System.String
            Get
                Return Me.pkeywords
            End Get
            Set(ByVal value As Global.System.String)
                Me.pkeywords = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property extensions() As XsdPreferences.extensionsType
            Get
                ' The same lazy creation as author applies here: any read leaves a non-null
                ' extensions element behind to be serialized.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New XsdPreferences.extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As XsdPreferences.extensionsType)
                Me.pextensions = value
            End Set
        End Property
#End Region
    End Class

    ''' <summary>
    ''' This class adds only the XmlRoot mapping, so an instance serializes as the document's
    ''' preferences root element. All of its content and members come from preferencesType.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlRoot("preferences", Namespace:="http://www.belrifen.it/xsd/preferences/1/1", IsNullable:=False)> _
    Public Class preferences
        Inherits XsdPreferences.preferencesType
    End Class
End Namespace
