Namespace XsdMap

    ''' <summary>
    ''' One vertex of a multipoint or of a part: two decimal attributes, each written only while its
    ''' Specified flag is set. The property setters set the flag.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="pntType")> _
    Public Class pntType

        ''' <summary>
        ''' The x coordinate as a decimal attribute. XmlSerializer reads and writes this public
        ''' field, not the x property below. The EditorBrowsable setting only hides the field from
        ''' the editor's member lists. The field stays public because the serializer can only reach
        ''' public members.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal")> _
        Public px As System.Decimal

        ''' <summary>
        ''' XmlSerializer pairs this flag with px by its name. When it is False, no x attribute is
        ''' written. When reading, the serializer sets it True only if the element carried an x
        ''' attribute. Assigning px directly leaves the flag alone, so that value is dropped on
        ''' output unless the flag is also set.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pxSpecified As Boolean

        ''' <summary>
        ''' The y coordinate follows the same pattern as px: the field is serialized as the y
        ''' attribute, and it is emitted only while pySpecified is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal")> _
        Public py As System.Decimal

        ''' <summary>
        ''' Governs y exactly as pxSpecified governs x. The two flags are independent, so a vertex
        ''' can carry x without y, or the reverse.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pySpecified As Boolean

        ''' <summary>
        ''' Code is meant to use this wrapper. XmlIgnore keeps the serializer from treating the
        ''' property as a second x member beside the field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property x() As System.Decimal
            Get
                Return Me.px
            End Get
            Set(ByVal value As System.Decimal)
                Me.px = value
                ' Setting the flag here is what makes any value appear, zero included. Setting x =
                ' 0 writes x="0". A pntType whose x was never set writes no x attribute, and after
                ' a round trip it reads back as 0 with pxSpecified still False.
                Me.pxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property y() As System.Decimal
            Get
                Return Me.py
            End Get
            Set(ByVal value As System.Decimal)
                Me.py = value
                ' The same rule applies to y: only assignment through this property marks the
                ' value for output.
                Me.pySpecified = True
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create instances while
        ''' reading. This one leaves both flags False, so a new pntType serializes as a bare element
        ''' with no coordinates until x or y is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A list of vertices, written as repeated points elements. Add appends one vertex.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="partType")> _
    Public Class partType

        ''' <summary>
        ''' Because XmlElement is placed on a collection, each item becomes its own points element
        ''' directly inside the part, with no wrapping element. The field is Nothing until the
        ''' pointsCollection getter or deserialization fills it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="points", Type:=GetType(pntType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppointsCollection As pntTypeCollection

        ''' <summary>
        ''' Appends through the pointsCollection property rather than the field. The first Add
        ''' therefore creates the collection instead of failing on Nothing. The return value is
        ''' whatever the collection's own Add returns.
        ''' </summary>
        Public Function Add(ByVal obj As pntType) As pntType
            Return Me.pointsCollection.Add(obj)
        End Function

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pointsCollection() As pntTypeCollection
            Get
                ' Lazy creation means the getter never returns Nothing. Even after the setter has
                ' stored Nothing, the next read puts a new empty collection in its place.
                If (Me.ppointsCollection Is Nothing) Then
                    Me.ppointsCollection = New pntTypeCollection
                End If
                Return Me.ppointsCollection
            End Get
            Set(ByVal value As pntTypeCollection)
                ' Replaces the whole list. The caller's collection reference is stored as is, so
                ' later changes made through either reference are what get serialized.
                Me.ppointsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' A part starts with no collection. Serializing a part that never received a vertex writes
        ''' the part element with no points children.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A single labelled point with its own gpx_style line and fill.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="pointType")> _
    Public Class pointType

        ''' <summary>
        ''' The label as a string attribute. There is no Specified flag here: XmlSerializer simply
        ''' omits the attribute while the field is Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string")> _
        Public plabel As String

        ''' <summary>
        ''' False is both the Boolean default and a meaningful value. The pselectedSpecified flag
        ''' below is therefore what decides whether the attribute is written at all.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        ''' <summary>
        ''' This flag is paired with pselected by name. It is set by the selected property setter,
        ''' and by deserialization when the attribute is present.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal")> _
        Public px As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pxSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal")> _
        Public py As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pySpecified As Boolean

        ''' <summary>
        ''' This style element is qualified with the gpx_style namespace, not the map namespace used
        ''' by the other children. IsNullable False means a Nothing field writes no element at all,
        ''' instead of a nil-marked one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="line", Type:=GetType(XsdGpxStyle.line), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pline As XsdGpxStyle.line

        ''' <summary>
        ''' The fill style follows the same rules as pline: gpx_style namespace, and no element
        ''' while the field is Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="fill", Type:=GetType(XsdGpxStyle.fill), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pfill As XsdGpxStyle.fill

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property label() As String
            Get
                Return Me.plabel
            End Get
            Set(ByVal value As String)
                ' Unlike the Boolean and decimal setters, this one sets no flag. Whether the label
                ' is written depends only on whether the value is Nothing.
                Me.plabel = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Setting selected = False still sets the flag, so selected="false" is written.
                ' Only a point whose selected was never assigned omits the attribute.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property x() As System.Decimal
            Get
                Return Me.px
            End Get
            Set(ByVal value As System.Decimal)
                Me.px = value
                ' Marks x for output even when the value is 0, so a point at the origin still
                ' carries its coordinate.
                Me.pxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property y() As System.Decimal
            Get
                Return Me.py
            End Get
            Set(ByVal value As System.Decimal)
                Me.py = value
                ' Marks y for output in the same way. A point given only x writes no y attribute.
                Me.pySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property line() As XsdGpxStyle.line
            Get
                ' Lazy creation with a side effect. Merely reading line, for example to inspect
                ' its values, stores an empty style object, and that object is then written as an
                ' empty line element. To test whether a style exists without creating one, check
                ' pline directly.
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
                ' The same side effect applies to fill: the first read creates an empty fill that
                ' will appear in the output.
                If (Me.pfill Is Nothing) Then
                    Me.pfill = New XsdGpxStyle.fill
                End If
                Return Me.pfill
            End Get
            Set(ByVal value As XsdGpxStyle.fill)
                Me.pfill = value
            End Set
        End Property

        ''' <summary>
        ''' Every reference starts as Nothing and every flag as False. A new point written without
        ''' changes carries no attributes and no style children.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A labelled group of vertices with its own bounds and gpx_style line and fill.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="multiPointType")> _
    Public Class multiPointType

        ''' <summary>
        ''' The label of the whole group, written as an attribute and omitted while Nothing, as in
        ''' pointType.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string")> _
        Public plabel As String

        ''' <summary>
        ''' Written only when pselectedSpecified is True. The flag is set by the selected property
        ''' or by reading a document that has the attribute.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The group's own bounds, written as a map-namespace element ahead of the style elements.
        ''' The type is vboundsType.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="bounds", Type:=GetType(vboundsType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pbounds As vboundsType

        ''' <summary>
        ''' The line style for the group, in the gpx_style namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="line", Type:=GetType(XsdGpxStyle.line), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pline As XsdGpxStyle.line

        ''' <summary>
        ''' The fill style for the group, in the gpx_style namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="fill", Type:=GetType(XsdGpxStyle.fill), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pfill As XsdGpxStyle.fill

        ''' <summary>
        ''' The vertices use the bare pntType form, with x and y only. Each one is written as its
        ''' own points element after bounds, line and fill. These are not the labelled pointType
        ''' items that themeType keeps.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="points", Type:=GetType(pntType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppointsCollection As pntTypeCollection

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property label() As String
            Get
                Return Me.plabel
            End Get
            Set(ByVal value As String)
                ' Sets no flag; the label attribute is present exactly when the value is not
                ' Nothing.
                Me.plabel = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Any assignment, True or False, makes the attribute appear in the output.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As vboundsType
            Get
                ' The first read creates an empty bounds object, which is then serialized as an
                ' empty bounds element. Code that only wants to know whether bounds exist should
                ' test pbounds.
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
                ' The first read creates a default line style that will be written from then on.
                ' Assigning Nothing removes it until the next read.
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
                ' Behaves like the line getter: reading fill creates a style object that will be
                ' written as a fill element.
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
        Public Property pointsCollection() As pntTypeCollection
            Get
                ' Never returns Nothing. This type has no Add helper, so vertices are appended
                ' through this property, which creates the collection on first use.
                If (Me.ppointsCollection Is Nothing) Then
                    Me.ppointsCollection = New pntTypeCollection
                End If
                Return Me.ppointsCollection
            End Get
            Set(ByVal value As pntTypeCollection)
                ' Stores the given collection reference. Assigning Nothing clears the group until
                ' the next read, which then creates an empty collection.
                Me.ppointsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' A new multipoint has no label, no flags set, and no bounds, styles or vertices.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A labelled polyline with its own bounds, a gpx_style line and a list of parts.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="polyLineType")> _
    Public Class polyLineType

        ''' <summary>
        ''' The polyline's label attribute. It is omitted when Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string")> _
        Public plabel As String

        ''' <summary>
        ''' Written only once pselectedSpecified is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The polyline's bounds element, in the map namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="bounds", Type:=GetType(vboundsType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pbounds As vboundsType

        ''' <summary>
        ''' The polyline has a line style but no fill field, so no fill element is ever produced for
        ''' it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="line", Type:=GetType(XsdGpxStyle.line), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pline As XsdGpxStyle.line

        ''' <summary>
        ''' Each partType becomes its own parts element carrying its own repeated points. A polyline
        ''' with two parts writes two parts elements, each holding its vertices.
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
                ' Sets no flag. The label attribute's presence follows Nothing alone.
                Me.plabel = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Setting either True or False marks the attribute for output.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As vboundsType
            Get
                ' Reading bounds creates an empty bounds object, which is then written out.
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
                ' Reading line creates a default style, which is written from then on.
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
        Public Property partsCollection() As partTypeCollection
            Get
                ' Creates the parts list on first read, so callers can add parts without first
                ' checking for Nothing.
                If (Me.ppartsCollection Is Nothing) Then
                    Me.ppartsCollection = New partTypeCollection
                End If
                Return Me.ppartsCollection
            End Get
            Set(ByVal value As partTypeCollection)
                ' Stores the reference given. Assigning Nothing writes no parts until the getter
                ' recreates an empty list.
                Me.ppartsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' A new polyline has no parts and writes no child elements until one of the lazy getters
        ''' or a setter fills a field.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A named layer of points, multipoints, polylines and polygons, with its own bounds and
    ''' default gpx_style line and fill. The shapevis, labelvis and selected attributes are written
    ''' only once set.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="themeType")> _
    Public Class themeType

        ''' <summary>
        ''' The theme's description, written as an attribute. It is omitted when Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="desc", DataType:="string")> _
        Public pdesc As String

        ''' <summary>
        ''' Whether the theme's shapes are visible. Like every Boolean attribute here, it is written
        ''' only while its Specified flag is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="shapevis", DataType:="boolean")> _
        Public pshapevis As Boolean

        ''' <summary>
        ''' Paired with pshapevis by name. An unset flag means the attribute is absent, which is not
        ''' the same as shapevis="false".
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pshapevisSpecified As Boolean

        ''' <summary>
        ''' Whether the theme's labels are visible. Its own flag below controls whether it is
        ''' written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="labelvis", DataType:="boolean")> _
        Public plabelvis As Boolean

        ''' <summary>
        ''' Paired with plabelvis. It is set by the labelvis setter or by reading a document that
        ''' has the attribute.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public plabelvisSpecified As Boolean

        ''' <summary>
        ''' The selected attribute, written only while pselectedSpecified is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        ''' <summary>
        ''' Paired with pselected by name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The child elements come out in field order: bounds, line and fill first, then each
        ''' point, multipoint, polyline and polygon item. Moving these field declarations changes
        ''' the element order in the output.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="bounds", Type:=GetType(vboundsType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pbounds As vboundsType

        ''' <summary>
        ''' The theme-level line style, in the gpx_style namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="line", Type:=GetType(XsdGpxStyle.line), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pline As XsdGpxStyle.line

        ''' <summary>
        ''' The theme-level fill style, in the gpx_style namespace.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="fill", Type:=GetType(XsdGpxStyle.fill), [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pfill As XsdGpxStyle.fill

        ''' <summary>
        ''' The theme's points are full pointType items, each with a label, coordinates and its own
        ''' styles. This differs from the bare pntType vertices in parts and multipoints, even
        ''' though both are written as points elements.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="points", Type:=GetType(pointType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppointsCollection As pointTypeCollection

        ''' <summary>
        ''' Each multiPointType is written as its own multiPoints element, directly under the theme.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="multiPoints", Type:=GetType(multiPointType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pmultiPointsCollection As multiPointTypeCollection

        ''' <summary>
        ''' Each polyLineType is written as its own polyLines element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="polyLines", Type:=GetType(polyLineType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppolyLinesCollection As polyLineTypeCollection

        ''' <summary>
        ''' Each polygonType is written as its own polygons element. The collection is Nothing until
        ''' first read or deserialized.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="polygons", Type:=GetType(polygonType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public ppolygonsCollection As polygonTypeCollection

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property desc() As String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal value As String)
                ' Sets no flag. The desc attribute's presence follows Nothing alone.
                Me.pdesc = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property shapevis() As Boolean
            Get
                Return Me.pshapevis
            End Get
            Set(ByVal value As Boolean)
                Me.pshapevis = value
                ' shapevis = False still sets the flag, so shapevis="false" is written. An
                ' untouched theme writes no shapevis attribute at all.
                Me.pshapevisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property labelvis() As Boolean
            Get
                Return Me.plabelvis
            End Get
            Set(ByVal value As Boolean)
                Me.plabelvis = value
                ' The same rule applies to labelvis: any assignment makes the attribute appear.
                Me.plabelvisSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Any assignment to selected, True or False, marks it for output.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property bounds() As vboundsType
            Get
                ' Reading bounds creates an empty bounds object, which is then serialized as an
                ' empty element.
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
                ' Reading line stores a default style, which is written from then on.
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
                ' Reading fill stores a default style, which is written from then on.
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
        Public Property pointsCollection() As pointTypeCollection
            Get
                ' Creates the list on first read. The getter never returns Nothing, so callers can
                ' add items without first checking for Nothing.
                If (Me.ppointsCollection Is Nothing) Then
                    Me.ppointsCollection = New pointTypeCollection
                End If
                Return Me.ppointsCollection
            End Get
            Set(ByVal value As pointTypeCollection)
                ' Stores the caller's collection reference. Assigning Nothing empties the output
                ' until the next read creates a new list.
                Me.ppointsCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property multiPointsCollection() As multiPointTypeCollection
            Get
                ' Lazy creation with the same rules as pointsCollection.
                If (Me.pmultiPointsCollection Is Nothing) Then
                    Me.pmultiPointsCollection = New multiPointTypeCollection
                End If
                Return Me.pmultiPointsCollection
            End Get
            Set(ByVal value As multiPointTypeCollection)
                Me.pmultiPointsCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property polyLinesCollection() As polyLineTypeCollection
            Get
                ' Lazy creation with the same rules as pointsCollection.
                If (Me.ppolyLinesCollection Is Nothing) Then
                    Me.ppolyLinesCollection = New polyLineTypeCollection
                End If
                Return Me.ppolyLinesCollection
            End Get
            Set(ByVal value As polyLineTypeCollection)
                Me.ppolyLinesCollection = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property polygonsCollection() As polygonTypeCollection
            Get
                ' Lazy creation with the same rules as pointsCollection.
                If (Me.ppolygonsCollection Is Nothing) Then
                    Me.ppolygonsCollection = New polygonTypeCollection
                End If
                Return Me.ppolygonsCollection
            End Get
            Set(ByVal value As polygonTypeCollection)
                Me.ppolygonsCollection = value
            End Set
        End Property

        ''' <summary>
        ''' A new theme has every flag False and every reference Nothing. Serializing it unchanged
        ''' writes a bare element with no attributes or children.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' An icon placed at a map position in map units.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="iconType")> _
    Public Class iconType

        ''' <summary>
        ''' Written only while pselectedSpecified is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The icon's x position as a decimal attribute. It is written only while pxSpecified is
        ''' True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal")> _
        Public px As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pxSpecified As Boolean

        ''' <summary>
        ''' The icon's y position as a decimal attribute. It is written only while pySpecified is
        ''' True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal")> _
        Public py As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pySpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Any assignment marks selected for output.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property x() As System.Decimal
            Get
                Return Me.px
            End Get
            Set(ByVal value As System.Decimal)
                Me.px = value
                ' Setting x marks it for output even when the value is 0. An icon whose x was
                ' never set writes no x attribute.
                Me.pxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property y() As System.Decimal
            Get
                Return Me.py
            End Get
            Set(ByVal value As System.Decimal)
                Me.py = value
                ' Setting y marks it for output even when the value is 0.
                Me.pySpecified = True
            End Set
        End Property

        ''' <summary>
        ''' A new icon has no position flags set and serializes with no attributes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A comment placed at a map position in map units.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="commentType")> _
    Public Class commentType

        ''' <summary>
        ''' Written only while pselectedSpecified is True.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")> _
        Public pselected As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pselectedSpecified As Boolean

        ''' <summary>
        ''' The comment's x position as a decimal attribute, governed by pxSpecified.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal")> _
        Public px As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pxSpecified As Boolean

        ''' <summary>
        ''' The comment's y position as a decimal attribute, governed by pySpecified.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal")> _
        Public py As System.Decimal

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pySpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property selected() As Boolean
            Get
                Return Me.pselected
            End Get
            Set(ByVal value As Boolean)
                Me.pselected = value
                ' Any assignment marks selected for output.
                Me.pselectedSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property x() As System.Decimal
            Get
                Return Me.px
            End Get
            Set(ByVal value As System.Decimal)
                Me.px = value
                ' Marks x for output, zero included.
                Me.pxSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property y() As System.Decimal
            Get
                Return Me.py
            End Get
            Set(ByVal value As System.Decimal)
                Me.py = value
                ' Marks y for output, zero included.
                Me.pySpecified = True
            End Set
        End Property

        ''' <summary>
        ''' A new comment has no flags set and writes no attributes until its properties are
        ''' assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A second grid drawn in another datum and projection, with its easting and northing steps in
    ''' meters. The increments are written only once set.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.belrifen.it/xsd/map/1/1", _
      TypeName:="altGridType")> _
    Public Class altGridType

        ''' <summary>
        ''' Unlike the other types, this one stores its data as child elements rather than
        ''' attributes. datum is a string element in the map namespace, omitted while Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="datum", DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pdatum As String

        ''' <summary>
        ''' The projectionPredef string element, omitted while Nothing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="projectionPredef", DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pprojectionPredef As String

        ''' <summary>
        ''' The proj element holds a projType object. It is omitted while Nothing and written
        ''' whenever the field holds a value, alongside projectionPredef if that is set too.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="proj", Type:=GetType(projType), [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pproj As projType

        ''' <summary>
        ''' The eastIncrement element, written as an int. The Specified pattern works for elements
        ''' as well as attributes, so it is left out while peastIncrementSpecified is False.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="eastIncrement", DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public peastIncrement As Integer

        ''' <summary>
        ''' Paired with peastIncrement by name. It is set by the eastIncrement setter, or by
        ''' deserialization when the element is present.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public peastIncrementSpecified As Boolean

        ''' <summary>
        ''' The northIncrement element, written as an int and governed by pnorthIncrementSpecified.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="northIncrement", DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
        Public pnorthIncrement As Integer

        ''' <summary>
        ''' Paired with pnorthIncrement by name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public pnorthIncrementSpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property datum() As String
            Get
                Return Me.pdatum
            End Get
            Set(ByVal value As String)
                ' Sets no flag. The datum element's presence follows Nothing alone.
                Me.pdatum = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property projectionPredef() As String
            Get
                Return Me.pprojectionPredef
            End Get
            Set(ByVal value As String)
                Me.pprojectionPredef = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property proj() As projType
            Get
                ' Merely reading proj creates an empty projType, which is then written as an empty
                ' proj element. Test pproj to check for one without creating it.
                If (Me.pproj Is Nothing) Then
                    Me.pproj = New projType
                End If
                Return Me.pproj
            End Get
            Set(ByVal value As projType)
                Me.pproj = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property eastIncrement() As Integer
            Get
                Return Me.peastIncrement
            End Get
            Set(ByVal value As Integer)
                Me.peastIncrement = value
                ' Marks the increment for output, zero included. Setting eastIncrement = 0 writes
                ' the element with 0, while never setting it writes no element.
                Me.peastIncrementSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property northIncrement() As Integer
            Get
                Return Me.pnorthIncrement
            End Get
            Set(ByVal value As Integer)
                Me.pnorthIncrement = value
                ' northIncrement follows the same rule, independently of eastIncrement.
                Me.pnorthIncrementSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' A new grid has no strings, no projection object and neither increment flag set, so it
        ''' serializes with no child elements.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace
