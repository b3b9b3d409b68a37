Imports System.ComponentModel

Imports System.Xml
Imports System.Xml.Serialization

Namespace XsdMap

    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced), XmlType(TypeName:="personType", Namespace:="http://www.belrifen.it/xsd/map/1/1")> _
    Public Class personType
        <XmlElement(ElementName:="name", Namespace:="http://www.belrifen.it/xsd/map/1/1", Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pname As String
        <XmlElement(GetType(emailType), ElementName:="email", Namespace:="http://www.belrifen.it/xsd/map/1/1", Form:=Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public pemail As emailType
        <XmlElement(GetType(linkType), ElementName:="link", Namespace:="http://www.belrifen.it/xsd/map/1/1", Form:=Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False), EditorBrowsable(EditorBrowsableState.Advanced)> Public plink As linkType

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
                If pemail Is Nothing Then
                    pemail = New emailType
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
                If plink Is Nothing Then
                    plink = New linkType
                End If
                Return plink
            End Get
            Set(ByVal Value As linkType)
                plink = Value
            End Set
        End Property

    End Class

    <Serializable(), XmlRoot(ElementName:="map", Namespace:="http://www.belrifen.it/xsd/map/1/1", IsNullable:=False)> _
    Public Class map
        Inherits Global.Cartography.XsdMap.mapType

    End Class

End Namespace
