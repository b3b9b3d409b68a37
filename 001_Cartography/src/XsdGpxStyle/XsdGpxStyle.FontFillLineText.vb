' Maps the gpx_style font element, and three style elements that can also stand alone as roots,
' onto classes that XmlSerializer reads and writes. In fontType each XML child is backed by a
' public p-prefixed field that carries the XmlElement mapping. The like-named public property is
' marked XmlIgnore and only wraps that field, so the serializer sees each value once. Optional
' value-type children are paired with a Specified flag: the serializer checks the flag before
' writing and sets it when it reads the element, and the property setters raise it. Reference-type
' children are created the first time their property is read. The fill, line and text classes add
' nothing but a root element name over their base types.
Namespace XsdGpxStyle
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", _
      TypeName:="fontType")> _
    Public Class fontType

        ''' <summary>
        ''' A Nothing field is left out of the output because IsNullable is False, rather than
        ''' written as a nil element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="family", Type:=GetType(XsdGpxStyle.fontFamilyType), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pfamily As XsdGpxStyle.fontFamilyType

        ''' <summary>
        ''' Written as xs:decimal text. Whether it appears is decided by psizeSpecified, not by the
        ''' value, so a size of 0 can still be written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="size", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="decimal")> _
        Public psize As System.Decimal

        ''' <summary>
        ''' XmlSerializer pairs this flag with psize through the member-name-plus-Specified
        ''' convention. False omits size on output, and reading a document sets it True when a size
        ''' element was present.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public psizeSpecified As Boolean

        ''' <summary>
        ''' The weight element is written only while pweightSpecified is True, whatever value the
        ''' field holds.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="weight", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pweight As XsdGpxStyle.weightType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pweightSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="style", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pstyle As XsdGpxStyle.styleType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pstyleSpecified As Boolean

        ''' <summary>
        ''' The element name text-transform is not a legal identifier, so it maps to an underscore
        ''' field; the same Specified rule as size applies.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="text-transform", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ptext_transform As XsdGpxStyle.textTransformType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ptext_transformSpecified As Boolean

        ''' <summary>
        ''' Typed to extensionsType2 and, like pfamily, omitted while Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="extensions", Type:=GetType(XsdGpxStyle.extensionsType2), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pextensions As XsdGpxStyle.extensionsType2

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create instances while
        ''' reading.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property family() As XsdGpxStyle.fontFamilyType
            Get
                ' Reading family on a fresh fontType stores an empty fontFamilyType. From then on
                ' the field is non-null, so an empty family element is serialized. Test pfamily
                ' directly to check presence without creating one.
                If (Me.pfamily Is Nothing) Then
                    Me.pfamily = New XsdGpxStyle.fontFamilyType
                End If
                Return Me.pfamily
            End Get
            Set(ByVal value As XsdGpxStyle.fontFamilyType)
                Me.pfamily = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property size() As System.Decimal
            Get
                Return Me.psize
            End Get
            Set(ByVal value As System.Decimal)
                Me.psize = value
                ' Any assignment, even 0D, makes size appear in the output. To drop it again, set
                ' psizeSpecified back to False, because no property clears it.
                Me.psizeSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property weight() As XsdGpxStyle.weightType
            Get
                Return Me.pweight
            End Get
            Set(ByVal value As XsdGpxStyle.weightType)
                Me.pweight = value
                Me.pweightSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property style() As XsdGpxStyle.styleType
            Get
                Return Me.pstyle
            End Get
            Set(ByVal value As XsdGpxStyle.styleType)
                Me.pstyle = value
                Me.pstyleSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property text_transform() As XsdGpxStyle.textTransformType
            Get
                Return Me.ptext_transform
            End Get
            Set(ByVal value As XsdGpxStyle.textTransformType)
                Me.ptext_transform = value
                Me.ptext_transformSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As XsdGpxStyle.extensionsType2
            Get
                ' Same lazy pattern as family: a read alone is enough to make an extensions
                ' element appear on output.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New XsdGpxStyle.extensionsType2
                End If
                Return Me.pextensions
            End Get
            Set(ByVal value As XsdGpxStyle.extensionsType2)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds only a root element name to fillType, so a fill can be serialized or read on its own as
    ''' a top-level fill element. polygonType also uses this class as the type of its fill field.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="fill", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class fill
        Inherits XsdGpxStyle.fillType

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Root-capable form of lineType, used the same way as fill.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="line", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class line
        Inherits XsdGpxStyle.lineType

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Root-capable form of textType, used the same way as fill.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="text", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", IsNullable:=False)> _
    Public Class text
        Inherits XsdGpxStyle.textType

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
