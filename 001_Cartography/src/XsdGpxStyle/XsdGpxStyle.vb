' Maps a styling vocabulary for lines, fills, text and fonts onto classes that
' System.Xml.Serialization.XmlSerializer reads and writes, all in one XML namespace. As in the
' other option classes, public p-prefixed fields carry the serialized state, while XmlIgnore
' properties wrap them for callers. Value-type members are paired with pXxxSpecified flags that
' their setters raise. Properties of nested object types create an empty instance on first read.
' Dash patterns are held in a typed ArrayList subclass. dasharrayType wraps that list and exposes
' list-style members, and lineType reaches them through its dasharray property.
Option Strict Off
Option Explicit On

Namespace XsdGpxStyle

    ''' <summary>
    ''' Holds open-ended extension content for textType, lineType and fillType.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlType(TypeName:="extensionsType2", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Class extensionsType2

        ''' <summary>
        ''' XmlAnyElement keeps every unmapped child element, so extension content read from a file
        ''' survives a round trip; the array is Nothing when there are no such children.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public Any() As System.Xml.XmlElement

    End Class

    ''' <summary>
    ''' The constant holds the same namespace string that the XmlType and XmlElement attributes in
    ''' this file use, for code that needs to name the namespace, for example when building
    ''' XmlSerializerNamespaces.
    ''' </summary>
    Public Module Declarations
        Public Const SchemaVersion As String = "http://www.topografix.com/GPX/gpx_style/0/2"
    End Module

    ''' <summary>
    ''' One dash of a dash pattern, written as an element carrying mark and space attributes; the
    ''' attributes have no Namespace set, so they are written unqualified.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="dashType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
     Public Class dashType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="mark", DataType:="decimal")> _
         Public pmark As Decimal

        ''' <summary>
        ''' Presence flag read by XmlSerializer: while False the mark attribute is left out
        ''' entirely, so an untouched dashType writes neither attribute instead of writing mark="0".
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pmarkSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="space", DataType:="decimal")> _
         Public pspace As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pspaceSpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property mark() As Decimal
            Get
                Return Me.pmark
            End Get
            Set(ByVal Value As Decimal)
                ' Setting the value raises the flag, so mark = 0 does produce mark="0" in the
                ' output.
                Me.pmark = Value
                Me.pmarkSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property space() As Decimal
            Get
                Return Me.pspace
            End Get
            Set(ByVal Value As Decimal)
                Me.pspace = Value
                Me.pspaceSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed facade over ArrayList. Its members use Shadows rather than Overrides, so code holding
    ''' the object as an ArrayList or IList reaches the untyped base members and can store any
    ''' object; reading such an element back through the typed Item then fails in the CType cast.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Class dashTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Returns the same instance it was given, so a caller can add and keep a reference in one
        ''' expression.
        ''' </summary>
        Public Shadows Function Add(ByVal obj As dashType) As dashType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a new, empty dashType and returns it, ready for its mark and space to be set.
        ''' </summary>
        Public Shadows Function Add() As dashType
            Return Add(New dashType())
        End Function

        ''' <summary>
        ''' ArrayList.Insert accepts index from 0 to Count; index = Count appends, and anything
        ''' outside that range throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As dashType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' ArrayList.Remove matches through Equals, which dashType does not override here, so it
        ''' removes the first slot holding that very instance and does nothing when the instance is
        ''' absent.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As dashType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' Index must be from 0 to Count - 1 or ArrayList throws ArgumentOutOfRangeException; the
        ''' getter's CType throws InvalidCastException if a non-dashType was stored through the base
        ''' class.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As dashType
            Get
                Return CType(MyBase.Item(index), dashType)
            End Get
            Set(ByVal Value As dashType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Style of a text label: colour, opacity, font, horizontal and vertical alignment, and
    ''' extension content. Reference-typed members are omitted when Nothing, and value-typed ones
    ''' are omitted until their Specified flag is set.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="textType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class textType

        ''' <summary>
        ''' With DataType hexBinary, the byte array is written as a string of hex digits, two per
        ''' byte; a Byte() is a reference type, so Nothing simply omits the element and no Specified
        ''' flag is needed.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("color", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="hexBinary", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pcolor As Byte()

        <System.Xml.Serialization.XmlElementAttribute("opacity", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="decimal", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacity As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacitySpecified As Boolean

        ''' <summary>
        ''' The declared type passed to XmlElement fixes the element content to fontType.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("font", GetType(fontType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pfont As fontType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="align", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
         Public palign As alignType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public palignSpecified As Boolean

        ''' <summary>
        ''' The element name contains a hyphen, which a VB identifier cannot, so the field is named
        ''' with an underscore while the attribute keeps the XML name vertical-align.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="vertical-align", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
         Public pvertical_align As vertical_alignType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pvertical_alignSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsType2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pextensions As extensionsType2

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property color() As Byte()
            Get
                Return Me.pcolor
            End Get
            Set(ByVal Value As Byte())
                ' The caller's array is stored by reference, so later changes to that array show
                ' up in the next serialization.
                Me.pcolor = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal Value As Decimal)
                Me.popacity = Value
                Me.popacitySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property font() As fontType
            Get
                ' Creates an empty fontType on first read so callers can set nested values
                ' directly; after that read, the font element is written even if nothing was set
                ' on it.
                If (Me.pfont Is Nothing) Then
                    Me.pfont = New fontType
                End If
                Return Me.pfont
            End Get
            Set(ByVal Value As fontType)
                Me.pfont = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property align() As alignType
            Get
                Return Me.palign
            End Get
            Set(ByVal Value As alignType)
                Me.palign = Value
                Me.palignSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property vertical_align() As vertical_alignType
            Get
                Return Me.pvertical_align
            End Get
            Set(ByVal Value As vertical_alignType)
                Me.pvertical_align = Value
                Me.pvertical_alignSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType2)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wraps a dashTypeCollection and exposes list-style members over it, so callers can add,
    ''' index, count and remove dashes on the dasharray object itself. Each member goes through the
    ''' dashCollection property, so none of them sees a null list.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="dasharrayType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class dasharrayType

        ''' <summary>
        ''' The element attribute names each item, so the list is written as repeated dash elements
        ''' directly inside dasharray, with no extra wrapper element around them; an empty list
        ''' therefore writes no dash elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("dash", GetType(dashType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pdashCollection As dashTypeCollection

        ''' <summary>
        ''' DispId -4 is the COM dispatch identifier for enumeration, letting COM clients iterate
        ''' the dashes; .NET callers get the list's own enumerator.
        ''' </summary>
        <System.Runtime.InteropServices.DispId(-4)> _
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return Me.dashCollection.GetEnumerator
        End Function

        Public Function Add(ByVal obj As dashType) As dashType
            Return Me.dashCollection.Add(obj)
        End Function

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Default Public ReadOnly Property Item(ByVal index As Integer) As dashType
            Get
                Return Me.dashCollection.Item(index)
            End Get
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ReadOnly Property Count() As Integer
            Get
                ' Reading Count on a fresh object goes through dashCollection, which creates an
                ' empty list and then reports 0.
                Return Me.dashCollection.Count
            End Get
        End Property

        Public Sub Clear()
            Me.dashCollection.Clear()
        End Sub

        ''' <summary>
        ''' Looks the item up by position and then removes it by reference through the list's
        ''' Remove. If the same instance occupies slots 0 and 3, Remove(3) returns that instance but
        ''' clears slot 0, leaving slot 3 in place. An index outside 0 to Count - 1 throws before
        ''' anything is removed.
        ''' </summary>
        Public Function Remove(ByVal index As Integer) As dashType
            Dim local As dashType = Me.dashCollection.Item(index)
            Dim ret As dashType = local
            Me.dashCollection.Remove(local)
            Return ret
        End Function

        ''' <summary>
        ''' The Object parameter is cast with CType, so a non-dashType argument throws
        ''' InvalidCastException, while Nothing passes the cast and is then looked up in the list.
        ''' </summary>
        Public Sub Remove(ByVal obj As Object)
            Me.dashCollection.Remove(CType(obj, dashType))
        End Sub

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property dashCollection() As dashTypeCollection
            Get
                ' Lazily creates the backing list on first access; assigning Nothing through the
                ' setter only resets it, and the next read creates a new empty list.
                If (Me.pdashCollection Is Nothing) Then
                    Me.pdashCollection = New dashTypeCollection
                End If
                Return Me.pdashCollection
            End Get
            Set(ByVal Value As dashTypeCollection)
                Me.pdashCollection = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Style of a drawn line: colour, opacity, width, pattern, line cap, dash pattern and extension
    ''' content, each element qualified with the file's namespace.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="lineType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class lineType

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="color", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="hexBinary", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pcolor As Byte()

        <System.Xml.Serialization.XmlElementAttribute("opacity", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="decimal", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacity As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacitySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="width", IsNullable:=False, DataType:="decimal", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pwidth As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pwidthSpecified As Boolean

        ''' <summary>
        ''' A string pattern is omitted when Nothing, so it has no presence flag, unlike the decimal
        ''' and enum members beside it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="pattern", DataType:="string", _
         IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public ppattern As String

        ''' <summary>
        ''' An enum field always holds some value, defaulting to the member numbered zero, so
        ''' plinecapSpecified decides whether linecap is written at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="linecap", IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public plinecap As linecapType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public plinecapSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("dasharray", GetType(dasharrayType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pdasharray As dasharrayType

        <System.Xml.Serialization.XmlElementAttribute("extensions", GetType(extensionsType2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public pextensions As extensionsType2

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property color() As Byte()
            Get
                Return Me.pcolor
            End Get
            Set(ByVal Value As Byte())
                Me.pcolor = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal Value As Decimal)
                Me.popacity = Value
                Me.popacitySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property width() As Decimal
            Get
                Return Me.pwidth
            End Get
            Set(ByVal Value As Decimal)
                ' Raising the flag here means width = 0 is written as a width element with value
                ' 0, whereas an untouched lineType writes no width element.
                Me.pwidth = Value
                Me.pwidthSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pattern() As String
            Get
                Return Me.ppattern
            End Get
            Set(ByVal Value As String)
                Me.ppattern = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property linecap() As linecapType
            Get
                Return Me.plinecap
            End Get
            Set(ByVal Value As linecapType)
                Me.plinecap = Value
                Me.plinecapSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property dasharray() As dasharrayType
            Get
                ' Creates an empty dasharrayType on first read; from then on a dasharray element
                ' is written, holding no dash children until some are added.
                If (Me.pdasharray Is Nothing) Then
                    Me.pdasharray = New dasharrayType
                End If
                Return Me.pdasharray
            End Get
            Set(ByVal Value As dasharrayType)
                Me.pdasharray = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType2)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Style of a filled area, covering colour, opacity, pattern and extension content, with the
    ''' same presence rules as textType and lineType.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="fillType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Class fillType

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="color", IsNullable:=False, DataType:="hexBinary", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pcolor As Byte()

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="opacity", IsNullable:=False, DataType:="decimal", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacity As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public popacitySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="pattern", DataType:="string", _
         Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public ppattern As String

        ''' <summary>
        ''' No type argument is given here, so the serializer takes the element type from the
        ''' field's declared type, extensionsType2.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified, ElementName:="extensions", IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pextensions As extensionsType2

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property color() As Byte()
            Get
                Return Me.pcolor
            End Get
            Set(ByVal Value As Byte())
                Me.pcolor = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property opacity() As Decimal
            Get
                Return Me.popacity
            End Get
            Set(ByVal Value As Decimal)
                Me.popacity = Value
                Me.popacitySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pattern() As String
            Get
                Return Me.ppattern
            End Get
            Set(ByVal Value As String)
                Me.ppattern = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType2
            Get
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType2
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType2)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A font family, given as an optional generic attribute and an optional face element holding a
    ''' family name.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="fontFamilyType", Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
     Public Class fontFamilyType

        ''' <summary>
        ''' Written as an unqualified attribute only while pgenericSpecified is True, because an
        ''' enum field cannot be Nothing to signal absence.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute("generic")> _
         Public pgeneric As genericFontFamilyType

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public pgenericSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="face", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
         IsNullable:=False, Namespace:="http://www.topografix.com/GPX/gpx_style/0/2")> _
         Public pface As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property generic() As genericFontFamilyType
            Get
                Return Me.pgeneric
            End Get
            Set(ByVal Value As genericFontFamilyType)
                Me.pgeneric = Value
                Me.pgenericSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property face() As String
            Get
                Return Me.pface
            End Get
            Set(ByVal Value As String)
                ' Face is a reference-typed String, so setting Nothing removes the face element
                ' from the output, and no flag is involved.
                Me.pface = Value
            End Set
        End Property
    End Class

End Namespace
