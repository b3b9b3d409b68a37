' Maps the metadata, extensions and root elements of the conversion-units XML onto .NET classes so
' that XmlSerializer can read and write them. Each value lives in a public p-prefixed field that
' carries the element mapping. A matching property marked XmlIgnore wraps each field, so every
' value reaches the XML only once, through its field. Properties holding nested objects create an
' empty instance on first read, and the time properties raise a Specified flag that decides
' whether the element is written at all. The root class adds only the element name to the type it
' inherits.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace XsdConversionUnits

  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", Namespace:="http://www.belrifen.it/xsd/conversionUnits/1/1"), _
   System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class metadataType

    ''' <summary>
    ''' ptime starts at the current local time but ptimeSpecified stays False, so a freshly built
    ''' instance writes no time element until time or timeUtc is set or the flag is raised.
    ''' </summary>
    Public Sub New()
      Me.ptime = Now
    End Sub

    ''' <summary>
    ''' The serializer reads and writes this public field, and the name property only wraps it.
    ''' EditorBrowsable Advanced keeps the raw field out of ordinary member lists. With IsNullable
    ''' False, a Nothing value leaves the element out instead of writing a nil marker.
    ''' </summary>
    <system.Xml.Serialization.xmlElementAttribute("name", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
       System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As String

    <system.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
      Get
        Return Me.pname
      End Get
      Set(ByVal value As String)
        Me.pname = value
      End Set
    End Property

    <system.Xml.Serialization.xmlElementAttribute("desc", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdesc As String

    <system.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property desc() As String
      Get
        Return Me.pdesc
      End Get
      Set(ByVal value As String)
        Me.pdesc = value
      End Set
    End Property

    ''' <summary>
    ''' As with the other object-valued fields, Nothing here means no author element is written.
    ''' </summary>
    <system.Xml.Serialization.xmlElementAttribute("author", GetType(personType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
       System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As personType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As personType
      Get
        ' Reading author is enough to create an empty personType. From then on the field is
        ' non-null, so the next serialization writes an author element.
        If (Me.pauthor Is Nothing) Then
          Me.pauthor = New personType()
        End If
        Return Me.pauthor
      End Get
      Set(ByVal value As personType)
        Me.pauthor = value
      End Set
    End Property

    <system.Xml.Serialization.xmlElementAttribute("copyright", GetType(copyrightType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
       System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property copyright() As copyrightType
      Get
        If (Me.pcopyright Is Nothing) Then
          Me.pcopyright = New copyrightType()
        End If
        Return Me.pcopyright
      End Get
      Set(ByVal value As copyrightType)
        Me.pcopyright = value
      End Set
    End Property

    ''' <summary>
    ''' XmlElement on a collection field writes each linkType item as its own link element directly
    ''' under metadata, with no wrapping element. Reading fills the collection from those repeated
    ''' elements in document order.
    ''' </summary>
    <system.Xml.Serialization.xmlElementAttribute("link", GetType(linkType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
       System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property linkCollection() As linkTypeCollection
      Get
        ' On a new instance the field is Nothing. The getter replaces that with an empty
        ' collection so callers can Add without a null check.
        If (Me.plinkCollection Is Nothing) Then
          Me.plinkCollection = New linkTypeCollection()
        End If
        Return Me.plinkCollection
      End Get
      Set(ByVal value As linkTypeCollection)
        Me.plinkCollection = value
      End Set
    End Property

    <system.Xml.Serialization.xmlElementAttribute("time", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, DataType:="dateTime", IsNullable:=False), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptime As System.DateTime

    ''' <summary>
    ''' XmlSerializer pairs this flag with ptime by name. It writes the time element only while the
    ''' flag is True and sets the flag to True when the element is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property time() As Date
      Get
        Return Me.ptime
      End Get
      Set(ByVal value As Date)
        Me.ptime = value
        ' Raising the flag here is what makes an assigned time appear in the output; assigning
        ' ptime directly does not.
        Me.ptimeSpecified = True
      End Set
    End Property

    <system.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As Date
      Get
        ' The stored value is treated as local time. In a UTC+1 zone, a stored 13:00 is returned
        ' as 12:00 here.
        Return Me.ptime.ToUniversalTime
      End Get
      Set(ByVal value As Date)
        ' ToLocalTime treats a value of Unspecified kind as UTC. Setting 12:00 in a UTC+1 zone
        ' stores 13:00, so time then returns 13:00 while timeUtc returns 12:00.
        Me.ptime = value.ToLocalTime
        Me.ptimeSpecified = True
      End Set
    End Property

    <system.Xml.Serialization.xmlElementAttribute("keywords", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False), _
      System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pkeywords As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property keywords() As String
      Get
        Return Me.pkeywords
      End Get
      Set(ByVal value As String)
        Me.pkeywords = value
      End Set
    End Property

    <system.Xml.Serialization.xmlElementAttribute("extensions", GetType(extensionsType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", Form:=XmlSchemaForm.Qualified, IsNullable:=False), _
       System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
      Get
        If (Me.pextensions Is Nothing) Then
          Me.pextensions = New extensionsType()
        End If
        Return Me.pextensions
      End Get
      Set(ByVal value As extensionsType)
        Me.pextensions = value
      End Set
    End Property

  End Class

  <System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", Namespace:="http://www.belrifen.it/xsd/conversionUnits/1/1"), _
   System.SerializableAttribute(), _
  System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class extensionsType

    ''' <summary>
    ''' XmlAnyElement collects every child element that no other member maps and writes it back
    ''' unchanged. Unknown extension content therefore survives a read-then-write round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As XmlElement

  End Class

  ''' <summary>
  ''' Only the root element name and namespace come from here; all content members come from
  ''' conversionUnitsType. A document must start with a conversionUnits element in this namespace to
  ''' deserialize as this class.
  ''' </summary>
  <System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", ElementName:="conversionUnits", _
   IsNullable:=False), _
   SerializableAttribute()> _
   Public Class conversionUnits
    Inherits conversionUnitsType
  End Class


End Namespace
