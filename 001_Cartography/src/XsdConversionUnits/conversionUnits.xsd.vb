' Each class here maps a schema element onto objects for System.Xml.Serialization.XmlSerializer.
' The public fields whose names start with p carry the element and attribute mappings. The
' properties marked XmlIgnore wrap those fields for code and are never serialized themselves.
' Getters for nested objects and collections create an empty instance on first read, so the
' property never returns Nothing. That creation also fills the field, so an element that was only
' read becomes non-null and is written on the next serialization. The typed collections are what
' the XmlElement-mapped collection field holds, so repeated child elements deserialize into them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Collections
Imports System.Xml


Namespace XsdConversionUnits
    
    ''' <summary>
    ''' The constant's value equals the namespace literal that every XmlType and XmlElement
    ''' attribute below repeats; attributes do not reference it, so changing the namespace means
    ''' editing the literals and this constant together.
    ''' </summary>
    Public Module Declarations
        
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/conversionUnits/1/1"
    End Module

    ''' <summary>
    ''' Typed list over ArrayList. Because its Add and Item are declared without Overloads, VB hides
    ''' the base members of the same name when the list is used through this type. Through an
    ''' ArrayList or IList reference, any object can still be stored, and reading it back through
    ''' Item then throws InvalidCastException. XmlSerializer takes the item type from the typed
    ''' default Item and fills the list through the typed Add.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class conversionUnitTypeCollection
        Inherits ArrayList
        
        ''' <summary>
        ''' Returns the argument instead of the index that ArrayList.Add gives, so a caller can
        ''' append and keep working with the same instance.
        ''' </summary>
        Public Function Add(ByVal obj As conversionUnitType) As conversionUnitType
            MyBase.Add(obj)
            Return obj
        End Function
        
        ''' <summary>
        ''' Appends a blank conversionUnitType and returns it, so its fields can be filled in place
        ''' after it is already in the list.
        ''' </summary>
        Public Function Add() As conversionUnitType
            Return Add(New conversionUnitType)
        End Function
        
        ''' <summary>
        ''' As with ArrayList, index must lie between 0 and Count inclusive, otherwise
        ''' ArgumentOutOfRangeException is thrown.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal obj As conversionUnitType)
            MyBase.Insert(index, obj)
        End Sub
        
        ''' <summary>
        ''' ArrayList.Remove drops the first element that Equals the argument. conversionUnitType
        ''' does not override Equals, so this is reference identity: an equal-looking copy is not
        ''' removed, and an absent object is a silent no-op.
        ''' </summary>
        Public Sub Remove(ByVal obj As conversionUnitType)
            MyBase.Remove(obj)
        End Sub
        
        ''' <summary>
        ''' Shadows replaces the Object-typed indexer with a typed one. The getter casts with CType,
        ''' and an index outside 0 to Count-1 throws ArgumentOutOfRangeException from ArrayList.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As conversionUnitType
            Get
                Return CType(MyBase.Item(index),conversionUnitType)
            End Get
            Set(ByVal value As conversionUnitType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape and rules as conversionUnitTypeCollection, specialised for linkType.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class linkTypeCollection
        Inherits ArrayList
        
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
                Return CType(MyBase.Item(index),linkType)
            End Get
            Set(ByVal value As linkType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Maps name, email and link child elements. IsNullable false on each means a field left as
    ''' Nothing makes the serializer omit the element rather than write it as nil.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class personType
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(emailType), ElementName:="email", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pemail As emailType
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public plink As linkType
        
        ''' <summary>
        ''' Plain passthrough with no lazy creation, so name can return Nothing, unlike email and
        ''' link.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set
                Me.pname = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property email() As emailType
            Get
                ' Lazy creation: the first read stores a new empty emailType in pemail. From then
                ' on the element is emitted even if none of its values were set.
                If (Me.pemail Is Nothing) Then
                    Me.pemail = New emailType()
                End If
                Return Me.pemail
            End Get
            Set
                Me.pemail = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property link() As linkType
            Get
                ' Same lazy creation as email, for the link element.
                If (Me.plink Is Nothing) Then
                    Me.plink = New linkType()
                End If
                Return Me.plink
            End Get
            Set
                Me.plink = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="conversionUnitsType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class conversionUnitsType
        
        ''' <summary>
        ''' version and creator serialize as XML attributes of the root element, not as child
        ''' elements; a Nothing value leaves the attribute out.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pversion As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="creator", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pcreator As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(metadataType), ElementName:="metadata", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pmetadata As metadataType
        
        ''' <summary>
        ''' XmlElement on a collection field makes each item its own conversionUnit element directly
        ''' inside the parent, with no wrapping element. On reading, every conversionUnit found is
        ''' appended to this collection.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(conversionUnitType), ElementName:="conversionUnit", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pconversionUnitCollection As conversionUnitTypeCollection
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pextensions As extensionsType
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property version() As String
            Get
                Return Me.pversion
            End Get
            Set
                Me.pversion = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property creator() As String
            Get
                Return Me.pcreator
            End Get
            Set
                Me.pcreator = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property metadata() As metadataType
            Get
                ' Returns a fresh metadataType on first read, so callers can set its members
                ' without a null check; this also makes the element appear on the next write.
                If (Me.pmetadata Is Nothing) Then
                    Me.pmetadata = New metadataType()
                End If
                Return Me.pmetadata
            End Get
            Set
                Me.pmetadata = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property conversionUnitCollection() As conversionUnitTypeCollection
            Get
                ' Creates the list on demand, so conversionUnitCollection.Add works on a freshly
                ' constructed object. Once created, an empty list simply writes no conversionUnit
                ' elements.
                If (Me.pconversionUnitCollection Is Nothing) Then
                    Me.pconversionUnitCollection = New conversionUnitTypeCollection()
                End If
                Return Me.pconversionUnitCollection
            End Get
            Set
                Me.pconversionUnitCollection = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property extensions() As extensionsType
            Get
                ' Same lazy creation for extensions, with the same side effect of the element
                ' being emitted once read.
                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType()
                End If
                Return Me.pextensions
            End Get
            Set
                Me.pextensions = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class linkType
        
        ''' <summary>
        ''' href is an attribute typed anyURI in the schema, but it is held as a plain String and
        ''' its format is not checked here.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="href", DataType:="anyURI"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public phref As String
        
        ''' <summary>
        ''' text and type are child elements; a Nothing value omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="text", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptext As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="type", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptype As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property href() As String
            Get
                Return Me.phref
            End Get
            Set
                Me.phref = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property text() As String
            Get
                Return Me.ptext
            End Get
            Set
                Me.ptext = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property type() As String
            Get
                Return Me.ptype
            End Get
            Set
                Me.ptype = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class emailType
        
        ''' <summary>
        ''' id and domain are both attributes of the email element; each is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="id", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pid As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="domain", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pdomain As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property id() As String
            Get
                Return Me.pid
            End Get
            Set
                Me.pid = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property domain() As String
            Get
                Return Me.pdomain
            End Get
            Set
                Me.pdomain = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class copyrightType
        
        ''' <summary>
        ''' author is an attribute, while year and license are child elements.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="author", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pauthor As String
        
        ''' <summary>
        ''' The schema type is gYear, but the value is kept as a String. For example, setting year
        ''' to "2x" is accepted here and written as-is.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="year", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pyear As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="license", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public plicense As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set
                Me.pauthor = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set
                Me.pyear = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property license() As String
            Get
                Return Me.plicense
            End Get
            Set
                Me.plicense = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="conversionUnitType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public Class conversionUnitType
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="nick", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pnick As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="nickArea", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pnickArea As String
        
        ''' <summary>
        ''' Double is a value type and can never be Nothing. Whether the scale element exists is
        ''' therefore tracked by pscaleSpecified rather than by the field.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="scale", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="double", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pscale As Double
        
        ''' <summary>
        ''' Follows the XmlSerializer member-plus-Specified convention. When False, pscale is not
        ''' written even if it holds a value. When reading, the serializer sets it True only if a
        ''' scale element was present. XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pscaleSpecified As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set
                Me.pname = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nick() As String
            Get
                Return Me.pnick
            End Get
            Set
                Me.pnick = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nickArea() As String
            Get
                Return Me.pnickArea
            End Get
            Set
                Me.pnickArea = value
            End Set
        End Property
        
        ''' <summary>
        ''' Only this setter raises the flag. Writing pscale directly leaves pscaleSpecified as it
        ''' was.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property scale() As Double
            Get
                Return Me.pscale
            End Get
            Set
                Me.pscale = value
                ' Worked example: on a new object, scale = 0.5 sets the flag and serialization
                ' writes a scale element holding 0.5. Assigning pscale = 0.5 directly leaves the
                ' flag False, so no scale element is written and the value is lost on a round
                ' trip.
                Me.pscaleSpecified = true
            End Set
        End Property
    End Class
    
End Namespace
