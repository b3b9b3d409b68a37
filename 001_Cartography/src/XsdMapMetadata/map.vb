' Declares "map" as the XML root element of map documents, taking all of its content from the
' inherited mapType.
Option Explicit
Option Strict

#Region " Imports "

Imports System.Xml.Serialization
Imports System.Xml.Schema

#End Region

Namespace XsdMapMetadata

<XmlRoot("map", Namespace:="http://www.maps.example/xsd/map/1/1", IsNullable:=False), _
Serializable()> _
Public Class map
    Inherits Cartography.XsdMapMetadata.mapType

End Class

End Namespace
