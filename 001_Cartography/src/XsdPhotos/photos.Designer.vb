Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdPhotos

    '''<remarks/>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="photoType", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
    Public Class photoType
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="filename", DataType:="string")> _
        Public pfilename As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="lat", DataType:="decimal")> _
        Public plat As Decimal

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public platSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="lon", DataType:="decimal")> _
        Public plon As Decimal

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plonSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(sizeType), ElementName:="size", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public psize As sizeType

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="title", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public ptitle As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="comment", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pcomment As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="author", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pauthor As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pkeywords As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="subject", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public psubject As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="equipMake", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pequipMake As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="equipModel", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pequipModel As String

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public ptime As Date = DateTime.Now

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="ele", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pele As Decimal

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="eleRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="byte", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public peleRef As SByte

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleRefSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="direction", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pdirection As Decimal

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdirectionSpecified As Boolean

        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="directionRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pdirectionRef As String

        <XmlIgnoreAttribute()> _
        Public Property filename() As String
            Get
                Return Me.pfilename
            End Get
            Set(ByVal Value As String)
                Me.pfilename = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property lat() As Decimal
            Get
                Return Me.plat
            End Get
            Set(ByVal Value As Decimal)
                Me.plat = Value
                Me.platSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property lon() As Decimal
            Get
                Return Me.plon
            End Get
            Set(ByVal Value As Decimal)
                Me.plon = Value
                Me.plonSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property size() As sizeType
            Get
                If Me.psize Is Nothing Then Me.psize = New sizeType
                Return Me.psize
            End Get
            Set(ByVal Value As sizeType)
                Me.psize = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property title() As String
            Get
                Return Me.ptitle
            End Get
            Set(ByVal Value As String)
                Me.ptitle = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property comment() As String
            Get
                Return Me.pcomment
            End Get
            Set(ByVal Value As String)
                Me.pcomment = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal Value As String)
                Me.pauthor = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property keywords() As String
            Get
                Return Me.pkeywords
            End Get
            Set(ByVal Value As String)
                Me.pkeywords = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property subject() As String
            Get
                Return Me.psubject
            End Get
            Set(ByVal Value As String)
                Me.psubject = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property equipMake() As String
            Get
                Return Me.pequipMake
            End Get
            Set(ByVal Value As String)
                Me.pequipMake = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property equipModel() As String
            Get
                Return Me.pequipModel
            End Get
            Set(ByVal Value As String)
                Me.pequipModel = Value
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property time() As Date
            Get
                Return Me.ptime
            End Get
            Set(ByVal Value As Date)
                Me.ptime = Value
                Me.ptimeSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property timeUtc() As Date
            Get
                Return Me.ptime.ToUniversalTime
            End Get
            Set(ByVal Value As Date)
                Me.ptime = Value.ToLocalTime
                Me.ptimeSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property ele() As Decimal
            Get
                Return Me.pele
            End Get
            Set(ByVal Value As Decimal)
                Me.pele = Value
                Me.peleSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property eleRef() As SByte
            Get
                Return Me.peleRef
            End Get
            Set(ByVal Value As SByte)
                Me.peleRef = Value
                Me.peleRefSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property direction() As Decimal
            Get
                Return Me.pdirection
            End Get
            Set(ByVal Value As Decimal)
                Me.pdirection = Value
                Me.pdirectionSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property directionRef() As String
            Get
                Return Me.pdirectionRef
            End Get
            Set(ByVal Value As String)
                Me.pdirectionRef = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
     XmlType(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class copyrightType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="author", DataType:="string")> _
        Public pauthor As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pyear As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public plicense As String

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal Value As String)
                Me.pauthor = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set(ByVal Value As String)
                Me.pyear = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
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
     XmlType(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
    Public Class extensionsType

        '''<remarks/>
        <XmlAnyElementAttribute()> _
        Public Any() As System.Xml.XmlElement

    End Class

    '''<remarks/>
    <System.Serializable(), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="metadataType", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
    Public Class metadataType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pdesc As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(personType), ElementName:="author", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pauthor As personType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(copyrightType), ElementName:="copyright", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pcopyright As copyrightType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public plinkCollection As linkTypeCollection

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public ptime As Date = DateTime.Now

        <XmlIgnoreAttribute()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="keywords", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pkeywords As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/photos/1/1")> _
        Public pextensions As extensionsType

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal Value As String)
                Me.pname = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property desc() As String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal Value As String)
                Me.pdesc = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property author() As personType
            Get
                If Me.pauthor Is Nothing Then Me.pauthor = New personType
                Return Me.pauthor
            End Get
            Set(ByVal Value As personType)
                Me.pauthor = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property copyright() As copyrightType
            Get
                If Me.pcopyright Is Nothing Then Me.pcopyright = New copyrightType
                Return Me.pcopyright
            End Get
            Set(ByVal Value As copyrightType)
                Me.pcopyright = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property linkCollection() As linkTypeCollection
            Get
                If Me.plinkCollection Is Nothing Then Me.plinkCollection = New linkTypeCollection
                Return Me.plinkCollection
            End Get
            Set(ByVal Value As linkTypeCollection)
                Me.plinkCollection = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property time() As Date
            Get
                Return Me.ptime
            End Get
            Set(ByVal Value As Date)
                Me.ptime = Value
                Me.ptimeSpecified = True
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property timeUtc() As Date
            Get
                Return Me.ptime.ToUniversalTime
            End Get
            Set(ByVal Value As Date)
                Me.ptime = Value.ToLocalTime
                Me.ptimeSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property keywords() As String
            Get
                Return Me.pkeywords
            End Get
            Set(ByVal Value As String)
                Me.pkeywords = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                If Me.pextensions Is Nothing Then Me.pextensions = New extensionsType
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.Serializable(), _
    XmlRoot([Namespace]:="http://www.belrifen.it/xsd/photos/1/1", IsNullable:=False, ElementName:="photos")> _
    Public Class photos
        Inherits photosType
    End Class

End Namespace
