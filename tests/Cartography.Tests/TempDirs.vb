''' <summary>
''' A fresh empty folder under the temp path for tests that write files the code reads back.
''' </summary>
Public Module TempDirs

    Public Function NewTempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "cartography-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

End Module
