' Stands in for the FreeImage .NET wrapper (FreeImageAPI / FreeImageNET.dll), which NuGet does
' not serve. It holds only the members that 003_WinForm calls, and hands the work to the native
' FreeImage library of Debian's libfreeimage3 (libfreeimage.so.3) by DllImport. Enum values are
' those of FreeImage.h.

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace FreeImageAPI

    ''' <summary>
    ''' Handle of a native FreeImage bitmap. The default value is the null handle, which the
    ''' native functions accept: Unload does nothing and GetWidth/GetHeight return 0.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure FIBITMAP
        Private data As IntPtr

        Public ReadOnly Property IsNull() As Boolean
            Get
                Return data = IntPtr.Zero
            End Get
        End Property
    End Structure

    Public Enum FREE_IMAGE_FORMAT
        FIF_UNKNOWN = -1
        FIF_BMP = 0
        FIF_ICO = 1
        FIF_JPEG = 2
        FIF_JNG = 3
        FIF_KOALA = 4
        FIF_LBM = 5
        FIF_IFF = FIF_LBM
        FIF_MNG = 6
        FIF_PBM = 7
        FIF_PBMRAW = 8
        FIF_PCD = 9
        FIF_PCX = 10
        FIF_PGM = 11
        FIF_PGMRAW = 12
        FIF_PNG = 13
        FIF_PPM = 14
        FIF_PPMRAW = 15
        FIF_RAS = 16
        FIF_TARGA = 17
        FIF_TIFF = 18
        FIF_WBMP = 19
        FIF_PSD = 20
        FIF_CUT = 21
        FIF_XBM = 22
        FIF_XPM = 23
        FIF_DDS = 24
        FIF_GIF = 25
        FIF_HDR = 26
        FIF_FAXG3 = 27
        FIF_SGI = 28
        FIF_EXR = 29
        FIF_J2K = 30
        FIF_JP2 = 31
        FIF_PFM = 32
        FIF_PICT = 33
        FIF_RAW = 34
        FIF_WEBP = 35
        FIF_JXR = 36
    End Enum

    Public Enum FREE_IMAGE_FILTER
        FILTER_BOX = 0
        FILTER_BICUBIC = 1
        FILTER_BILINEAR = 2
        FILTER_BSPLINE = 3
        FILTER_CATMULLROM = 4
        FILTER_LANCZOS3 = 5
    End Enum

    <Flags()>
    Public Enum FREE_IMAGE_LOAD_FLAGS
        [DEFAULT] = 0
    End Enum

    ''' <summary>
    ''' Save flags; the callers pass a JPEG quality (1 to 100) through this type.
    ''' </summary>
    <Flags()>
    Public Enum FREE_IMAGE_SAVE_FLAGS
        [DEFAULT] = 0
    End Enum

    ''' <summary>
    ''' Target depth of ConvertColorDepth, as the number of bits per pixel.
    ''' </summary>
    Public Enum FREE_IMAGE_COLOR_DEPTH
        FICD_01_BPP = 1
        FICD_04_BPP = 4
        FICD_08_BPP = 8
        FICD_16_BPP = 16
        FICD_24_BPP = 24
        FICD_32_BPP = 32
    End Enum

    Public NotInheritable Class FreeImage

        Private Const FreeImageLibrary As String = "libfreeimage.so.3"

        ' Channel masks of 24 and 32 bpp pixels on little-endian machines (BGR(A) byte order).
        Private Const FI_RGBA_RED_MASK As UInteger = &HFF0000UI
        Private Const FI_RGBA_GREEN_MASK As UInteger = &HFF00UI
        Private Const FI_RGBA_BLUE_MASK As UInteger = &HFFUI

        Private Sub New()
        End Sub

#Region " Native calls "

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Load")>
        Private Shared Function NativeLoad(ByVal fif As FREE_IMAGE_FORMAT, ByVal filename As String, ByVal flags As FREE_IMAGE_LOAD_FLAGS) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Save")>
        Private Shared Function NativeSave(ByVal fif As FREE_IMAGE_FORMAT, ByVal dib As FIBITMAP, ByVal filename As String, ByVal flags As FREE_IMAGE_SAVE_FLAGS) As Boolean
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Allocate")>
        Private Shared Function NativeAllocate(ByVal width As Integer, ByVal height As Integer, ByVal bpp As Integer, ByVal red_mask As UInteger, ByVal green_mask As UInteger, ByVal blue_mask As UInteger) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertFromRawBits")>
        Private Shared Function ConvertFromRawBits(ByVal bits As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal pitch As Integer, ByVal bpp As UInteger, ByVal red_mask As UInteger, ByVal green_mask As UInteger, ByVal blue_mask As UInteger, ByVal topdown As Boolean) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertToRawBits")>
        Private Shared Sub ConvertToRawBits(ByVal bits As IntPtr, ByVal dib As FIBITMAP, ByVal pitch As Integer, ByVal bpp As UInteger, ByVal red_mask As UInteger, ByVal green_mask As UInteger, ByVal blue_mask As UInteger, ByVal topdown As Boolean)
        End Sub

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertTo4Bits")>
        Private Shared Function ConvertTo4Bits(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertTo8Bits")>
        Private Shared Function ConvertTo8Bits(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertTo16Bits565")>
        Private Shared Function ConvertTo16Bits565(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertTo24Bits")>
        Private Shared Function ConvertTo24Bits(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertTo32Bits")>
        Private Shared Function ConvertTo32Bits(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Threshold")>
        Private Shared Function Threshold(ByVal dib As FIBITMAP, ByVal t As Byte) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_FIFSupportsWriting")>
        Private Shared Function FIFSupportsWriting(ByVal fif As FREE_IMAGE_FORMAT) As Boolean
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_FIFSupportsExportBPP")>
        Private Shared Function FIFSupportsExportBPP(ByVal fif As FREE_IMAGE_FORMAT, ByVal bpp As Integer) As Boolean
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetFIFExtensionList")>
        Private Shared Function NativeGetFIFExtensionList(ByVal fif As FREE_IMAGE_FORMAT) As IntPtr
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetFIFFromFilename")>
        Public Shared Function GetFIFFromFilename(ByVal filename As String) As FREE_IMAGE_FORMAT
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Unload")>
        Public Shared Sub Unload(ByVal dib As FIBITMAP)
        End Sub

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetWidth")>
        Public Shared Function GetWidth(ByVal dib As FIBITMAP) As UInteger
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetHeight")>
        Public Shared Function GetHeight(ByVal dib As FIBITMAP) As UInteger
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetBPP")>
        Public Shared Function GetBPP(ByVal dib As FIBITMAP) As UInteger
        End Function

        ''' <summary>Pixel bits, bottom row first, each row padded to 4 bytes.</summary>
        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetBits")>
        Public Shared Function GetBits(ByVal dib As FIBITMAP) As IntPtr
        End Function

        ''' <summary>Pointer to the bitmap's BITMAPINFO (header followed by the palette).</summary>
        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetInfo")>
        Public Shared Function GetInfo(ByVal dib As FIBITMAP) As IntPtr
        End Function

        ''' <summary>Pointer to the palette (RGBQUAD entries), or zero when there is none.</summary>
        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_GetPalette")>
        Public Shared Function GetPalette(ByVal dib As FIBITMAP) As IntPtr
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Clone")>
        Public Shared Function Clone(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

        ''' <summary>Copies the part from left, top (top row is 0) to right, bottom, both exclusive.</summary>
        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Copy")>
        Public Shared Function Copy(ByVal dib As FIBITMAP, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer) As FIBITMAP
        End Function

        ''' <summary>Pastes src into dst at left, top; alpha above 255 copies without blending.</summary>
        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Paste")>
        Public Shared Function Paste(ByVal dst As FIBITMAP, ByVal src As FIBITMAP, ByVal left As Integer, ByVal top As Integer, ByVal alpha As Integer) As Boolean
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_Rescale")>
        Public Shared Function Rescale(ByVal dib As FIBITMAP, ByVal dst_width As Integer, ByVal dst_height As Integer, ByVal filter As FREE_IMAGE_FILTER) As FIBITMAP
        End Function

        <DllImport(FreeImageLibrary, EntryPoint:="FreeImage_ConvertToGreyscale")>
        Public Shared Function ConvertToGreyscale(ByVal dib As FIBITMAP) As FIBITMAP
        End Function

#End Region

        ''' <summary>
        ''' Loads a file. The code writes Windows paths, so backslashes are turned into the
        ''' native separator before the name reaches the native library.
        ''' </summary>
        Public Shared Function Load(ByVal fif As FREE_IMAGE_FORMAT, ByVal filename As String, ByVal flags As FREE_IMAGE_LOAD_FLAGS) As FIBITMAP
            Return NativeLoad(fif, NativePath(filename), flags)
        End Function

        ''' <summary>
        ''' Allocates a blank bitmap (bottom-up, rows padded to 4 bytes).
        ''' </summary>
        Public Shared Function Allocate(ByVal width As Integer, ByVal height As Integer, ByVal bpp As Integer) As FIBITMAP
            Return NativeAllocate(width, height, bpp, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Comma separated extensions (without dots) of a format, or Nothing for an unknown one.
        ''' </summary>
        Public Shared Function GetFIFExtensionList(ByVal fif As FREE_IMAGE_FORMAT) As String
            Dim p As IntPtr = NativeGetFIFExtensionList(fif)
            If p = IntPtr.Zero Then Return Nothing
            Return Marshal.PtrToStringAnsi(p)
        End Function

        ''' <summary>
        ''' Saves choosing the format from the file name.
        ''' </summary>
        Public Shared Function SaveEx(ByRef dib As FIBITMAP, ByVal filename As String, ByVal flags As FREE_IMAGE_SAVE_FLAGS, ByVal unloadSource As Boolean) As Boolean
            Return SaveEx(dib, filename, FREE_IMAGE_FORMAT.FIF_UNKNOWN, flags, unloadSource)
        End Function

        Public Shared Function SaveEx(ByVal dib As FIBITMAP, ByVal filename As String, ByVal format As FREE_IMAGE_FORMAT) As Boolean
            Return SaveEx(dib, filename, format, FREE_IMAGE_SAVE_FLAGS.DEFAULT, False)
        End Function

        ''' <summary>
        ''' The flags are taken as an Integer: the callers pass a plain quality number here, which
        ''' against a FREE_IMAGE_SAVE_FLAGS parameter would be as narrowing as against the Boolean
        ''' of the overload above, and VB could not choose between the two.
        ''' </summary>
        Public Shared Function SaveEx(ByVal dib As FIBITMAP, ByVal filename As String, ByVal format As FREE_IMAGE_FORMAT, ByVal flags As Integer) As Boolean
            Return SaveEx(dib, filename, format, CType(flags, FREE_IMAGE_SAVE_FLAGS), False)
        End Function

        ''' <summary>
        ''' Saves the bitmap. FIF_UNKNOWN takes the format from the file name's extension. When
        ''' the format cannot store the bitmap's depth (for example 32 bpp as JPEG) a converted
        ''' copy is saved. With unloadSource the bitmap is unloaded and dib set to the null handle.
        ''' </summary>
        Private Shared Function SaveEx(ByRef dib As FIBITMAP, ByVal filename As String, ByVal format As FREE_IMAGE_FORMAT, ByVal flags As FREE_IMAGE_SAVE_FLAGS, ByVal unloadSource As Boolean) As Boolean
            Dim ret As Boolean = False
            If format = FREE_IMAGE_FORMAT.FIF_UNKNOWN Then format = GetFIFFromFilename(filename)
            If Not dib.IsNull AndAlso format <> FREE_IMAGE_FORMAT.FIF_UNKNOWN AndAlso FIFSupportsWriting(format) Then
                Dim bpp As Integer = CInt(GetBPP(dib))
                If FIFSupportsExportBPP(format, bpp) Then
                    ret = NativeSave(format, dib, NativePath(filename), flags)
                End If
                ' A depth can be listed and still refused (JPEG lists 32 bpp for CMYK only), so a
                ' failed save is retried with converted copies.
                If Not ret Then
                    For Each depth As FREE_IMAGE_COLOR_DEPTH In New FREE_IMAGE_COLOR_DEPTH() {FREE_IMAGE_COLOR_DEPTH.FICD_24_BPP, FREE_IMAGE_COLOR_DEPTH.FICD_32_BPP, FREE_IMAGE_COLOR_DEPTH.FICD_08_BPP}
                        If depth <> bpp AndAlso FIFSupportsExportBPP(format, depth) Then
                            Dim converted As FIBITMAP = ConvertColorDepth(dib, depth)
                            ret = NativeSave(format, converted, NativePath(filename), flags)
                            Unload(converted)
                            If ret Then Exit For
                        End If
                    Next
                End If
            End If
            If unloadSource Then
                Unload(dib)
                dib = Nothing
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Returns a new bitmap converted to the given depth; the source stays loaded.
        ''' </summary>
        Public Shared Function ConvertColorDepth(ByVal dib As FIBITMAP, ByVal bpp As FREE_IMAGE_COLOR_DEPTH) As FIBITMAP
            Select Case bpp
                Case FREE_IMAGE_COLOR_DEPTH.FICD_01_BPP
                    Return Threshold(dib, 128)
                Case FREE_IMAGE_COLOR_DEPTH.FICD_04_BPP
                    Return ConvertTo4Bits(dib)
                Case FREE_IMAGE_COLOR_DEPTH.FICD_08_BPP
                    Return ConvertTo8Bits(dib)
                Case FREE_IMAGE_COLOR_DEPTH.FICD_16_BPP
                    Return ConvertTo16Bits565(dib)
                Case FREE_IMAGE_COLOR_DEPTH.FICD_24_BPP
                    Return ConvertTo24Bits(dib)
                Case Else
                    Return ConvertTo32Bits(dib)
            End Select
        End Function

        ''' <summary>
        ''' Makes a FreeImage bitmap from a System.Drawing bitmap: 24 bpp stays 24 bpp, every
        ''' other pixel format is read as 32 bpp ARGB. GDI+ rows are top-down, FreeImage rows
        ''' bottom-up; the byte order (BGR(A)) is the same.
        ''' </summary>
        Public Shared Function CreateFromBitmap(ByVal bitmap As Bitmap) As FIBITMAP
            Dim format As PixelFormat = PixelFormat.Format32bppArgb
            If bitmap.PixelFormat = PixelFormat.Format24bppRgb Then format = PixelFormat.Format24bppRgb
            Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadOnly, format)
            Try
                Return ConvertFromRawBits(data.Scan0, data.Width, data.Height, data.Stride, CUInt(Image.GetPixelFormatSize(format)), FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK, True)
            Finally
                bitmap.UnlockBits(data)
            End Try
        End Function

        ''' <summary>
        ''' Makes a System.Drawing bitmap from a FreeImage bitmap: 24 bpp as Format24bppRgb,
        ''' every other depth converted to 32 bpp and returned as Format32bppArgb.
        ''' </summary>
        Public Shared Function GetBitmap(ByVal dib As FIBITMAP) As Bitmap
            If dib.IsNull Then Return Nothing
            Dim source As FIBITMAP = dib
            Dim format As PixelFormat = PixelFormat.Format24bppRgb
            If GetBPP(dib) <> 24 Then
                source = ConvertTo32Bits(dib)
                format = PixelFormat.Format32bppArgb
            End If
            Dim ret As New Bitmap(CInt(GetWidth(source)), CInt(GetHeight(source)), format)
            Dim data As BitmapData = ret.LockBits(New Rectangle(0, 0, ret.Width, ret.Height), ImageLockMode.WriteOnly, format)
            ConvertToRawBits(data.Scan0, source, data.Stride, CUInt(Image.GetPixelFormatSize(format)), FI_RGBA_RED_MASK, FI_RGBA_GREEN_MASK, FI_RGBA_BLUE_MASK, True)
            ret.UnlockBits(data)
            If Not source.Equals(dib) Then Unload(source)
            Return ret
        End Function

        Private Shared Function NativePath(ByVal filename As String) As String
            Return filename.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

    End Class

End Namespace
