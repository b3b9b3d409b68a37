' Gives an ArrayList a typed surface for linkType items, whose Add and indexer work with linkType
' directly.
Imports System.Xml.Serialization

Namespace XsdDatums

  <System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class linkTypeCollection
    Inherits System.Collections.ArrayList

    Public Function Add(ByVal obj As linkType) As linkType
      MyBase.Add(obj)
      Return obj
    End Function

    ''' <summary>
    ''' Returns the new empty linkType already appended, ready for its href, text and type values.
    ''' </summary>
    Public Function Add() As linkType
      Return Add(New linkType())
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
      MyBase.Insert(index, obj)
    End Sub

    Public Sub Remove(ByVal obj As linkType)
      ' Removes only the first item that Equals obj and does nothing when obj is not in the list.
      MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As linkType
      Get
        Return CType(MyBase.Item(index), linkType)
      End Get
      Set(ByVal Value As linkType)
        MyBase.Item(index) = value
      End Set
    End Property

  End Class


End Namespace
