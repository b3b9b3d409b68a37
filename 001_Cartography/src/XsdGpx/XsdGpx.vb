' Declares the schema namespace constant and six typed ArrayList wrappers, one each for trkType,
' linkType, wptType, rteType, ptType and trksegType. Each wrapper adds typed Add, Insert, Remove
' and an indexer that casts stored items back to the element type. Storage, counting and
' enumeration all come from ArrayList. The parameterless Add builds a new element, appends it and
' returns it for the caller to fill in. Base untyped members stay callable, so the typed indexers
' depend on only matching items being stored.
Option Strict On
Option Explicit On
Imports System.ComponentModel

Namespace XsdGpx
''' <summary>
'''Schema version
''' </summary>
Public Module Declarations
    ''' <summary>
    ''' Holds the schema's namespace URI as text.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.topografix.com/GPX/1/1"
End Module


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class trkTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Returns the same instance that was appended, so a caller can add and configure it in one
    ''' expression.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As trkType) As trkType
        MyBase.Add(obj)
        Return obj
    End Function


    ''' <summary>
    ''' Appends a freshly constructed trkType and hands it back. Two calls add two distinct items.
    ''' </summary>
    Public Overloads Function Add() As trkType
        Return Me.Add(New trkType)
    End Function


    ''' <summary>
    ''' Valid indexes run from 0 to Count inclusive. Other values make ArrayList throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As trkType)
        MyBase.Insert(index, obj)
    End Sub


    ''' <summary>
    ''' Removes the first item for which Equals returns true. If nothing matches, the list is left
    ''' unchanged and no error is raised.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As trkType)
        MyBase.Remove(obj)
    End Sub

    ''' <summary>
    ''' The cast throws InvalidCastException if the slot holds another type. An index outside 0 to
    ''' Count-1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As trkType
        Get
            Return CType(MyBase.Item(index), trkType)
        End Get
        Set(ByVal Value As trkType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed pattern for linkType, a separate type from the linkTypeCollection in the
    ''' demFtpFiles file because the namespaces differ.
    ''' </summary>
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

    Default Public Shadows Property Item(ByVal index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal Value As linkType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class wptTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed pattern for wptType. The parameterless Add below returns the new item appended at
    ''' the end.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As wptType) As wptType
        MyBase.Add(obj)
        Return obj
    End Function


    Public Overloads Function Add() As wptType
        Return Me.Add(New wptType)
    End Function


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As wptType)
        MyBase.Insert(index, obj)
    End Sub


    Public Overloads Sub Remove(ByVal obj As wptType)
        MyBase.Remove(obj)
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As wptType
        Get
            Return CType(MyBase.Item(index), wptType)
        End Get
        Set(ByVal Value As wptType)
            ' Assigning a slot replaces its item in place. The index must already exist.
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class rteTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed pattern for rteType.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As rteType) As rteType
        MyBase.Add(obj)
        Return obj
    End Function


    Public Overloads Function Add() As rteType
        Return Me.Add(New rteType)
    End Function


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As rteType)
        MyBase.Insert(index, obj)
    End Sub


    Public Overloads Sub Remove(ByVal obj As rteType)
        MyBase.Remove(obj)
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As rteType
        Get
            Return CType(MyBase.Item(index), rteType)
        End Get
        Set(ByVal Value As rteType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class ptTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed pattern for ptType.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As ptType) As ptType
        MyBase.Add(obj)
        Return obj
    End Function


    Public Overloads Function Add() As ptType
        Return Me.Add(New ptType)
    End Function


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ptType)
        MyBase.Insert(index, obj)
    End Sub


    Public Overloads Sub Remove(ByVal obj As ptType)
        MyBase.Remove(obj)
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As ptType
        Get
            Return CType(MyBase.Item(index), ptType)
        End Get
        Set(ByVal Value As ptType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


''' <remarks/>
<System.SerializableAttribute(), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class trksegTypeCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Same typed pattern for trksegType. Its Remove and indexer follow the same rules as the
    ''' collections above.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As trksegType) As trksegType
        MyBase.Add(obj)
        Return obj
    End Function


    Public Overloads Function Add() As trksegType
        Return Me.Add(New trksegType)
    End Function


    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As trksegType)
        MyBase.Insert(index, obj)
    End Sub


    Public Overloads Sub Remove(ByVal obj As trksegType)
        MyBase.Remove(obj)
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As trksegType
        Get
            Return CType(MyBase.Item(index), trksegType)
        End Get
        Set(ByVal Value As trksegType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class


End Namespace
