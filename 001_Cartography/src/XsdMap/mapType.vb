' Defines XmlSerializer mappings for three parts of a map document: groups of reference points
' with coefficients, grid settings, and an open extension container. In every class, the public
' p-prefixed fields carry the XML attributes and are what the serializer reads and writes. The
' same-named properties are marked XmlIgnore and only wrap those fields for code. Those wrappers
' either create an empty collection on first read or set the matching Specified flag on write, so
' going through the properties rather than the fields decides what later appears in the output.
Option Explicit
Option Strict


Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema


Namespace XsdMap

#Region " grefType "

''' <summary>
''' Holds repeated grefpnt, forCoeff and invCoeff elements. Each collection field carries a plain
''' XmlElement attribute, so each item is written as its own element with the name given in that
''' attribute.
''' </summary>
<XmlType(TypeName:="grefType", Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class grefType
    ''' <summary>
    ''' The field is public so XmlSerializer can reach it. Code should use grefpntCollection, whose
    ''' getter never hands back Nothing.
    ''' </summary>
    <XmlElement(Type:=GetType(grefpntType), ElementName:="grefpnt", IsNullable:=False, Form:=XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pgrefpntCollection As grefpntTypeCollection
    ''' <summary>
    ''' Type GetType(Double) together with DataType double means each item of this collection is
    ''' written as one forCoeff element holding an xs:double value.
    ''' </summary>
    <XmlElement(Type:=GetType(Double), ElementName:="forCoeff", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="double", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pforCoeffCollection As forCoeffCollection
    <XmlElement(Type:=GetType(Double), ElementName:="invCoeff", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="double", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pinvCoeffCollection As invCoeffCollection

    ''' <summary>
    ''' Creates an empty collection on first read, so callers can Add without a null check.
    ''' Assigning Nothing is allowed, and the next read then replaces it with a new empty
    ''' collection.
    ''' </summary>
    <XmlIgnore()> _
    Public Property grefpntCollection() As grefpntTypeCollection
        Get
            If Me.pgrefpntCollection Is Nothing Then
                Me.pgrefpntCollection = New grefpntTypeCollection()
            End If
            Return Me.pgrefpntCollection
        End Get
        Set(ByVal Value As grefpntTypeCollection)
            Me.pgrefpntCollection = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property forCoeffCollection() As forCoeffCollection
        Get
            If Me.pforCoeffCollection Is Nothing Then
                Me.pforCoeffCollection = New forCoeffCollection()
            End If
            Return Me.pforCoeffCollection
        End Get
        Set(ByVal Value As forCoeffCollection)
            Me.pforCoeffCollection = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lazy creation as grefpntCollection, but keeps the invCoeff values in a
    ''' collection separate from the forCoeff values.
    ''' </summary>
    <XmlIgnore()> _
    Public Property invCoeffCollection() As invCoeffCollection
        Get
            If Me.pinvCoeffCollection Is Nothing Then
                Me.pinvCoeffCollection = New invCoeffCollection()
            End If
            Return Me.pinvCoeffCollection
        End Get
        Set(ByVal Value As invCoeffCollection)
            Me.pinvCoeffCollection = Value
        End Set
    End Property
End Class

#End Region

#Region " gridType "

''' <summary>
''' Each Integer element has a companion Boolean named after the field plus Specified. XmlSerializer
''' writes the element only when that flag is True, and sets the flag to True when it reads the
''' element, so a value of 0 can be told apart from an absent element.
''' </summary>
<XmlType(TypeName:="gridType", Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class gridType
    <XmlElement(ElementName:="lonIncrement", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plonIncrement As Integer
    ''' <summary>
    ''' The serializer does not write this as an element, but uses it as the presence flag for
    ''' plonIncrement. Setting plonIncrement directly without raising this flag drops the value from
    ''' the output.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plonIncrementSpecified As Boolean
    <XmlElement(ElementName:="latIncrement", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public platIncrement As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public platIncrementSpecified As Boolean
    <XmlElement(ElementName:="northIncrement", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pnorthIncrement As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pnorthIncrementSpecified As Boolean
    <XmlElement(ElementName:="eastIncrement", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public peastIncrement As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public peastIncrementSpecified As Boolean
    <XmlElement(ElementName:="zone", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pzone As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pzoneSpecified As Boolean
    <XmlElement(ElementName:="zoneNS", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pzoneNS As String

    ''' <summary>
    ''' Reading returns 0 when the element was absent, so check plonIncrementSpecified first.
    ''' Writing any value, including 0, also sets the flag so the element is emitted.
    ''' </summary>
    <XmlIgnore()> _
    Public Property lonIncrement() As Integer
        Get
            Return Me.plonIncrement
        End Get
        Set(ByVal Value As Integer)
            Me.plonIncrement = Value
            Me.plonIncrementSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property latIncrement() As Integer
        Get
            Return Me.platIncrement
        End Get
        Set(ByVal Value As Integer)
            Me.platIncrement = Value
            Me.platIncrementSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property northIncrement() As Integer
        Get
            Return Me.pnorthIncrement
        End Get
        Set(ByVal Value As Integer)
            Me.pnorthIncrement = Value
            Me.pnorthIncrementSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property eastIncrement() As Integer
        Get
            Return Me.peastIncrement
        End Get
        Set(ByVal Value As Integer)
            Me.peastIncrement = Value
            Me.peastIncrementSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property zone() As Integer
        Get
            Return Me.pzone
        End Get
        Set(ByVal Value As Integer)
            Me.pzone = Value
            Me.pzoneSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' Unlike the integer fields, zoneNS has no Specified flag. Being a reference type with
    ''' IsNullable False, a Nothing value is simply omitted on output.
    ''' </summary>
    <XmlIgnore()> _
    Public Property zoneNS() As String
        Get
            Return Me.pzoneNS
        End Get
        Set(ByVal Value As String)
            Me.pzoneNS = Value
        End Set
    End Property
End Class

#End Region

#Region " extensionsType "

<XmlType(TypeName:="extensionsType", Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class extensionsType
    ''' <summary>
    ''' XmlAnyElement collects every child element the serializer cannot map to another member.
    ''' Unknown extension content read from a document is therefore kept as XmlElement nodes and
    ''' written back out; Nothing writes no children.
    ''' </summary>
    <XmlAnyElement()> _
    Public Any() As System.Xml.XmlElement
End Class

#End Region

End Namespace
