' Maps a small XML extension vocabulary of display options for the wptoptions, trkoptions and
' rteoptions elements onto classes that System.Xml.Serialization.XmlSerializer can read and write.
' Each options type keeps its serialized state in public p-prefixed fields. Same-named properties
' marked XmlIgnore give callers a plain view, so each value is written only once. Every Boolean
' element is paired with a pXxxSpecified flag that the serializer checks, and each property setter
' raises that flag, so a Boolean reaches the output only after it has been assigned or read from
' input. The root classes at the end let the option types stand alone as whole XML documents.
Option Strict Off
Option Explicit On

Namespace XsdGpxBelrifen

    ''' <summary>
    ''' Container for open-ended extension content, shared by both options types below as the type
    ''' of their extensions element.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType( _
        TypeName:="extensionsType", _
        Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public Class extensionsType

        ''' <summary>
        ''' XmlAnyElement collects every child element that no other member maps, so unknown
        ''' extension content read from a file is kept and written back unchanged; the array stays
        ''' Nothing when the input has no such children, and nothing is written then.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public Any() As System.Xml.XmlElement

    End Class

    ''' <summary>
    ''' Serialized state lives in the public fields, which the serializer reads and writes directly;
    ''' the properties further down only wrap them, and code that builds or edits options normally
    ''' goes through those properties.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType( _
        TypeName:="wptoptionsType", _
        Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public Class wptoptionsType

        ''' <summary>
        ''' A String is a reference type, so it needs no Specified flag: with IsNullable False, a
        ''' field left at Nothing is simply omitted from the output instead of being written as a
        ''' nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="posBitmap", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="string", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pposBitmap As String

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="shapevis", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevis As Boolean

        ''' <summary>
        ''' XmlSerializer treats a public Boolean named after a member plus "Specified" as that
        ''' member's presence flag: while it is False, pshapevis is not written whatever its value,
        ''' and on reading the serializer sets it to True when the shapevis element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="labelvis", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="selected", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselected As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            GetType(extensionsType), _
            ElementName:="extensions", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType

        ''' <summary>
        ''' XmlIgnore on every wrapper property stops the serializer from emitting the same element
        ''' a second time alongside its backing field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property posBitmap() As String
            Get
                Return Me.pposBitmap
            End Get
            Set(ByVal Value As String)
                Me.pposBitmap = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal Value As Boolean)
                ' Assigning any value, False included, marks the element present; for example,
                ' shapevis = False makes the output contain the element with value false, whereas
                ' a fresh object writes no shapevis element at all. Only clearing
                ' pshapevisSpecified directly removes it again.
                Me.pshapevis = Value
                Me.pshapevisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal Value As Boolean)
                Me.plabelvis = Value
                Me.plabelvisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal Value As Boolean)
                Me.pselected = Value
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                ' Reading the property creates an empty extensionsType on first access, so callers
                ' never get Nothing; as a result, merely reading it makes the next serialization
                ' write an extensions element even if no content was added.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same field, flag and wrapper layout as wptoptionsType, without posBitmap and with an extra
    ''' positionvis Boolean; it shares extensionsType for its extensions element.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType( _
     TypeName:="trkoptionsType", _
     Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    Public Class trkoptionsType

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="shapevis", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pshapevisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="labelvis", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvis As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plabelvisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="positionvis", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ppositionvis As Boolean

        ''' <summary>
        ''' Presence flag for ppositionvis, following the same Specified convention as the other
        ''' Booleans in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ppositionvisSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            ElementName:="selected", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            DataType:="boolean", _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselected As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pselectedSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute( _
            GetType(extensionsType), _
            ElementName:="extensions", _
            Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False, _
            Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1"), _
            System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal Value As Boolean)
                Me.pshapevis = Value
                Me.pshapevisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal Value As Boolean)
                Me.plabelvis = Value
                Me.plabelvisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property positionvis() As Boolean
            Get
                Return Me.ppositionvis
            End Get
            Set(ByVal Value As Boolean)
                ' As in the other setters, raising the flag here is what makes positionvis appear
                ' in the output; setting only the field would leave it unwritten.
                Me.ppositionvis = Value
                Me.ppositionvisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal Value As Boolean)
                Me.pselected = Value
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                ' Lazily creates the extensions container, with the same side effect on
                ' serialization as in wptoptionsType.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType
                End If
                Return Me.pextensions
            End Get
            Set(ByVal Value As extensionsType)
                Me.pextensions = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The XmlRoot attribute names the document element, so an instance can be passed straight to
    ''' an XmlSerializer as a top-level document; inheriting keeps every field and property of
    ''' wptoptionsType unchanged.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlRootAttribute( _
        ElementName:="wptoptions", _
        Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
        IsNullable:=False)> _
    Public Class wptoptions
        Inherits wptoptionsType
    End Class

    ''' <summary>
    ''' Root-element counterpart of trkoptionsType, built the same way as wptoptions.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlRootAttribute( _
        ElementName:="trkoptions", _
        Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
        IsNullable:=False)> _
    Public Class trkoptions
        Inherits trkoptionsType
    End Class

    ''' <summary>
    ''' Root-element class for rteoptions, built the same way as the two classes above but deriving
    ''' from rteoptionsType.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlRootAttribute( _
        ElementName:="rteoptions", _
        Namespace:="http://www.belrifen.it/xsd/gpx_belrifen/1/1", _
        IsNullable:=False)> _
    Public Class rteoptions
        Inherits rteoptionsType
    End Class

End Namespace
