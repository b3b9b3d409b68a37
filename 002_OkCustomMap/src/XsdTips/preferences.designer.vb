Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace XsdTips
Module Declarations
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/tips/1/1"
End Module

<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class tipTypeCollection
    Inherits System.Collections.ArrayList

    Public Overloads Function Add(ByVal obj As tipType) As tipType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Overloads Function Add() As tipType
        Return Me.Add(New tipType)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As tipType)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As tipType)
        MyBase.Remove(obj)
    End Sub

    Default Overloads Property Item(ByVal index As Integer) As tipType
        Get
            Return CType(MyBase.Item(index), tipType)
        End Get
        Set(ByVal value As tipType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList

    Public Overloads Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Overloads Function Add() As linkType
        Return Me.Add(New linkType)
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub

    Default Overloads Property Item(ByVal index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlType("personType", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class personType

#Region "Private data"
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As Global.System.String

    <System.Xml.Serialization.XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pemail As emailType

    <System.Xml.Serialization.XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plink As linkType
#End Region

#Region "Public Properties"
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
                Me.pemail = New emailType
            End If
            Return Me.pemail
        End Get
        Set(ByVal value As emailType)
            Me.pemail = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property link() As linkType
        Get
            If (Me.plink Is Nothing) Then
                Me.plink = New linkType
            End If
            Return Me.plink
        End Get
        Set(ByVal value As linkType)
            Me.plink = value
        End Set
    End Property
#End Region

End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlType("tipType", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class tipType

#Region "Private data"
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdesc As Global.System.String
#End Region

#Region "Public Properties"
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
#End Region

End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlType("tipsType", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class tipsType

#Region "Private data"
    <System.Xml.Serialization.XmlAttribute(AttributeName:="version", DataType:="string"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pversion As String

    <System.Xml.Serialization.XmlAttribute(AttributeName:="creator", DataType:="string"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcreator As Global.System.String

    <System.Xml.Serialization.XmlElement(GetType(metadataType), ElementName:="metadata", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType

    <System.Xml.Serialization.XmlElement(GetType(tipType), ElementName:="tip", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptipCollection As tipTypeCollection

    <System.Xml.Serialization.XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType
#End Region

#Region "Public properties"
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property version() As Global.System.String
        Get
            Return Me.pversion
        End Get
        Set(ByVal value As Global.System.String)
            Me.pversion = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property creator() As Global.System.String
        Get
            Return Me.pcreator
        End Get
        Set(ByVal value As Global.System.String)
            Me.pcreator = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property metadata() As metadataType
        Get
            If (Me.pmetadata Is Nothing) Then
                Me.pmetadata = New metadataType
            End If
            Return Me.pmetadata
        End Get
        Set(ByVal value As metadataType)
            Me.pmetadata = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property tipCollection() As tipTypeCollection
        Get
            If (Me.ptipCollection Is Nothing) Then
                Me.ptipCollection = New tipTypeCollection
            End If
            Return Me.ptipCollection
        End Get
        Set(ByVal value As tipTypeCollection)
            Me.ptipCollection = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As extensionsType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As extensionsType)
            Me.pextensions = value
        End Set
    End Property
#End Region

End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlType("linkType", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkType

#Region "Private data"
    <System.Xml.Serialization.XmlAttribute(AttributeName:="href", DataType:="anyURI"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public phref As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptext As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptype As Global.System.String
#End Region

#Region "Public Properties"
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property href() As Global.System.String
        Get
            Return Me.phref
        End Get
        Set(ByVal value As Global.System.String)
            Me.phref = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property text() As Global.System.String
        Get
            Return Me.ptext
        End Get
        Set(ByVal value As Global.System.String)
            Me.ptext = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property type() As Global.System.String
        Get
            Return Me.ptype
        End Get
        Set(ByVal value As Global.System.String)
            Me.ptype = value
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType("emailType", Namespace:="http://www.belrifen.it/xsd/tips/1/1")> _
Public Class emailType

#Region "Private data"
    <System.Xml.Serialization.XmlAttribute(AttributeName:="id", DataType:="string"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pid As Global.System.String

    <System.Xml.Serialization.XmlAttribute(AttributeName:="domain", DataType:="string"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdomain As Global.System.String
#End Region

#Region "Public Properties"
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property id() As Global.System.String
        Get
            Return Me.pid
        End Get
        Set(ByVal value As Global.System.String)
            Me.pid = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property domain() As Global.System.String
        Get
            Return Me.pdomain
        End Get
        Set(ByVal value As Global.System.String)
            Me.pdomain = value
        End Set
    End Property
#End Region

End Class

<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType("copyrightType", Namespace:="http://www.belrifen.it/xsd/tips/1/1")> _
Public Class copyrightType

#Region "Private data"
    <System.Xml.Serialization.XmlAttribute(AttributeName:="author", DataType:="string"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pyear As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plicense As Global.System.String
#End Region

#Region "Public Properties"
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property author() As Global.System.String
        Get
            Return Me.pauthor
        End Get
        Set(ByVal value As Global.System.String)
            Me.pauthor = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property year() As Global.System.String
        Get
            Return Me.pyear
        End Get
        Set(ByVal value As Global.System.String)
            Me.pyear = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property license() As Global.System.String
        Get
            Return Me.plicense
        End Get
        Set(ByVal value As Global.System.String)
            Me.plicense = value
        End Set
    End Property
#End Region

End Class

<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType("extensionsType", Namespace:="http://www.belrifen.it/xsd/tips/1/1")> _
Public Class extensionsType

#Region "Private data"
    <System.Xml.Serialization.XmlAnyElement()> _
    Public Any() As System.Xml.XmlElement
#End Region

End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlType("metadataType", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class metadataType

#Region "Private data"
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As Global.System.String

    <System.Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdesc As Global.System.String

    <System.Xml.Serialization.XmlElement(GetType(personType), ElementName:="author", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As personType

    <System.Xml.Serialization.XmlElement(GetType(copyrightType), ElementName:="copyright", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType

    <System.Xml.Serialization.XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection

    <System.Xml.Serialization.XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptime As Global.System.DateTime = Global.System.DateTime.Now

    <System.Xml.Serialization.XmlIgnore(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Global.System.Boolean

    <System.Xml.Serialization.XmlElement(ElementName:="keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pkeywords As Global.System.String

    <System.Xml.Serialization.XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/tips/1/1"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType
#End Region

#Region "Public properties"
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
    Public Property author() As personType
        Get
            If (Me.pauthor Is Nothing) Then
                Me.pauthor = New personType
            End If
            Return Me.pauthor
        End Get
        Set(ByVal value As personType)
            Me.pauthor = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property copyright() As copyrightType
        Get
            If (Me.pcopyright Is Nothing) Then
                Me.pcopyright = New copyrightType
            End If
            Return Me.pcopyright
        End Get
        Set(ByVal value As copyrightType)
            Me.pcopyright = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal value As linkTypeCollection)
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
            Me.ptimeSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property timeUtc() As Global.System.DateTime
        Get
            Return Me.ptime.ToUniversalTime
        End Get
        Set(ByVal Value As System.DateTime)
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
    Public Property extensions() As extensionsType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As extensionsType)
            Me.pextensions = value
        End Set
    End Property
#End Region

End Class

<System.Serializable(), _
 System.Xml.Serialization.XmlRoot("tips", Namespace:="http://www.belrifen.it/xsd/tips/1/1", IsNullable:=False)> _
Public Class tips
    Inherits tipsType
End Class
End Namespace
