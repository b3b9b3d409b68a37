' Holds the XML namespace shared by the datums serialization mappings.
Namespace XsdDatums

  Public Module Declarations
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/datums/1/1"
  End Module

End Namespace
