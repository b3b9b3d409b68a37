Option Explicit
Option Strict

#Region " Imports "

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

#End Region

Namespace XsdMap

#Region " grefpntType "

''' <summary>
''' Holds one point as integer x and y plus decimal lon and lat. Each of the four elements is
''' optional and is written only while its Specified flag is True, and each property setter raises
''' that flag.
''' </summary>
<XmlType(TypeName:="grefpntType", Namespace:="http://www.belrifen.it/xsd/map/1/1"), _
 Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class grefpntType
    ''' <summary>
    ''' The serializer pairs px with pxSpecified by name. Assigning px directly leaves the flag
    ''' unchanged, so px = 5 with the flag False writes no x element.
    ''' </summary>
    <XmlElement(ElementName:="x", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public px As Integer
    ''' <summary>
    ''' After a read, a point missing an element keeps 0 in the field with its flag False. Check the
    ''' flag, not the value, to tell an absent coordinate from zero.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pxSpecified As Boolean
    <XmlElement(ElementName:="y", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public py As Integer
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public pySpecified As Boolean
    <XmlElement(ElementName:="lon", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plon As Decimal
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plonSpecified As Boolean
    ''' <summary>
    ''' lon and lat are Decimal, so values read from the file keep their decimal digits without
    ''' binary rounding.
    ''' </summary>
    <XmlElement(ElementName:="lat", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="http://www.belrifen.it/xsd/map/1/1"), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public plat As Decimal
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public platSpecified As Boolean

    <XmlIgnore()> _
    Public Property x() As Integer
        Get
            ' Returns the field even when unset, so 0 here may mean an absent x.
            Return Me.px
        End Get
        Set(ByVal Value As Integer)
            Me.px = Value
            ' Raising the flag is what makes the value serialize, so x = 0 still writes an x
            ' element holding 0.
            Me.pxSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property y() As Integer
        Get
            Return Me.py
        End Get
        Set(ByVal Value As Integer)
            Me.py = Value
            Me.pySpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property lon() As Decimal
        Get
            Return Me.plon
        End Get
        Set(ByVal Value As Decimal)
            Me.plon = Value
            Me.plonSpecified = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property lat() As Decimal
        Get
            Return Me.plat
        End Get
        Set(ByVal Value As Decimal)
            Me.plat = Value
            ' No member of the class ever clears a flag. To drop an element again, set its
            ' Specified field back to False directly.
            Me.platSpecified = True
        End Set
    End Property
End Class

#End Region

End Namespace
