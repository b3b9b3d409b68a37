' Holds the map schema namespace string as an assembly-wide constant.
Namespace XsdMap

    Module Declarations
        Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/map/1/1"
    End Module

End Namespace
