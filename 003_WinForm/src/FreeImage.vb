' Wraps one FreeImage bitmap handle in a disposable class, and adds a helper module of format
' lists and option types. Each constructor makes the handle held in mImage: from a file, a blank
' allocation, a GDI+ bitmap or a clone of another handle. Every later method reads or replaces
' that handle. Operations that yield a new handle pass it through ReplaceImage, which frees the
' old one, and Dispose frees the last.
Imports FreeImageAPI

Public Class ImgFreeimage
    Implements IDisposable
    ''' <summary>
    ''' Native handle owned by this instance. Reassignments go through ReplaceImage so the previous
    ''' handle is freed.
    ''' </summary>
    Private mImage As New FIBITMAP
    Private disposedValue As Boolean = False        ' Per rilevare chiamate ridondanti

    'Load image
    Public Sub New(ByVal filename As String)
        Dim fi As New IO.FileInfo(filename)

        ' Compares the lowercased file extension with each supported extension, with a dot added
        ' in front. For photo.JPG, .JPG becomes .jpg, which equals "." & "jpg".
        Dim b As Boolean = False
        For Each ext As String In FunctionsFreeimage.GetLoadExtensions()
            If fi.Extension.ToLower = "." & ext.ToLower Then
                b = True
                Exit For
            End If
        Next
        If Not b Then Throw New Exception(My.Resources.Messages.NotSuppExt.Replace("{0}", fi.Extension))

        ' Any failure here, including the zero-size check below, surfaces as the same InvalidImage
        ' message, so callers never see the underlying FreeImage error.
        Try
            mImage = FreeImageAPI.FreeImage.Load(FreeImageAPI.FreeImage.GetFIFFromFilename(filename), filename, 0)
            ' A load that yields a bitmap with no width or height is treated as unreadable rather
            ' than kept.
            If FreeImageAPI.FreeImage.GetWidth(mImage) = 0 Or FreeImageAPI.FreeImage.GetHeight(mImage) = 0 Then
                UnloadImage(mImage)
                mImage = Nothing
                Throw New Exception(My.Resources.Messages.InvalidImage.Replace("{0}", filename))
            End If
        Catch ex As Exception
            UnloadImage(mImage)
            Throw New Exception(My.Resources.Messages.InvalidImage.Replace("{0}", filename))
        End Try
    End Sub

    'Create image
    Public Sub New(ByVal width As Integer, ByVal height As Integer, Optional ByVal bpp As Integer = 32)
        ' The grey palette is written only for 1, 4 or 8 bpp. Deeper images are left as allocated.
        mImage = FreeImageAPI.FreeImage.Allocate(width, height, bpp)
        SetPaletteGreyScale(mImage)
    End Sub

    Public Sub New(ByVal bitmap As System.Drawing.Bitmap)
        mImage = FreeImageAPI.FreeImage.CreateFromBitmap(bitmap)
    End Sub

    Public Sub New(ByVal fibitmap As FreeImageAPI.FIBITMAP)
        mImage = FreeImageAPI.FreeImage.Clone(fibitmap)
    End Sub

    ''' <summary>
    ''' FIF_UNKNOWN lets SaveEx pick the output format from the filename's extension. The second
    ''' overload passes quality through as the save flags.
    ''' </summary>
    <System.ComponentModel.Description("Salva l'immagine su file")>
  Public Function Save(ByVal filename As String) As Boolean
        Return FreeImageAPI.FreeImage.SaveEx(mImage, filename, FREE_IMAGE_FORMAT.FIF_UNKNOWN)
    End Function
    <System.ComponentModel.Description("Salva l'immagine su file")>
  Public Function Save(ByVal filename As String, ByVal quality As Integer) As Boolean
        Return FreeImageAPI.FreeImage.SaveEx(mImage, filename, FREE_IMAGE_FORMAT.FIF_UNKNOWN, quality)
    End Function
    <System.ComponentModel.Description("Restituisce le dimensioni dell'immagine")>
  Public Function GetSize() As Size
    Return New Size(FreeImageAPI.FreeImage.GetWidth(mImage), FreeImageAPI.FreeImage.GetHeight(mImage))
  End Function
    ''' <summary>
    ''' These are raw pointers into the current handle. They stay valid only until Rescale or
    ''' ConvertToGreyscale replaces the image, or until it is disposed.
    ''' </summary>
    <System.ComponentModel.Description("Restituisce bits per StretchDIBits")>
  Public Function GetBits() As IntPtr
    Return FreeImageAPI.FreeImage.GetBits(mImage)
  End Function
    <System.ComponentModel.Description("Restituisce info per StretchDIBits")>
  Public Function GetInfo() As IntPtr
    Return FreeImageAPI.FreeImage.GetInfo(mImage)
  End Function
    <System.ComponentModel.Description("Restituisce una porzione dell'immagine")>
  Public Function GetBitmap(ByVal rectangle As Rectangle) As Bitmap
    ' Copy takes left, top, right and bottom, so the size is added to the origin. For example,
    ' (10, 20, 30, 40) copies from (10, 20) up to (40, 60). The temporary copy is unloaded once
    ' converted.
    Dim fi As FIBITMAP = FreeImageAPI.FreeImage.Copy(mImage, rectangle.X, rectangle.Y, rectangle.X + rectangle.Width, rectangle.Y + rectangle.Height)
    Dim ret As Bitmap = FreeImageAPI.FreeImage.GetBitmap(fi)
    FreeImageAPI.FreeImage.Unload(fi)
    Return ret
  End Function
    <System.ComponentModel.Description("Imposta una porzione dell'immagine")>
  Public Function SetBitmap(ByVal bitmap As Bitmap, ByVal srcRect As Rectangle, ByVal destPoint As Point, Optional ByVal alpha As Integer = 256) As Boolean
    ' Cloning with Format32bppPArgb gives a 32-bit clip of just srcRect, so any target shallower
    ' than that triggers the conversion below.
    Dim srcBitmap As Bitmap = bitmap.Clone(srcRect, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
    Dim fi As FIBITMAP = FreeImageAPI.FreeImage.CreateFromBitmap(srcBitmap)
    srcBitmap.Dispose()
    Dim bpp As UInteger = FreeImageAPI.FreeImage.GetBPP(fi)
    Dim bppTo As UInteger = FreeImageAPI.FreeImage.GetBPP(mImage)
    ' The clip is brought down to the target's depth. For 1, 4 and 8 bpp it goes through greyscale
    ' first, so the result holds grey levels. Each step uses ReplaceImage so intermediate handles
    ' are freed.
    If bpp > bppTo Then
            Select Case bppTo
            Case 1
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertToGreyscale(fi))
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_01_BPP))
            Case 4
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertToGreyscale(fi))
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_04_BPP))
            Case 8
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertToGreyscale(fi))
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_08_BPP))
            Case 16
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_16_BPP))
            Case 24
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_24_BPP))
            Case 32
                fi = ReplaceImage(fi, FreeImageAPI.FreeImage.ConvertColorDepth(fi, FREE_IMAGE_COLOR_DEPTH.FICD_32_BPP))
            End Select
        End If
    ' Alpha is passed unchanged to Paste. The clip's handle is freed whether or not the paste
    ' succeeds.
    Dim ret As Boolean = FreeImageAPI.FreeImage.Paste(mImage, fi, destPoint.X, destPoint.Y, alpha)
    FreeImageAPI.FreeImage.Unload(fi)
    GC.Collect()
    Return ret
  End Function
    <System.ComponentModel.Description("Ridimensiona l'immagine")>
  Public Sub Rescale(ByVal scale As Integer, Optional ByVal imageFilter As FunctionsFreeimage.ImageFilter = FunctionsFreeimage.ImageFilter.Bilinear)
        ' Mitchell has no case, so it leaves filt at its default value. Lanczos3 shares Lanczos's
        ' value and lands in that case.
        Dim filt As FREE_IMAGE_FILTER = Nothing
        Select Case imageFilter
            Case FunctionsFreeimage.ImageFilter.Box
                filt = FREE_IMAGE_FILTER.FILTER_BOX
            Case FunctionsFreeimage.ImageFilter.Bilinear
                filt = FREE_IMAGE_FILTER.FILTER_BILINEAR
            Case FunctionsFreeimage.ImageFilter.BSpline
                filt = FREE_IMAGE_FILTER.FILTER_BSPLINE
            Case FunctionsFreeimage.ImageFilter.BiCubic
                filt = FREE_IMAGE_FILTER.FILTER_BICUBIC
            Case FunctionsFreeimage.ImageFilter.CatmullRom
                filt = FREE_IMAGE_FILTER.FILTER_CATMULLROM
            Case FunctionsFreeimage.ImageFilter.Lanczos
                filt = FREE_IMAGE_FILTER.FILTER_LANCZOS3
        End Select
        ' scale is a percentage of the current size: 640 x 480 at 50 gives 640 * 50 / 100 = 320 by
        ' 240. The / yields a Double, which is converted to the integer argument.
        mImage = ReplaceImage(mImage, FreeImageAPI.FreeImage.Rescale(mImage, FreeImageAPI.FreeImage.GetWidth(mImage) * scale / 100, FreeImageAPI.FreeImage.GetHeight(mImage) * scale / 100, filt))
    End Sub
    <System.ComponentModel.Description("Restituisce la profondità del colore dell'immagine")>
  Public Function GetBpp() As UInteger
    Return FreeImageAPI.FreeImage.GetBPP(mImage)
  End Function
    <System.ComponentModel.Description("Converte l'immagine in scala di grigi")>
  Public Sub ConvertToGreyscale()
    mImage = ReplaceImage(mImage, FreeImageAPI.FreeImage.ConvertToGreyscale(mImage))
  End Sub

#Region " IDisposable Support "

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes a repeated Dispose call do nothing, so the handle is unloaded at
        ' most once.
        If Not Me.disposedValue Then
            If disposing Then
                UnloadImage(mImage)
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic aggiunge questo codice per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura nell'overload Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Function ReplaceImage(ByVal oldImage As FIBITMAP, ByVal newImage As FIBITMAP) As FIBITMAP
        ' The old handle is kept when the operation returned that same handle, so x =
        ' ReplaceImage(x, Op(x)) never frees the image it hands back.
        If Not newImage.Equals(oldImage) Then FreeImageAPI.FreeImage.Unload(oldImage)
        Return newImage
    End Function

    Private Sub UnloadImage(ByVal lImage As FIBITMAP)
        ' Unloads the handle if set, then forces a garbage collection. Used on load failure and by
        ' Dispose.
        If Not IsNothing(lImage) Then FreeImageAPI.FreeImage.Unload(lImage)
        lImage = Nothing
        GC.Collect()
    End Sub

    Private Sub SetPaletteGreyScale(ByVal lImage As FIBITMAP)
        Dim bpp As UInteger = FreeImageAPI.FreeImage.GetBPP(lImage)
        Select Case bpp
            Case 1
                'Sembra che la palette per immagini 1 bpp sia invertita, risulta corretta cosi !!!
                Dim myPal(7) As Byte
                ' Two palette entries of four bytes each, in FreeImage's blue, green, red,
                ' reserved order, copied straight into the image's palette memory.
                myPal(0) = 0
                myPal(1) = 0
                myPal(2) = 0
                myPal(3) = 255
                myPal(4) = 255
                myPal(5) = 255
                myPal(6) = 255
                myPal(7) = 255
                Dim pPal As IntPtr = FreeImageAPI.FreeImage.GetPalette(lImage)
                Runtime.InteropServices.Marshal.Copy(myPal, 0, pPal, 8)
            Case 4
                Dim myPal(63) As Byte
                ' Sixteen grey entries spaced by 16: entry 0 gets 0 and entry 15 gets 240 in each
                ' colour byte, with 255 in the fourth byte.
                For index As Integer = 0 To 15
                    myPal(index * 4) = index * 16
                    myPal(index * 4 + 1) = index * 16
                    myPal(index * 4 + 2) = index * 16
                    myPal(index * 4 + 3) = 255
                Next
                Dim pPal As IntPtr = FreeImageAPI.FreeImage.GetPalette(lImage)
                Runtime.InteropServices.Marshal.Copy(myPal, 0, pPal, 64)
            Case 8
                Dim myPal(1023) As Byte
                ' Entry i gets blue, green and red all equal to i, a linear ramp over 256 entries.
                For index As Integer = 0 To 255
                    myPal(index * 4) = index
                    myPal(index * 4 + 1) = index
                    myPal(index * 4 + 2) = index
                    myPal(index * 4 + 3) = 255
                Next
                Dim pPal As IntPtr = FreeImageAPI.FreeImage.GetPalette(lImage)
                Runtime.InteropServices.Marshal.Copy(myPal, 0, pPal, 1024)
        End Select
    End Sub

#End Region

End Class

Public Module FunctionsFreeimage

    ''' <summary>
    ''' Collects the comma-separated extension lists FreeImage reports for every FREE_IMAGE_FORMAT
    ''' name, skipping formats that return none, then appends ecw when addEcw is set. The array
    ''' grows by one per extension and keeps duplicates. It stays Nothing if nothing was found and
    ''' addEcw is False.
    ''' </summary>
    Public Function GetLoadExtensions(Optional ByVal addEcw As Boolean = True) As String()
        Dim ret() As String = Nothing
        For Each ffif As String In System.Enum.GetNames(GetType(FREE_IMAGE_FORMAT))
            Dim extensions As String = FreeImageAPI.FreeImage.GetFIFExtensionList(System.Enum.Parse(GetType(FREE_IMAGE_FORMAT), ffif, True))
            If Not IsNothing(extensions) Then
                For Each ext As String In extensions.Split(","c)
                    If IsNothing(ret) Then
                        ReDim ret(0)
                        ret(0) = ext
                    Else
                        ReDim Preserve ret(UBound(ret) + 1)
                        ret(UBound(ret)) = ext
                    End If
                Next
            End If
        Next
        If addEcw Then
            If IsNothing(ret) Then
                ReDim ret(0)
                ret(0) = "ecw"
            Else
                ReDim Preserve ret(UBound(ret) + 1)
                ret(UBound(ret)) = "ecw"
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Fixed list, independent of the load list. The entries carry no leading dot.
    ''' </summary>
    Public Function GetSaveExtensions() As String()
        Dim ret() As String = _
            {"tif", _
             "jpg", _
             "png", _
             "gif", _
             "bmp", _
             "wmf", _
             "emf"}
        Return ret
    End Function

    ''' <summary>
    ''' Values count up from zero in order. Lanczos3 reuses Lanczos's value, so Mitchell takes the
    ''' next one.
    ''' </summary>
    Public Enum ImageFilter
        'Full quality filters
        Box
        Bilinear
        BSpline
        BiCubic
        CatmullRom
        Lanczos
        Lanczos3 = Lanczos
        Mitchell
    End Enum

    ''' <summary>
    ''' Plain public fields for an image's size and its text, time and position data, with no checks
    ''' on the values.
    ''' </summary>
    Public Structure ImageMetadata
        Dim size As Size
        Dim title As String
        Dim comment As String
        Dim author As String
        Dim keywords As String
        Dim subject As String
        Dim equipMake As String
        Dim equipModel As String
        Dim time As DateTime
        Dim lonRef As String
        Dim lon As Decimal
        Dim latRef As String
        Dim lat As Decimal
        Dim datum As String
        Dim ele As Decimal
        Dim eleRef As SByte
        Dim direction As Decimal
        Dim directionRef As String
    End Structure

End Module
