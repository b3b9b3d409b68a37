Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdToponyms
    ''' <summary>
    ''' The XmlType, XmlElement and XmlRoot attributes below repeat this namespace as literal
    ''' strings and do not read SchemaVersion, so editing the constant alone does not change what
    ''' the serializer writes or expects.
    ''' </summary>
    Public Module Declarations
        ''' <summary>
        ''' The attribute version of this xsd library is defined here
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/toponyms/1/1"
    End Module

    ''' <summary>
    ''' Typed list of toponymType, written as repeated toponym elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class toponymTypeCollection
        Inherits System.Collections.ArrayList

        Public Function Add(ByVal obj As toponymType) As toponymType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Creates a blank toponymType, appends it and returns it to be filled in. All four
        ''' Specified flags start False, so lat, lon, selected and ele stay out of the XML until
        ''' they are set through their properties.
        ''' </summary>
        Public Function Add() As toponymType
            Return Add(New toponymType)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal obj As toponymType)
            MyBase.Insert(index, obj)
        End Sub

        Public Sub Remove(ByVal obj As toponymType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' Shadows the Object indexer of ArrayList with a typed one. The getter casts with CType,
        ''' so an element of another type added through the base class throws InvalidCastException
        ''' here. An index outside 0 to Count - 1 throws from ArrayList.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As toponymType
            Get
                Return CType(MyBase.Item(index), toponymType)
            End Get
            Set(ByVal Value As toponymType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content of a toponyms file: the place names as repeated toponym elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="toponymsType", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
    Public Class toponymsType

        ''' <summary>
        ''' XmlSerializer reads and writes this public field, not the property below. Each list
        ''' entry becomes one qualified toponym element, and a Nothing or empty list writes no
        ''' toponym elements at all.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(toponymType), ElementName:="toponym", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public ptoponymCollection As toponymTypeCollection

        '''<remarks/>
        <XmlIgnore()>
        Public Property toponymCollection() As toponymTypeCollection
            Get
                ' Because the list is created on first read, callers can add place names without a
                ' null check. Reading the property on an empty object leaves an empty list that
                ' still serializes with no toponym elements.
                If Me.ptoponymCollection Is Nothing Then Me.ptoponymCollection = New toponymTypeCollection
                Return Me.ptoponymCollection
            End Get
            Set(ByVal Value As toponymTypeCollection)
                ' Nothing may be stored here; the next read of the property replaces it with a new
                ' empty list.
                Me.ptoponymCollection = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root element of a toponyms file. All members come from toponymsType.
    ''' </summary>
    <System.Serializable(), _
     XmlRoot(ElementName:="toponyms", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1", IsNullable:=False)> _
    Public Class toponyms
        Inherits toponymsType
    End Class

    ''' <summary>
    ''' A place name with up to three type strings, an elevation and its position in degrees. lat,
    ''' lon and selected are attributes; each value-type member is written only once set.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="toponymType", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
    Public Class toponymType

        ''' <summary>
        ''' lat is written as an unqualified attribute with no namespace, unlike the child elements.
        ''' XmlSerializer formats the Decimal with XmlConvert, so the decimal separator is a dot
        ''' whatever the thread culture.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="lat", DataType:="decimal")> _
        Public plat As Decimal

        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML; it only decides whether the lat attribute is
        ''' written. When reading, it is set True if the attribute was present.
        ''' </summary>
        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public platSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="lon", DataType:="decimal")> _
        Public plon As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plonSpecified As Boolean

        ''' <summary>
        ''' When pselectedSpecified is False the attribute is omitted. A missing attribute reads
        ''' back as False with the flag still False, so code can tell an unset value from an
        ''' explicit false.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The string elements have no Specified flags: a Nothing value is omitted because
        ''' IsNullable is False, while an empty string is written as an empty element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="type1", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public ptype1 As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="type2", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public ptype2 As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="type3", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public ptype3 As String

        ''' <summary>
        ''' ele is a qualified child element, unlike lat and lon, which are attributes. It is
        ''' written only while peleSpecified is True and is formatted invariantly like them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="ele", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/toponyms/1/1")> _
        Public pele As Decimal

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleSpecified As Boolean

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
        Public Property type1() As String
            Get
                Return Me.ptype1
            End Get
            Set(ByVal Value As String)
                Me.ptype1 = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property type2() As String
            Get
                Return Me.ptype2
            End Get
            Set(ByVal Value As String)
                Me.ptype2 = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property type3() As String
            Get
                Return Me.ptype3
            End Get
            Set(ByVal Value As String)
                Me.ptype3 = Value
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property ele() As Decimal
            Get
                ' An ele that was never set returns 0, the same as an explicit 0; only
                ' peleSpecified tells the two apart.
                Return Me.pele
            End Get
            Set(ByVal Value As Decimal)
                ' Assigning pele together with its flag means ele = 0 is still written. Assigning
                ' pele directly leaves the flag alone, so a new value is dropped on save.
                Me.pele = Value
                Me.peleSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property lon() As Decimal
            Get
                Return Me.plon
            End Get
            Set(ByVal Value As Decimal)
                ' Setting lon also sets plonSpecified, so a longitude of 0 is still written as
                ' lon="0". Writing plon directly would not mark it and the attribute would be left
                ' out.
                Me.plon = Value
                Me.plonSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property lat() As Decimal
            Get
                Return Me.plat
            End Get
            Set(ByVal Value As Decimal)
                ' Each of these setters marks only its own flag. Setting lat without lon therefore
                ' writes a lat attribute and no lon attribute.
                Me.plat = Value
                Me.platSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal Value As Boolean)
                ' Setting selected to False still marks it specified, so selected="false" is
                ' written rather than the attribute being omitted.
                Me.pselected = Value
                Me.pselectedSpecified = True
            End Set
        End Property
    End Class
End Namespace
