' Four list classes wrap ArrayList and shadow Item, Add, Insert and Remove with typed signatures,
' so callers read and write Double, linkType or grefpntType values without casting. Shadowing only
' applies when a list is used through its own type; code holding it as a plain ArrayList reaches
' the base members and can store any object. The parameterless Add appends a default element and
' returns it: 0.0 for the two Double lists, and a new instance for the linkType and grefpntType
' lists, which the caller can then fill in.
Imports System.ComponentModel

Imports System.Xml.Serialization

Namespace XsdMapMetadata

    <Serializable(), EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class invCoeffCollection
        Inherits ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As Double
            Get
                ' Converts the stored object back to Double; an element that is not a number,
                ' stored through the base ArrayList, fails here rather than when it was added.
                Return CType(MyBase.Item(index), Double)
            End Get
            Set(ByVal Value As Double)
                MyBase.Item(index) = CType(Value, Double)
            End Set
        End Property

        Public Shadows Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj

        End Function

        Public Shadows Function Add() As Double
            ' An unassigned Double is 0, so Add() appends 0.0 and returns 0.
            Dim o As Double
            Return Add(o)
        End Function

        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' ArrayList.Remove compares by value for boxed Doubles and drops only the first match; an
        ''' absent value leaves the list unchanged.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As Double)
            MyBase.Remove(obj)
        End Sub

    End Class

    <Serializable(), EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class forCoeffCollection
        Inherits ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As Double
            Get
                Return CType(MyBase.Item(index), Double)
            End Get
            Set(ByVal Value As Double)
                MyBase.Item(index) = CType(Value, Double)
            End Set
        End Property

        Public Shadows Function Add(ByVal obj As Double) As Double
            MyBase.Add(obj)
            Return obj

        End Function

        Public Shadows Function Add() As Double
            Dim o As Double
            Return Add(o)
        End Function

        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As Double)
            MyBase.Insert(index, obj)
        End Sub

        Public Shadows Sub Remove(ByVal obj As Double)
            MyBase.Remove(obj)
        End Sub

    End Class

    <Serializable(), EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As linkType
            Get
                ' A direct cast, so an element of another type stored through the base ArrayList
                ' raises InvalidCastException when read.
                Return CType(MyBase.Item(index), linkType)
            End Get
            Set(ByVal Value As linkType)
                MyBase.Item(index) = CType(Value, linkType)
            End Set
        End Property

        Public Shadows Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj

        End Function

        Public Shadows Function Add() As linkType
            ' The new object itself is stored, so changes made to the returned reference show up
            ' in the list.
            Dim obj As New linkType()
            Return Add(obj)
        End Function

        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' Finds the first element whose Equals matches obj; nothing happens if none does.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

    End Class

    <Serializable(), EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class grefpntTypeCollection
        Inherits ArrayList

        Default Public Shadows Property Item(ByVal index As Integer) As grefpntType
            Get
                Return CType(MyBase.Item(index), grefpntType)
            End Get
            Set(ByVal Value As grefpntType)
                MyBase.Item(index) = CType(Value, grefpntType)
            End Set
        End Property

        Public Shadows Function Add(ByVal obj As grefpntType) As grefpntType
            MyBase.Add(obj)
            Return obj

        End Function

        Public Shadows Function Add() As grefpntType
            ' Appends a fresh grefpntType and hands it back to be populated in place.
            Dim obj As New grefpntType()
            Return Add(obj)
        End Function

        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As grefpntType)
            MyBase.Insert(index, obj)
        End Sub

        Public Shadows Sub Remove(ByVal obj As grefpntType)
            MyBase.Remove(obj)
        End Sub

    End Class

End Namespace
