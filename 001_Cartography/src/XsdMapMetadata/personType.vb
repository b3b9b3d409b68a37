' A person record with name, email and link elements, mapped to XML in the schema namespace.
' XmlSerializer reads and writes the public p-prefixed fields. The same-named properties are
' marked XmlIgnore and act as the code-facing accessors. The email and link getters create an
' empty object when none is set, so reading them makes that element appear on the next
' serialization.
Imports System.ComponentModel

Imports System.Xml
Imports System.Xml.Serialization

Namespace XsdMapMetadata

    <Serializable(), _
    XmlType(TypeName:="personType", _
    Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class personType

        ''' <summary>
        ''' With IsNullable False, a Nothing field is left out of the XML rather than written as a
        ''' nil element.
        ''' </summary>
        <XmlElement(ElementName:="name", _
          Form:=Xml.Schema.XmlSchemaForm.Qualified, _
          DataType:="string", _
          Namespace:="http://www.belrifen.it/xsd/map/1/1", _
          IsNullable:=False), _
          EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pname As String

        <XmlElement(GetType(emailType), _
          ElementName:="email", _
          Form:=Xml.Schema.XmlSchemaForm.Qualified, _
          Namespace:="http://www.belrifen.it/xsd/map/1/1", _
          IsNullable:=False), _
          EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public pemail As emailType

        <XmlElement(GetType(linkType), _
          ElementName:="link", _
          Form:=Xml.Schema.XmlSchemaForm.Qualified, _
          Namespace:="http://www.belrifen.it/xsd/map/1/1", _
          IsNullable:=False), _
          EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public plink As linkType

        ''' <summary>
        ''' XmlIgnore stops the property from being serialized a second time next to its backing
        ''' field.
        ''' </summary>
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
        Public Property email() As emailType
            Get
                ' Reading email on a fresh record creates an empty emailType and keeps it, so
                ' callers never get Nothing back.
                If pemail Is Nothing Then
                    pemail = New emailType()
                End If
                Return pemail
            End Get
            Set(ByVal Value As emailType)
                pemail = Value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property link() As linkType
            Get
                ' Like email, link is created on first read; assigning Nothing through the setter
                ' clears it again.
                If plink Is Nothing Then
                    plink = New linkType()
                End If
                Return plink
            End Get
            Set(ByVal Value As linkType)
                plink = Value
            End Set
        End Property

    End Class

End Namespace
