' Defines route display options in a custom GPX extension namespace for XmlSerializer. Three
' Boolean flags each carry a Specified companion that the property setters raise, so only flags
' the code has set are written. An optional nested extensions element is created on first read
' through its property.
Imports System.Xml.Serialization

Namespace XsdGpxBelrifen

Module Declarations
    ''' <summary>
    ''' Holds the same namespace URI that every XmlType and XmlElement attribute in this file uses.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/gpx_belrifen/1/1"
End Module

<System.Serializable(), _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
System.Xml.Serialization.XmlType(TypeName:="rteoptionsType", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
Public Class rteoptionsType

    ''' <summary>
    ''' As in the GPX point type, XmlSerializer writes shapevis only while pshapevisSpecified is
    ''' True. A False value assigned through the property is still written, because the setter
    ''' raises the flag.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
    System.Xml.Serialization.XmlElementAttribute(ElementName:="shapevis", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public pshapevis As Boolean
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pshapevisSpecified As Boolean
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="labelvis", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plabelvis As Boolean
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plabelvisSpecified As Boolean
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
    System.Xml.Serialization.XmlElementAttribute(ElementName:="selected", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public pselected As Boolean
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pselectedSpecified As Boolean
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
    System.Xml.Serialization.XmlElementAttribute(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public pextensions As extensionsType

    ''' <summary>
    ''' VB names are case-insensitive, so pShapevis and pShapevisSpecified in the setter refer to
    ''' the same fields as pshapevis and pshapevisSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property shapevis() As Boolean
        Get
            Return pshapevis
        End Get
        Set(ByVal value As Boolean)
            pShapevis = value
            pShapevisSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property labelvis() As Boolean
        Get
            Return plabelvis
        End Get
        Set(ByVal value As Boolean)
            plabelvis = value
            plabelvisSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property selected() As Boolean
        Get
            Return pselected
        End Get
        Set(ByVal value As Boolean)
            pselected = value
            pselectedSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' Reading this property creates an empty extensionsType if none exists. That object is then
    ''' serialized as an extensions element in this file's namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            If (pextensions Is Nothing) Then
                pextensions = New extensionsType
            End If
            Return pextensions
        End Get
        Set(ByVal value As extensionsType)
            pextensions = value
        End Set
    End Property

End Class

End Namespace
