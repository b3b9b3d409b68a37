''' <summary>
''' Elevation from a 3" .hgt tile (1201 x 1201 big-endian Int16, made here), the DEM file
''' names, and the lookup in the DEM file list.
''' </summary>
Public Class ElevationTests

    Private Const cSide As Integer = 1201

    ''' <summary>Every cell holds row * 3 + column - 200, so both bytes of the values run over 127 and below 0.</summary>
    Private Shared Function CellValue(row As Integer, col As Integer) As Short
        Return CShort(row * 3 + col - 200)
    End Function

    Private Shared Function MakeTile(dir As String, name As String) As String
        Dim data(cSide * cSide * 2 - 1) As Byte
        For row As Integer = 0 To cSide - 1
            For col As Integer = 0 To cSide - 1
                Dim v As Integer = CellValue(row, col) And &HFFFF
                data((row * cSide + col) * 2) = CByte(v >> 8)
                data((row * cSide + col) * 2 + 1) = CByte(v And &HFF)
            Next
        Next
        File.WriteAllBytes(Path.Combine(dir, name), data)
        Return dir & Path.DirectorySeparatorChar
    End Function

    <Fact>
    Public Sub ReadsElevationFromTile()
        Dim dir As String = NewTempDir()
        Try
            Dim pathDem As String = MakeTile(dir, "N45E007.hgt")
            FunctionsEle.ForceReadFile()
            ' 45°30'00"N 7°15'00"E: row (29*60+60)/3 = 600 from the north edge, column 15*60/3 = 300.
            Assert.Equal(CellValue(600, 300), FunctionsEle.GetElevation(New GeoCoordRad(Rad(7.25), Rad(45.5)), pathDem))
            ' 45°00'03"N 7°59'57"E: the south-east corner region, row 1199 and column 1199.
            Assert.Equal(CellValue(1199, 1199), FunctionsEle.GetElevation(New GeoCoordRad(Rad(7 + 3597 / 3600.0), Rad(45 + 3 / 3600.0)), pathDem))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ShortOrMissingTileGivesNoElevation()
        Dim dir As String = NewTempDir()
        Try
            File.WriteAllBytes(Path.Combine(dir, "N45E007.hgt"), New Byte(99) {})
            FunctionsEle.ForceReadFile()
            Dim pathDem As String = dir & Path.DirectorySeparatorChar
            Assert.Equal(Short.MinValue, FunctionsEle.GetElevation(New GeoCoordRad(Rad(7.25), Rad(45.5)), pathDem))
            ' No N46E007 tile in the folder.
            Assert.Equal(Short.MinValue, FunctionsEle.GetElevation(New GeoCoordRad(Rad(7.25), Rad(46.5)), pathDem))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub TileNamesFollowTheSouthWestCorner()
        Assert.Equal("S04E007.hgt", FunctionsEle.GetDemFilename(-4, 7))
        Assert.Equal("N45W003.hgt", FunctionsEle.GetDemFilename(45, -3))
    End Sub

    <Fact>
    Public Sub DemFileListFindsFilesIgnoringCase()
        Dim list As New XsdDemFtpFiles.demFtpFiles
        For Each name As String In {"N45E007.hgt.zip", "N45E008.hgt.zip", "S04E007.hgt.zip"}
            list.demFtpFileCollection.Add().fileName = name
        Next
        Assert.Equal(1, FunctionsEle.GetDemFtpFileNum(list, "n45e008.HGT.zip"))
        Assert.Equal(-1, FunctionsEle.GetDemFtpFileNum(list, "N46E008.hgt.zip"))
    End Sub

End Class
