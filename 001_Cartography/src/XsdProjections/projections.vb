Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdProjections
    ''' <summary>
    ''' SchemaVersion holds the same namespace string that the XmlType, XmlRoot and XmlElement
    ''' attributes in this namespace spell out literally. Those attributes do not read the constant,
    ''' so changing it alone changes neither what is written nor what is accepted on read.
    ''' </summary>
    Public Module Declarations
        ''' <summary>
        ''' The attribute version of this xsd library is defined here
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/projections/1/1"
    End Module

    ''' <summary>
    ''' Typed list of projectionType, written as repeated projection elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class projectionTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Returns the object it was given, so a call can be used inline. Nothing is accepted and
        ''' stored, and the same object added twice is listed twice and written as two projection
        ''' elements.
        ''' </summary>
        Public Function Add(ByVal obj As projectionType) As projectionType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Builds a blank projectionType, appends it and returns it for the caller to fill in
        ''' place. Until its properties are set it has no name, no category and all ten flags False,
        ''' so it would be written as an empty projection element.
        ''' </summary>
        Public Function Add() As projectionType
            Return Add(New projectionType)
        End Function

        ''' <summary>
        ''' index may run from 0 to Count inclusive, with Count meaning append. Entries at and after
        ''' index move up by one, and any other index raises ArgumentOutOfRangeException from
        ''' ArrayList.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal obj As projectionType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' ArrayList.Remove takes out only the first matching entry and does nothing when obj is
        ''' absent. projectionType does not override Equals, so matching is by reference and an
        ''' equal-looking copy is not removed.
        ''' </summary>
        Public Sub Remove(ByVal obj As projectionType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' Shadows replaces ArrayList's Object-typed indexer for callers holding a
        ''' projectionTypeCollection. XmlSerializer needs a collection's integer indexer and its
        ''' one-argument Add to agree on the element type, and this indexer and the typed Add
        ''' provide that.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As projectionType
            Get
                ' The CType raises InvalidCastException for an entry of another type placed
                ' through an ArrayList or IList reference. A Nothing entry comes back as Nothing.
                Return CType(MyBase.Item(index), projectionType)
            End Get
            Set(ByVal Value As projectionType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content of a projections file: the supported projections as repeated projection elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="projectionsType", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
    Public Class projectionsType

        ''' <summary>
        ''' With XmlElement on the collection, each projection element sits directly under the root
        ''' with no wrapper. The Type argument tells the serializer to create a projectionType for
        ''' each one it reads.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(projectionType), ElementName:="projection", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pprojectionCollection As projectionTypeCollection

        '''<remarks/>
        <XmlIgnore()>
        Public Property projectionCollection() As projectionTypeCollection
            Get
                ' The first read creates an empty list so callers can Add without a Nothing check.
                ' An empty list writes no projection elements, which leaves an empty root.
                If Me.pprojectionCollection Is Nothing Then Me.pprojectionCollection = New projectionTypeCollection
                Return Me.pprojectionCollection
            End Get
            Set(ByVal Value As projectionTypeCollection)
                ' Assigning Nothing is allowed, and the next read replaces it with a new empty
                ' list.
                Me.pprojectionCollection = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root element of a projections file. All members come from projectionsType.
    ''' </summary>
    <System.Serializable(), _
     XmlRoot(ElementName:="projections", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1", IsNullable:=False)> _
    Public Class projections
        Inherits projectionsType
    End Class

    ''' <summary>
    ''' A supported projection: its name, its category and, for each of the ten projType
    ''' parameters, whether the projection uses it.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="projectionType", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
    Public Class projectionType

        ''' <summary>
        ''' name and category carry no Specified flag. Each is written whenever not Nothing, and no
        ''' value is checked against a fixed set.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pname As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="category", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pcategory As String

        ''' <summary>
        ''' Here the Boolean says whether the projection uses false easting, not the easting itself.
        ''' Because Boolean starts False, the value alone cannot tell an explicit False from a
        ''' missing element, and pfalseEastingSpecified holds that difference.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="falseEasting", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pfalseEasting As Boolean

        ''' <summary>
        ''' The serializer matches this flag to pfalseEasting by the Specified suffix. It checks the
        ''' flag before writing and sets it True when a falseEasting element is read, and XmlIgnore
        ''' keeps the flag out of the XML.
        ''' </summary>
        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfalseEastingSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="falseNorthing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pfalseNorthing As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfalseNorthingSpecified As Boolean

        ''' <summary>
        ''' Same pairing as falseEasting: pcenterLonSpecified controls whether a centerLon element
        ''' is written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLon", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pcenterLon As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLonSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pcenterLat As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLatSpecified As Boolean

        ''' <summary>
        ''' scaleX and scaleY are flagged separately, so a projection may state one and leave the
        ''' other absent.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="scaleX", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pscaleX As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pscaleXSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="scaleY", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pscaleY As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pscaleYSpecified As Boolean

        ''' <summary>
        ''' centerLineAzimuth and centerLineBearing are independent flags, and nothing here stops
        ''' both from being True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLineAzimuth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pcenterLineAzimuth As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLineAzimuthSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="centerLineBearing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pcenterLineBearing As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcenterLineBearingSpecified As Boolean

        ''' <summary>
        ''' firstStdLat and secondStdLat are separate booleans, and neither implies the other.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="firstStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public pfirstStdLat As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfirstStdLatSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="secondStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.belrifen.it/xsd/projections/1/1")> _
        Public psecondStdLat As Boolean

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public psecondStdLatSpecified As Boolean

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
        Public Property falseEasting() As Boolean
            Get
                ' Returns False both for an explicit false and for an element never set or read.
                ' Check pfalseEastingSpecified to tell them apart.
                Return Me.pfalseEasting
            End Get
            Set(ByVal Value As Boolean)
                Me.pfalseEasting = Value
                ' Assigning False still raises the flag, so the element is then written as false
                ' rather than left out, and only resetting pfalseEastingSpecified removes it
                ' again. For example, setting falseEasting to False on a blank projection changes
                ' its output from no falseEasting element to one holding false.
                Me.pfalseEastingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property falseNorthing() As Boolean
            Get
                Return Me.pfalseNorthing
            End Get
            Set(ByVal Value As Boolean)
                Me.pfalseNorthing = Value
                ' Same as falseEasting: any assignment, False included, marks falseNorthing for
                ' writing.
                Me.pfalseNorthingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLon() As Boolean
            Get
                Return Me.pcenterLon
            End Get
            Set(ByVal Value As Boolean)
                Me.pcenterLon = Value
                Me.pcenterLonSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLat() As Boolean
            Get
                Return Me.pcenterLat
            End Get
            Set(ByVal Value As Boolean)
                Me.pcenterLat = Value
                ' The flag is raised even when the value assigned equals what pcenterLat already
                ' held.
                Me.pcenterLatSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property scaleX() As Boolean
            Get
                Return Me.pscaleX
            End Get
            Set(ByVal Value As Boolean)
                Me.pscaleX = Value
                ' Raises only pscaleXSpecified, and the flags of the other parameters are
                ' untouched.
                Me.pscaleXSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property scaleY() As Boolean
            Get
                Return Me.pscaleY
            End Get
            Set(ByVal Value As Boolean)
                Me.pscaleY = Value
                Me.pscaleYSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLineAzimuth() As Boolean
            Get
                Return Me.pcenterLineAzimuth
            End Get
            Set(ByVal Value As Boolean)
                Me.pcenterLineAzimuth = Value
                Me.pcenterLineAzimuthSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property centerLineBearing() As Boolean
            Get
                Return Me.pcenterLineBearing
            End Get
            Set(ByVal Value As Boolean)
                Me.pcenterLineBearing = Value
                Me.pcenterLineBearingSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property firstStdLat() As Boolean
            Get
                Return Me.pfirstStdLat
            End Get
            Set(ByVal Value As Boolean)
                Me.pfirstStdLat = Value
                ' Setting firstStdLat does not set secondStdLat; each needs its own assignment to
                ' be written.
                Me.pfirstStdLatSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property secondStdLat() As Boolean
            Get
                Return Me.psecondStdLat
            End Get
            Set(ByVal Value As Boolean)
                Me.psecondStdLat = Value
                ' As with the other nine parameters, the property offers no way to clear the flag
                ' once raised.
                Me.psecondStdLatSpecified = True
            End Set
        End Property
    End Class
End Namespace
