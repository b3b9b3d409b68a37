' Maps GPX 1.1 track data (points, point segments, tracks and their extension blocks) onto classes
' that XmlSerializer reads and writes. XmlSerializer works only on the public p-prefixed fields,
' which carry the element and attribute names. The plain-named properties are marked XmlIgnore and
' are the code-facing API. Value-type fields are paired with a Specified flag that a property
' setter raises so the value gets written. Reference-type properties create their backing object
' on first read instead of returning Nothing.
Imports System.Xml.Serialization

Namespace XsdGpx
''' <summary>
''' One GPX point, with lat and lon as XML attributes and optional ele and time as child elements.
''' Each optional value has a companion flag that decides whether it appears in the output.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="ptType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class ptType
    ''' <summary>
    ''' XmlSerializer pairs this field with platSpecified by name. While the flag is False the lat
    ''' attribute is left out on write; on read the serializer sets the flag to True when the
    ''' attribute is present.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="lat", DataType:="decimal")> _
    Public plat As Decimal
    ''' <summary>
    ''' Setting plat directly leaves this flag unchanged. Code that skips the lat property must set
    ''' it too, or the value is dropped from the output.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public platSpecified As Boolean
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlAttribute(AttributeName:="lon", DataType:="decimal")> _
    Public plon As Decimal
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plonSpecified As Boolean
    ''' <summary>
    ''' Decimal rather than Double, so the text read from the file and written back keeps its exact
    ''' decimal digits.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="ele", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pele As Decimal
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public peleSpecified As Boolean
    ''' <summary>
    ''' Written as an xs:dateTime element only while ptimeSpecified is True. The constructor's
    ''' default value alone is never written.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="time", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptime As DateTime
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public ptimeSpecified As Boolean

    ''' <summary>
    ''' Use these setters rather than the fields: each one stores the value and raises the matching
    ''' Specified flag in one step. The getters return the stored value whether or not the flag is
    ''' set.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property lat() As Decimal
        Set(ByVal value As Decimal)
            Me.plat = value
            Me.platSpecified = True
        End Set
        Get
            Return Me.plat
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property lon() As Decimal
        Set(ByVal value As Decimal)
            Me.plon = value
            Me.plonSpecified = True
        End Set
        Get
            Return Me.plon
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property ele() As Decimal
        Set(ByVal value As Decimal)
            Me.pele = value
            Me.peleSpecified = True
        End Set
        Get
            Return Me.pele
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property time() As DateTime
        Set(ByVal value As DateTime)
            Me.ptime = value
            Me.ptimeSpecified = True
        End Set
        Get
            Return Me.ptime
        End Get
    End Property

    ''' <summary>
    ''' Stores the time as local and converts back on read. For example, in a UTC+2 zone, setting
    ''' 10:00 with Kind Utc stores 12:00 local, and the getter returns 10:00 UTC. ToLocalTime treats
    ''' a value of Kind Unspecified as UTC, and ToUniversalTime treats it as local.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property timeUtc() As DateTime
        Set(ByVal value As DateTime)
            Me.ptime = value.ToLocalTime
            Me.ptimeSpecified = True
        End Set
        Get
            Return Me.ptime.ToUniversalTime
        End Get
    End Property

    ''' <summary>
    ''' Seeds ptime with the current local time but leaves ptimeSpecified False. A new point
    ''' therefore writes no time element until time or timeUtc is assigned.
    ''' </summary>
    Public Sub New()
        Me.ptime = Now
    End Sub

End Class

''' <summary>
''' Generic extensions block that makes no attempt to interpret its children.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="extensionsType2", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class extensionsType2

    ''' <summary>
    ''' XmlAnyElement collects every child element of extensions as a raw XmlElement, so foreign
    ''' content is read in and written back unchanged. With no children the array stays Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As System.Xml.XmlElement

End Class

''' <summary>
''' Sequence of pt elements, with list-style members that all forward to the lazily created
''' ptCollection.
''' </summary>
<System.Serializable> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="ptsegType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
Public Class ptsegType
    ''' <summary>
    ''' The serialized field. Each item is written as its own pt element directly under the segment,
    ''' with no wrapper element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(ptType), ElementName:="pt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pptCollection As Cartography.XsdGpx.ptTypeCollection

    ''' <summary>
    ''' DispId -4 is the COM identifier for an enumerator, which lets COM clients run For Each over
    ''' the points.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(-4)> _
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Return Me.ptCollection.GetEnumerator
    End Function

    ''' <summary>
    ''' Returns whatever the collection's Add returns. Going through ptCollection means the first
    ''' Add works even when no collection exists yet.
    ''' </summary>
    Public Function Add(ByVal obj As Cartography.XsdGpx.ptType) As Cartography.XsdGpx.ptType
        Return Me.ptCollection.Add(obj)
    End Function

    <System.Xml.Serialization.XmlIgnore()> _
    Default Public ReadOnly Property Item(ByVal index As Integer) As Cartography.XsdGpx.ptType
        Get
            Return Me.ptCollection.Item(index)
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.ptCollection.Count
        End Get
    End Property

    Public Sub Clear()
        Me.ptCollection.Clear()
    End Sub

    ''' <summary>
    ''' Looks up the point at index, then removes it by reference and returns it to the caller. An
    ''' invalid index fails at the Item lookup, before anything is removed.
    ''' </summary>
    Public Function Remove(ByVal index As Integer) As Cartography.XsdGpx.ptType
        Dim curobj As Cartography.XsdGpx.ptType = Me.ptCollection.Item(index)
        Dim retobj As Cartography.XsdGpx.ptType = curobj
        Me.ptCollection.Remove(curobj)
        Return retobj
    End Function

    ''' <summary>
    ''' CType throws InvalidCastException for any object that is not a ptType.
    ''' </summary>
    Public Sub Remove(ByVal obj As Object)
        Me.ptCollection.Remove(CType(obj, Cartography.XsdGpx.ptType))
    End Sub

    ''' <summary>
    ''' Creates the collection on first access, so every forwarding member above works on a new or
    ''' deserialized segment without a null check. The setter may store Nothing; the next read
    ''' replaces it with a new collection.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property ptCollection() As Cartography.XsdGpx.ptTypeCollection
        Get
            If (Me.pptCollection Is Nothing) Then
                Me.pptCollection = New Cartography.XsdGpx.ptTypeCollection
            End If
            Return Me.pptCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.ptTypeCollection)
            Me.pptCollection = value
        End Set
    End Property

End Class

''' <summary>
''' Track extensions made of known elements from the gpx_style namespace and from the XsdGpxBelrifen
''' namespace. Unlike extensionsType2, other child elements are not kept.
''' </summary>
<System.Serializable> _
<System.Xml.Serialization.XmlType(TypeName:="extensionsTrkType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class extensionsTrkType

    ''' <summary>
    ''' Known children of a track's extensions element. Each is written only when its field is not
    ''' Nothing, because IsNullable False makes the serializer omit null members.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxStyle.line), ElementName:="line", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public pline As Cartography.XsdGpxStyle.line
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptext As Cartography.XsdGpxStyle.text
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpxBelrifen.trkoptions), ElementName:="trkoptions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/gpx_belrifen/1/1")> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptrkoptions As Cartography.XsdGpxBelrifen.trkoptions

    ''' <summary>
    ''' Reading line, even just to inspect it, creates an empty line object. That object is then
    ''' written as a line element on the next save; read pline to test for presence without that
    ''' side effect.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property line() As Cartography.XsdGpxStyle.line
        Get
            If (Me.pline Is Nothing) Then
                Me.pline = New Cartography.XsdGpxStyle.line
            End If
            Return Me.pline
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.line)
            Me.pline = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text
            End If
            Return Me.ptext
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.text)
            Me.ptext = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property trkoptions() As Cartography.XsdGpxBelrifen.trkoptions
        Get
            If (Me.ptrkoptions Is Nothing) Then
                Me.ptrkoptions = New Cartography.XsdGpxBelrifen.trkoptions
            End If
            Return Me.ptrkoptions
        End Get
        Set(ByVal value As Cartography.XsdGpxBelrifen.trkoptions)
            Me.ptrkoptions = value
        End Set
    End Property

End Class

''' <summary>
''' A GPX track: descriptive text fields, links, a number, a type, extensions and segments. The
''' serializer writes the elements in field order, so keep the fields in the GPX schema sequence.
''' </summary>
<System.Serializable> _
<System.Xml.Serialization.XmlType(TypeName:="trkType", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class trkType

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pname As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="cmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pcmt As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pdesc As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="src", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public psrc As String
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plinkCollection As Cartography.XsdGpx.linkTypeCollection
    ''' <summary>
    ''' The schema type is nonNegativeInteger, but the value is kept as text, so no numeric range is
    ''' enforced on assignment.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="number", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="nonNegativeInteger", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public pnumber As String
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.Xml.Serialization.XmlElement(ElementName:="type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    Public ptype As String
    ''' <summary>
    ''' Declared as extensionsTrkType, so only line, text and trkoptions children are mapped. Any
    ''' other child of a track's extensions has no field to land in.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.extensionsTrkType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As Cartography.XsdGpx.extensionsTrkType
    <System.Xml.Serialization.XmlElement(Type:=GetType(Cartography.XsdGpx.trksegType), ElementName:="trkseg", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/1/1")> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptrksegCollection As Cartography.XsdGpx.trksegTypeCollection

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
    Public Property cmt() As String
        Get
            Return Me.pcmt
        End Get
        Set(ByVal value As String)
            Me.pcmt = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal value As String)
            Me.pdesc = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property src() As String
        Get
            Return Me.psrc
        End Get
        Set(ByVal value As String)
            Me.psrc = value
        End Set
    End Property

    ''' <summary>
    ''' As with extensions and trksegCollection, this getter creates the member when it is absent.
    ''' Once created, a non-null member is included in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property linkCollection() As Cartography.XsdGpx.linkTypeCollection
        Get
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New Cartography.XsdGpx.linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.linkTypeCollection)
            Me.plinkCollection = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property number() As String
        Get
            Return Me.pnumber
        End Get
        Set(ByVal value As String)
            Me.pnumber = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set(ByVal value As String)
            Me.ptype = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily created on read. After any access through this property the track gets an extensions
    ''' element when saved, even if every child stays unset.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property extensions() As Cartography.XsdGpx.extensionsTrkType
        Get
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New Cartography.XsdGpx.extensionsTrkType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal value As Cartography.XsdGpx.extensionsTrkType)
            Me.pextensions = value
        End Set
    End Property

    ''' <summary>
    ''' Segments are written as repeated trkseg elements directly under trk, in collection order.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property trksegCollection() As Cartography.XsdGpx.trksegTypeCollection
        Get
            If (Me.ptrksegCollection Is Nothing) Then
                Me.ptrksegCollection = New Cartography.XsdGpx.trksegTypeCollection
            End If
            Return Me.ptrksegCollection
        End Get
        Set(ByVal value As Cartography.XsdGpx.trksegTypeCollection)
            Me.ptrksegCollection = value
        End Set
    End Property

End Class

''' <summary>
''' Adds nothing to gpxType except the XmlRoot mapping. Pass GetType(gpx) to XmlSerializer to read
''' or write a whole document whose top element is gpx in the GPX 1.1 namespace.
''' </summary>
<System.Serializable> _
<System.Xml.Serialization.XmlRoot(ElementName:="gpx", [Namespace]:="http://www.topografix.com/GPX/1/1", IsNullable:=False)> _
Public Class gpx
    Inherits gpxType
End Class

End Namespace
