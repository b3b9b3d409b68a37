Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XsdSymbols
    ''' <summary>
    ''' The XmlType, XmlElement and XmlRoot attributes below repeat this namespace as literal
    ''' strings and do not read SchemaVersion, so the serialized namespace changes only where those
    ''' literals change.
    ''' </summary>
    Public Module Declarations
        ''' <summary>
        ''' The attribute version of this xsd library is defined here
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/symbols/1/1"
    End Module

    ''' <summary>
    ''' Typed list of symbolType, written as repeated symbol elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class symbolTypeCollection
        Inherits System.Collections.ArrayList

        Public Function Add(ByVal obj As symbolType) As symbolType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Creates a blank symbolType, appends it and returns it to be filled in. Its num element
        ''' is not written until num is assigned, because pnumSpecified starts False.
        ''' </summary>
        Public Function Add() As symbolType
            Return Add(New symbolType)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal obj As symbolType)
            MyBase.Insert(index, obj)
        End Sub

        Public Sub Remove(ByVal obj As symbolType)
            MyBase.Remove(obj)
        End Sub

        ''' <summary>
        ''' Shadows the Object indexer of ArrayList with a typed one. The getter casts with CType,
        ''' so an element of another type stored through the base class throws InvalidCastException
        ''' here. An index outside 0 to Count - 1 throws from ArrayList.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As symbolType
            Get
                Return CType(MyBase.Item(index), symbolType)
            End Get
            Set(ByVal Value As symbolType)
                MyBase.Item(index) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content of a symbols file: the symbols as repeated symbol elements.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="symbolsType", [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1")> _
    Public Class symbolsType

        ''' <summary>
        ''' XmlSerializer reads and writes this public field, not the property below. Each list
        ''' entry becomes one qualified symbol element, and a Nothing or empty list writes none.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(Type:=GetType(symbolType), ElementName:="symbol", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1")> _
        Public psymbolCollection As symbolTypeCollection

        '''<remarks/>
        <XmlIgnore()>
        Public Property symbolCollection() As symbolTypeCollection
            Get
                ' Because the list is created on first read, callers can add to symbolCollection
                ' without a null check. An object whose list was only read still serializes with
                ' no symbol elements.
                If Me.psymbolCollection Is Nothing Then Me.psymbolCollection = New symbolTypeCollection
                Return Me.psymbolCollection
            End Get
            Set(ByVal Value As symbolTypeCollection)
                ' Nothing may be stored here; the next read of the property replaces it with a new
                ' empty list.
                Me.psymbolCollection = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root element of a symbols file. All members come from symbolsType.
    ''' </summary>
    <System.Serializable(), _
     XmlRoot(ElementName:="symbols", [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1", IsNullable:=False)> _
    Public Class symbols
        Inherits symbolsType
    End Class

    ''' <summary>
    ''' A waypoint symbol: its number and its description.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     XmlType(TypeName:="symbolType", [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1")> _
    Public Class symbolType

        ''' <summary>
        ''' XmlSerializer writes num only while pnumSpecified is True. When reading, it sets that
        ''' flag True if the element was present.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="num", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1")> _
        Public pnum As Integer

        <XmlIgnore()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pnumSpecified As Boolean

        ''' <summary>
        ''' pdesc has no Specified flag: a Nothing string is left out of the output, while an empty
        ''' string is written as an empty desc element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        <XmlElement(ElementName:="desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/symbols/1/1")> _
        Public pdesc As String

        '''<remarks/>
        <XmlIgnore()>
        Public Property num() As Integer
            Get
                Return Me.pnum
            End Get
            Set(ByVal Value As Integer)
                ' Setting through the property also sets pnumSpecified, so even num = 0 is written
                ' as a num element. Assigning pnum directly leaves the flag untouched, and the
                ' value is then dropped on save.
                Me.pnum = Value
                Me.pnumSpecified = True
            End Set
        End Property

        '''<remarks/>
        <XmlIgnore()>
        Public Property desc() As String
            Get
                Return Me.pdesc
            End Get
            Set(ByVal Value As String)
                Me.pdesc = Value
            End Set
        End Property
    End Class
End Namespace
