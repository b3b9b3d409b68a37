' Holds the schema namespace string for the mapped XML types.
Namespace XsdMapMetadata
    Public Module Declarations
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/map/1/1"
    End Module
End Namespace
