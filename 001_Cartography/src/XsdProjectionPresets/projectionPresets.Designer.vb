Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdProjectionPresets
    Public Module Declarations
        ''' <summary>
        ''' The attribute version of this xsd library is defined here
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/projectionPresets/1/1"
    End Module

    '''<remarks/>
    <System.Serializable(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits System.Collections.ArrayList
        Public Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Function Add() As linkType
            Return Add(New linkType)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        Public Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As linkType
            Get
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal Value As linkType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class projectionPresetTypeCollection
        Inherits System.Collections.ArrayList

        Public Function Add(ByVal obj As projectionPresetType) As projectionPresetType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Function Add() As projectionPresetType
            Return Add(New projectionPresetType)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal obj As projectionPresetType)
            MyBase.Insert(index, obj)
        End Sub

        Public Sub Remove(ByVal obj As projectionPresetType)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As projectionPresetType
            Get
                Return CType(MyBase.Item(index), projectionPresetType)
            End Get
            Set(ByVal Value As projectionPresetType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
        XmlType(TypeName:="personType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class personType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(emailType), ElementName:="email", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pemail As emailType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public plink As linkType

        '''<remarks/>
        <XmlIgnore()>
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                Me.pname = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property email() As emailType
            Get
                If Me.pemail Is Nothing Then Me.pemail = New emailType
                Return Me.pemail
            End Get
            Set(ByVal Value As emailType)
                Me.pemail = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property link() As linkType
            Get
                If Me.plink Is Nothing Then Me.plink = New linkType
                Return Me.plink
            End Get
            Set(ByVal Value As linkType)
                Me.plink = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="linkType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class linkType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="href", DataType:="anyURI")> _
        Public phref As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public ptext As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public ptype As String

        '''<remarks/>
        <XmlIgnore()>
        Public Property href() As String
            Get
                Return Me.phref
            End Get
            Set(ByVal Value As String)
                Me.phref = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property text() As String
            Get
                Return Me.ptext
            End Get
            Set(ByVal Value As String)
                Me.ptext = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property type() As String
            Get
                Return Me.ptype
            End Get
            Set(ByVal Value As String)
                Me.ptype = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     XmlType(TypeName:="emailType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class emailType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="id", DataType:="string")> _
        Public pid As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="domain", DataType:="string")> _
        Public pdomain As String

        '''<remarks/>
        <XmlIgnore()>
        Public Property id() As String
            Get
                Return Me.pid
            End Get
            Set(ByVal Value As String)
                Me.pid = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property domain() As String
            Get
                Return Me.pdomain
            End Get
            Set(ByVal Value As String)
                Me.pdomain = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class copyrightType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="author", DataType:="string")> _
        Public pauthor As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pyear As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public plicense As String

        '''<remarks/>
        <XmlIgnore()>
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal Value As String)
                Me.pauthor = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set(ByVal Value As String)
                Me.pyear = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property license() As String
            Get
                Return Me.plicense
            End Get
            Set(ByVal Value As String)
                Me.plicense = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="projectionPresetType", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
    Public Class projectionPresetType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="flagEnabled", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pflagEnabled As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pflagEnabledSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="category", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pcategory As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="datum", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pdatum As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(projectionType), ElementName:="projection", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projectionPresets/1/1")> _
        Public pprojection As projectionType

        '''<remarks/>
        <XmlIgnore()>
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                Me.pname = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property flagEnabled() As Boolean
            Get
                Return Me.pflagEnabled
            End Get
            Set(ByVal Value As Boolean)
                Me.pflagEnabled = Value
                Me.pflagEnabledSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property category() As String
            Get
                Return Me.pcategory
            End Get
            Set(ByVal Value As String)
                Me.pcategory = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property datum() As String
            Get
                Return Me.pdatum
            End Get
            Set(ByVal Value As String)
                Me.pdatum = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property projection() As projectionType
            Get
                If Me.pprojection Is Nothing Then Me.pprojection = New projectionType
                Return Me.pprojection
            End Get
            Set(ByVal Value As projectionType)
                Me.pprojection = Value
            End Set
        End Property
    End Class
End Namespace
