' Gives an ArrayList a typed surface for datumType items; datumsType uses it for its repeated
' datum elements.
Imports System.Xml.Serialization

Namespace XsdDatums

  <System.SerializableAttribute(), _
   System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
  Public Class datumTypeCollection
    Inherits System.Collections.ArrayList

    Public Function Add(ByVal obj As datumType) As datumType
      MyBase.Add(obj)
      Return obj
    End Function

    ''' <summary>
    ''' Appends a fresh datumType and returns it so the caller can fill it in place.
    ''' </summary>
    Public Function Add() As datumType
      Return Add(New datumType())
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal obj As datumType)
      MyBase.Insert(index, obj)
    End Sub

    Public Sub Remove(ByVal obj As datumType)
      MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As datumType
      Get
        ' The inherited ArrayList.Add(Object) still accepts any object, so a stored non-datumType
        ' item makes this cast throw InvalidCastException.
        Return CType(MyBase.Item(index), datumType)
      End Get
      Set(ByVal Value As datumType)
        MyBase.Item(index) = value
      End Set
    End Property

  End Class


End Namespace
