' Defines the serializable object model for the map schema: strongly typed ArrayList collections
' plus classes for bounding boxes, polygons and vector content. Each class keeps its XML mapping
' on public p-prefixed fields and exposes XmlIgnore properties over them, so XmlSerializer touches
' the fields only. Optional decimal and boolean attributes carry Specified flags that the property
' setters raise. Element and collection properties create their backing object on first read, so
' callers never receive Nothing from them. polygonType nests the gpx_style line, fill and text
' classes under that namespace, and both polygonType and vectType reuse vboundsType for their
' bounds element.
Namespace XsdMap
    ''' <summary>
    ''' Typed view over ArrayList for icon items. XmlSerializer treats it as a collection through
    ''' the integer default indexer and the one-argument Add, and writes each item under the element
    ''' name given on the field that holds it.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class iconTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' CType casts the stored Object back. An item that is not an iconType, put in through the
        ''' untyped base ArrayList members, makes this getter throw InvalidCastException. An index
        ''' outside 0 to Count-1 throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As iconType
            Get
                Return CType(MyBase.Item(index), iconType)
            End Get
            Set(ByVal value As iconType)
                MyBase.Item(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns its argument, so a caller can add an instance and keep using it in one
        ''' expression. Nothing is accepted and stored as an item.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As iconType) As iconType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a freshly constructed iconType and returns it, so the caller fills in the new
        ''' element after it is already in the list.
        ''' </summary>
        Public Overloads Function Add() As iconType
            Return Me.Add(New iconType)
        End Function

        ''' <summary>
        ''' Valid indexes run from 0 to Count inclusive; inserting at Count appends.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As iconType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' Removes only the first item that matches obj under ArrayList's Equals test, and does
        ''' nothing if no item matches.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As iconType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Same typed wrapper pattern as iconTypeCollection, holding grefpntType items.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class grefpntTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As grefpntType
            Get
                Return CType(MyBase.Item(index), grefpntType)
            End Get
            Set(ByVal value As grefpntType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As grefpntType) As grefpntType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Example: on an empty list, Add() raises Count to 1 and returns the new item, which sits
        ''' at index 0.
        ''' </summary>
        Public Overloads Function Add() As grefpntType
            Return Me.Add(New grefpntType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As grefpntType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As grefpntType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper holding Double values. Each value is boxed when stored in the ArrayList and
    ''' unboxed on read.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class invCoeffCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As Double
            Get
                ' DirectCast unboxes only an exact boxed Double. A boxed Integer or Single placed
                ' through the base Add(Object) makes this throw InvalidCastException, where CType
                ' would have converted it.
                Return DirectCast(MyBase.Item(index), Double)
            End Get
            Set(ByVal value As Double)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As Double
            ' New Double is 0.0, so this appends a zero coefficient and returns the value 0.0
            ' rather than something the caller could edit. Set the real value afterwards through
            ' Item.
            Return Me.Add(New Double)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As Double)
            ' Boxed Doubles compare by value, so Remove(2.5) drops the first 2.5 in the list.
            ' Double.Equals also matches NaN to NaN, so Remove(Double.NaN) removes a stored NaN.
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed list of partType items. polygonType writes it as a run of parts elements directly
    ''' inside the polygon, with no wrapper element.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class partTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As partType
            Get
                Return CType(MyBase.Item(index), partType)
            End Get
            Set(ByVal value As partType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As partType) As partType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As partType
            Return Me.Add(New partType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As partType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As partType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for linkType items, built like iconTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As linkType
            Get
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal value As linkType)
                ' The setter replaces the item at an existing index and cannot grow the list, so
                ' the index must be below Count.
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As linkType
            Return Me.Add(New linkType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for pntType items, with the same cast and index rules as iconTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class pntTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As pntType
            Get
                Return CType(MyBase.Item(index), pntType)
            End Get
            Set(ByVal value As pntType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As pntType) As pntType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a default pntType and hands it back for the caller to fill in.
        ''' </summary>
        Public Overloads Function Add() As pntType
            Return Me.Add(New pntType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As pntType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As pntType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed list behind vectType's repeated theme elements.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class themeTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As themeType
            Get
                Return CType(MyBase.Item(index), themeType)
            End Get
            Set(ByVal value As themeType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As themeType) As themeType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As themeType
            Return Me.Add(New themeType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As themeType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As themeType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for multiPointType items, built like iconTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class multiPointTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As multiPointType
            Get
                Return CType(MyBase.Item(index), multiPointType)
            End Get
            Set(ByVal value As multiPointType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As multiPointType) As multiPointType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As multiPointType
            Return Me.Add(New multiPointType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As multiPointType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As multiPointType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for polygonType items; each item keeps its own attributes, bounds, style
    ''' elements and parts list.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class polygonTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As polygonType
            Get
                Return CType(MyBase.Item(index), polygonType)
            End Get
            Set(ByVal value As polygonType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As polygonType) As polygonType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As polygonType
            Return Me.Add(New polygonType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As polygonType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As polygonType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed list behind vectType's repeated comment elements.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class commentTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As commentType
            Get
                Return CType(MyBase.Item(index), commentType)
            End Get
            Set(ByVal value As commentType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As commentType) As commentType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As commentType
            Return Me.Add(New commentType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As commentType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As commentType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for polyLineType items, built like iconTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class polyLineTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As polyLineType
            Get
                Return CType(MyBase.Item(index), polyLineType)
            End Get
            Set(ByVal value As polyLineType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As polyLineType) As polyLineType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As polyLineType
            Return Me.Add(New polyLineType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As polyLineType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As polyLineType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Same Double wrapper as invCoeffCollection, with the same boxing and exact-type unboxing
    ''' rules.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class forCoeffCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As Double
            Get
                Return DirectCast(MyBase.Item(index), Double)
            End Get
            Set(ByVal value As Double)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As Double
            ' Appends 0.0 and returns it, as in invCoeffCollection.
            Return Me.Add(New Double)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As Double)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper for pointType items, built like iconTypeCollection.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class pointTypeCollection
        Inherits System.Collections.ArrayList

        Default Public Overloads Property Item(ByVal index As Integer) As pointType
            Get
                Return CType(MyBase.Item(index), pointType)
            End Get
            Set(ByVal value As pointType)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal obj As pointType) As pointType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As pointType
            Return Me.Add(New pointType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As pointType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As pointType)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Bounding box written as four optional decimal attributes on a bounds element. Each value is
    ''' stored as given, and no ordering between the minimum and maximum values is enforced here.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="vboundsType")> _
    Public Class vboundsType

        ''' <summary>
        ''' The attribute fields stay public for XmlSerializer, and EditorBrowsable Advanced hides
        ''' them from default IntelliSense listings so that callers use the properties.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="minx", DataType:="decimal")> _
        Public pminx As System.Decimal

        ''' <summary>
        ''' While False, the minx attribute is left out. A box with only minx set to 1.5 serializes
        ''' with minx=1.5 as its only attribute.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pminxSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="miny", DataType:="decimal")> _
        Public pminy As System.Decimal

        ''' <summary>
        ''' Controls miny the same way; reading a bounds element that has a miny attribute sets it
        ''' True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pminySpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="maxx", DataType:="decimal")> _
        Public pmaxx As System.Decimal

        ''' <summary>
        ''' Controls maxx the same way as minx.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pmaxxSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="maxy", DataType:="decimal")> _
        Public pmaxy As System.Decimal

        ''' <summary>
        ''' Controls maxy the same way as minx.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pmaxySpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property minx() As System.Decimal
            Get
                Return Me.pminx
            End Get
            Set(ByVal value As System.Decimal)
                Me.pminx = value
                ' The flag is raised on every set, so assigning 0D still writes minx=0. A value
                ' placed in pminx directly stays unwritten until pminxSpecified is set.
                Me.pminxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property miny() As System.Decimal
            Get
                Return Me.pminy
            End Get
            Set(ByVal value As System.Decimal)
                Me.pminy = value
                Me.pminySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property maxx() As System.Decimal
            Get
                Return Me.pmaxx
            End Get
            Set(ByVal value As System.Decimal)
                Me.pmaxx = value
                ' Same flag rule as minx: any assignment through this property makes maxx appear
                ' in the output.
                Me.pmaxxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property maxy() As System.Decimal
            Get
                Return Me.pmaxy
            End Get
            Set(ByVal value As System.Decimal)
                Me.pmaxy = value
                Me.pmaxySpecified = True
            End Set
        End Property

        ''' <summary>
        ''' All four flags start False, so a new vboundsType serializes as a bounds element with no
        ''' attributes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Polygon entry. Label, visible and selected become attributes of the polygon element, while
    ''' bounds, the gpx_style line, fill and text, and the parts list become child elements.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="polygonType")> _
    Public Class polygonType

        ''' <summary>
        ''' String attribute with no Specified flag. XmlSerializer omits it while it is Nothing and
        ''' writes it otherwise.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string")> _
        Public plabel As String

        ''' <summary>
        ''' A Boolean defaulting to False cannot signal absence, so pvisibleSpecified decides
        ''' whether visible is written. Reading a polygon without the attribute leaves both fields
        ''' False.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="visible", DataType:="boolean")> _
        Public pvisible As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pvisibleSpecified As Boolean

        ''' <summary>
        ''' Same flag pairing as visible. Setting selected to False through the property still
        ''' writes selected=false.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' Bounds child in the map namespace, omitted while Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="bounds", Type:=GetType(vboundsType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pbounds As vboundsType

        ''' <summary>
        ''' Uses the root-capable XsdGpxStyle.line subclass as the element type, with the gpx_style
        ''' namespace, so this child is qualified by that namespace rather than the map one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="line", Type:=GetType(XsdGpxStyle.line), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pline As XsdGpxStyle.line

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="fill", Type:=GetType(XsdGpxStyle.fill), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pfill As XsdGpxStyle.fill

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="text", Type:=GetType(XsdGpxStyle.text), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ptext As XsdGpxStyle.text

        ''' <summary>
        ''' A list has no Specified flag. A Nothing or empty collection writes no parts element, and
        ''' each item becomes one parts element, in list order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="parts", Type:=GetType(partType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppartsCollection As partTypeCollection

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property label() As String
            Get
                Return Me.plabel
            End Get
            Set(ByVal value As String)
                Me.plabel = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property visible() As Boolean
            Get
                Return Me.pvisible
            End Get
            Set(ByVal value As Boolean)
                Me.pvisible = value
                Me.pvisibleSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As vboundsType
            Get
                ' Reading bounds on a polygon that had none attaches an empty vboundsType, which
                ' then serializes as an empty bounds element.
                If (Me.pbounds Is Nothing) Then
                    Me.pbounds = New vboundsType
                End If
                Return Me.pbounds
            End Get
            Set(ByVal value As vboundsType)
                Me.pbounds = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property line() As XsdGpxStyle.line
            Get
                ' Same lazy creation for line, fill and text. Touching one of them only to inspect
                ' it adds that style element to the output, so check pline, pfill or ptext for
                ' Nothing instead.
                If (Me.pline Is Nothing) Then
                    Me.pline = New XsdGpxStyle.line
                End If
                Return Me.pline
            End Get
            Set(ByVal value As XsdGpxStyle.line)
                Me.pline = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property fill() As XsdGpxStyle.fill
            Get
                If (Me.pfill Is Nothing) Then
                    Me.pfill = New XsdGpxStyle.fill
                End If
                Return Me.pfill
            End Get
            Set(ByVal value As XsdGpxStyle.fill)
                Me.pfill = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property text() As XsdGpxStyle.text
            Get
                If (Me.ptext Is Nothing) Then
                    Me.ptext = New XsdGpxStyle.text
                End If
                Return Me.ptext
            End Get
            Set(ByVal value As XsdGpxStyle.text)
                Me.ptext = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property partsCollection() As partTypeCollection
            Get
                ' Lets callers add parts without first assigning a list, and the created list
                ' stays on the polygon.
                If (Me.ppartsCollection Is Nothing) Then
                    Me.ppartsCollection = New partTypeCollection
                End If
                Return Me.ppartsCollection
            End Get
            Set(ByVal value As partTypeCollection)
                Me.ppartsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Parameterless constructor used by XmlSerializer. Every field starts as Nothing or False,
        ''' so nothing optional is written until it is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Vector content: one optional bounds element followed by repeated icon, comment and theme
    ''' elements. Each list is written directly under the element this type maps, without a wrapper.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="vectType")> _
    Public Class vectType

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="bounds", Type:=GetType(vboundsType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pbounds As vboundsType

        ''' <summary>
        ''' Each iconType in this list becomes one icon element in the map namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="icon", Type:=GetType(iconType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public piconCollection As iconTypeCollection

        ''' <summary>
        ''' Each commentType becomes one comment element; a Nothing list writes none.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="comment", Type:=GetType(commentType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pcommentCollection As commentTypeCollection

        ''' <summary>
        ''' Each themeType becomes one theme element, after the icons and comments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="theme", Type:=GetType(themeType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pthemeCollection As themeTypeCollection

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As vboundsType
            Get
                ' As in polygonType, a read alone creates an empty bounds and keeps it.
                If (Me.pbounds Is Nothing) Then
                    Me.pbounds = New vboundsType
                End If
                Return Me.pbounds
            End Get
            Set(ByVal value As vboundsType)
                Me.pbounds = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property iconCollection() As iconTypeCollection
            Get
                ' Creating the list on demand lets iconCollection.Add() work on a fresh vectType.
                ' An empty list created this way writes nothing.
                If (Me.piconCollection Is Nothing) Then
                    Me.piconCollection = New iconTypeCollection
                End If
                Return Me.piconCollection
            End Get
            Set(ByVal value As iconTypeCollection)
                Me.piconCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property commentCollection() As commentTypeCollection
            Get
                ' Same on-demand creation as iconCollection.
                If (Me.pcommentCollection Is Nothing) Then
                    Me.pcommentCollection = New commentTypeCollection
                End If
                Return Me.pcommentCollection
            End Get
            Set(ByVal value As commentTypeCollection)
                Me.pcommentCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property themeCollection() As themeTypeCollection
            Get
                ' Same on-demand creation as iconCollection; replacing the list through the setter
                ' detaches the old one from this object.
                If (Me.pthemeCollection Is Nothing) Then
                    Me.pthemeCollection = New themeTypeCollection
                End If
                Return Me.pthemeCollection
            End Get
            Set(ByVal value As themeTypeCollection)
                Me.pthemeCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Needed by XmlSerializer when reading; every field starts as Nothing until assigned or
        ''' read through its property.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace
