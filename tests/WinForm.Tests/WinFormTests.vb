Imports WinForm

Public Class WinFormTests

    ''' <summary>
    ''' Writes a uniquely named PNG to the temp folder with a red background and a blue top-left
    ''' quarter, and returns its path; the pixel checks in these tests rely on that layout.
    ''' </summary>
    Private Shared Function MakeImage(ByVal width As Integer, ByVal height As Integer) As String
        Dim lFile As String = Path.Combine(Path.GetTempPath(), "winform_test_" & Guid.NewGuid.ToString("N") & ".png")
        Using lBmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(lBmp)
                g.Clear(Color.Red)
                ' Integer division sizes the blue quarter: for 40x30 it covers columns 0–19 and
                ' rows 0–14.
                g.FillRectangle(Brushes.Blue, 0, 0, width \ 2, height \ 2)
            End Using
            lBmp.Save(lFile, Imaging.ImageFormat.Png)
        End Using
        Return lFile
    End Function

    <Fact>
    Public Sub FormPlus_SaveLayout_then_LoadLayout_restores_position_and_size()
        ' A fresh key keeps this run's saved layout apart from any earlier or parallel run.
        Dim lKey As String = Guid.NewGuid.ToString("N")
        Try
            ' Manual start position lets the Location assigned after Show take effect.
            Using f As New FormPlus With {.Name = "frmLayoutTest", .StartPosition = FormStartPosition.Manual}
                f.Show()
                f.Location = New Point(40, 50)
                f.Size = New Size(333, 222)
                f.SaveLayout(lKey)
                f.Close()
            End Using
            Using g As New FormPlus With {.Name = "frmLayoutTest"}
                ' A key that was never saved must make LoadLayout return False.
                Assert.False(g.LoadLayout(lKey & "_none"))
                Assert.True(g.LoadLayout(lKey))
                Assert.Equal(New Point(40, 50), g.Location)
                Assert.Equal(New Size(333, 222), g.Size)
            End Using
        Finally
            ' The layout is stored under the form name, an underscore and the key; cleanup sits in
            ' Finally so it runs even when an assertion fails.
            WinFormControlsTests.DeleteLayout("frmLayoutTest_" & lKey)
        End Try
    End Sub

    <Fact>
    Public Sub ImgFreeimage_loads_rescales_and_saves()
        Dim lPng As String = MakeImage(40, 30)
        Dim lJpg As String = Path.ChangeExtension(lPng, ".jpg")
        Using lImg As New ImgFreeimage(lPng)
            Assert.Equal(New Size(40, 30), lImg.GetSize())
            ' At 50 the 40x30 image halves to 20x15, which the reload below checks.
            lImg.Rescale(50, FunctionsFreeimage.ImageFilter.Lanczos3)
            Assert.True(lImg.Save(lJpg, 90))
        End Using
        Using lBack As New ImgFreeimage(lJpg)
            Assert.Equal(New Size(20, 15), lBack.GetSize())
            ' After halving, the blue quarter spans only x<10 and y<7.5, so (15,12) is red; the
            ' loose bounds absorb JPEG loss.
            Dim lPixel As Color = lBack.GetBitmap(New Rectangle(0, 0, 20, 15)).GetPixel(15, 12)
            Assert.True(lPixel.R > 200 AndAlso lPixel.B < 60)
        End Using
    End Sub

    <Fact>
    Public Sub ImgFreeimage_rejects_unsupported_extension_and_bad_file()
        Dim lTxt As String = Path.Combine(Path.GetTempPath(), "winform_test.xyz")
        File.WriteAllText(lTxt, "not an image")
        ' Failure on an unknown extension must name that extension in the message.
        Assert.Contains(".xyz", Assert.ThrowsAny(Of Exception)(Function() New ImgFreeimage(lTxt)).Message)
        Dim lBad As String = Path.ChangeExtension(lTxt, ".png")
        File.WriteAllText(lBad, "not an image")
        ' A known extension with unreadable content must name the full path.
        Assert.Contains(lBad, Assert.ThrowsAny(Of Exception)(Function() New ImgFreeimage(lBad)).Message)
    End Sub

    <Fact>
    Public Sub PictureBoxPlus_loads_image_and_reports_its_size()
        Dim lPng As String = MakeImage(64, 48)
        Using lPic As New PictureBoxPlus With {.Size = New Size(100, 80)}
            lPic.LoadImage(lPng)
            Assert.Equal(New Size(64, 48), lPic.ImageSize)
            Assert.Equal(lPng, lPic.ImageFileName)
            Assert.False(lPic.IsEcwImage())
        End Using
    End Sub

    <Fact>
    Public Sub Functions_Validate()
        Assert.True(Functions.Validate("120", Functions.ValidTypes.TypeByte))
        ' 300 is above the byte range of 0 to 255.
        Assert.False(Functions.Validate("300", Functions.ValidTypes.TypeByte))
        Assert.False(Functions.Validate("abc", Functions.ValidTypes.TypeInteger))
    End Sub

End Class
