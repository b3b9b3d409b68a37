' A user control that shows one raster image at a time, scrolled and zoomed inside its own client
' area, with an optional floating magnifier window and an optional floating overview window. ECW
' files are read through AxNCSRendererImage in world coordinates, and every other format is loaded
' with FreeImage and copied from its DIB with StretchDIBits. All drawing goes into off-screen
' BufferedGraphics buffers, and the Paint handlers of the control, the lens picture and the
' thumbnail picture only copy those buffers to the screen. The caller runs LoadImage, sets
' ZoomFactor and ScrollPosition, then calls DrawImage; the setters themselves never redraw. The
' lens follows the mouse through MouseMove, and a left click on the thumbnail moves the scroll
' position.
Imports System.ComponentModel
Imports FreeImageAPI

''' <summary>
''' Holds the state for a single displayed image; loading a new image first clears the previous one
''' through ClearImage.
''' </summary>
Public Class PictureBoxPlus

#Region "DllImport"

    ''' <summary>
    ''' Sets how GDI shrinks or enlarges pixels in the next StretchDIBits call on the same device
    ''' context; its return value is only stored in lRet.
    ''' </summary>
    Private Declare Function SetStretchBltMode Lib "Gdi32.dll" (ByVal HDC As IntPtr, ByVal iStretchMode As Integer) As Integer
    ''' <summary>
    ''' Copies a source rectangle of a device-independent bitmap, given by its bits pointer and
    ''' BITMAPINFO pointer, into a destination rectangle of the HDC, scaling as needed; iUsage 0
    ''' means the colour table holds RGB values.
    ''' </summary>
    Private Declare Function StretchDIBits Lib "Gdi32.dll" (ByVal HDC As IntPtr, ByVal XDest As Integer, ByVal YDest As Integer, ByVal nDestWidth As Integer, ByVal nDestHeight As Integer, ByVal XSrc As Integer, ByVal YSrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal lpBits As IntPtr, ByVal lpBitsInfo As IntPtr, ByVal iUsage As Integer, ByVal dwRop As Integer) As Integer

    ''' <summary>
    ''' Stretch modes for SetStretchBltMode: COLORONCOLOR is used for the main view and the lens,
    ''' HALFTONE for the thumbnail.
    ''' </summary>
    Const BLACKONWHITE As Integer = 1
    Const WHITEONBLACK As Integer = 2
    Const COLORONCOLOR As Integer = 3
    Const HALFTONE As Integer = 4

    ''' <summary>
    ''' Raster operation codes for the dwRop argument; SRCCOPY, a plain copy of the source pixels,
    ''' is the only one passed in this class.
    ''' </summary>
    Const BLACKNESS As Integer = 66
    Const DSTINVERT As Integer = 5570569
    Const CAPTUREBLT As Integer = 1073741824
    Const MERGECOPY As Integer = 12583114
    Const MERGEPAINT As Integer = 12255782
    Const NOMIRRORBITMAP As Integer = -2147483648
    Const NOTSRCCOPY As Integer = 3342344
    Const NOTSRCERASE As Integer = 1114278
    Const PATCOPY As Integer = 15728673
    Const PATINVERT As Integer = 5898313
    Const PATPAINT As Integer = 16452105
    Const SRCCOPY As Integer = 13369376
    Const SRCAND As Integer = 8913094
    Const SRCERASE As Integer = 4457256
    Const SRCINVERT As Integer = 6684742
    Const SRCPAINT As Integer = 15597702
    Const WHITENESS As Integer = 16711778

#End Region

#Region "Dichiarazioni variabili"

    ''' <summary>
    ''' There is one context per drawing surface, each set to BufferedGraphicsManager.Current, the
    ''' shared application context, so only the BufferedGraphics objects allocated from them are
    ''' disposed here.
    ''' </summary>
    Private mBufferedGraphicsContextImage As BufferedGraphicsContext                    ' Buffer dell'immagine grafica
    Private mBufferedGraphicsContextThumbnail As BufferedGraphicsContext                ' Buffer di thumbnail
    Private mBufferedGraphicsContextLens As BufferedGraphicsContext                     ' Buffer della lente
    Private mBufferedGraphicsImage As BufferedGraphics                                  ' Buffer dell'immagine grafica
    Private mBufferedGraphicsThumbnail As BufferedGraphics                              ' Buffer di thumbnail
    Private mBufferedGraphicsLens As BufferedGraphics                                   ' Buffer della lente
    ''' <summary>
    ''' Graphics of the control that the image buffer is allocated against; it is recreated together
    ''' with the buffer on every resize and disposed when the control is disposed.
    ''' </summary>
    Private mTargetGraphicsImage As Graphics                                            ' Graphics di destinazione del buffer dell'immagine

    ''' <summary>
    ''' FreeImage bitmap for non-ECW files; it stays Nothing while an ECW file is shown, and the
    ''' drawing code uses this together with IsEcwImage to choose its path.
    ''' </summary>
    Private mImage As FIBITMAP = Nothing                                                ' Immagine caricata 
    ''' <summary>
    ''' mBits and mInfo are taken from mImage in LoadImage and point into its memory, so they are
    ''' usable only until FreeImage.Unload releases that bitmap.
    ''' </summary>
    Private mBits As IntPtr                                                             ' Puntatore alla bitmap
    Private mInfo As IntPtr                                                             ' Puntatore alle informazioni della bitmap

    ''' <summary>
    ''' Thumbnail-sized rescale of mImage, built lazily by DrawThumbnail and dropped whenever the
    ''' thumbnail picture is resized, reopened or closed; mImageThumbnailLoaded tells whether it
    ''' currently holds a live bitmap.
    ''' </summary>
    Private mImageThumbnail As FIBITMAP = Nothing                                       ' Immagine caricata 
    Private mImageThumbnailLoaded As Boolean = False                                    ' Informazione del caricamento dell'immagine caricata 

    Private mImageFileName As String = ""                                               ' Nome del file immagine corrente
    Private mImageSize As Size = Nothing                                                ' Contiene la dimensione dell'immagine
    ''' <summary>
    ''' Screen pixels per image pixel: 2 shows the image twice as large, 0.5 at half size.
    ''' </summary>
    Private mZoomFactor As Double                                                       ' Contiene il fattore di zoom dell'immagine
    Private mExtension As String = ""
    ''' <summary>
    ''' Top-left corner of the visible area in zoomed pixels, not image pixels; DrawImage divides it
    ''' by mZoomFactor.
    ''' </summary>
    Private mScrollPosition As Point                                                    ' Coordinate scroll position correnti
    ''' <summary>
    ''' Mouse position converted to image pixels by the MouseMove handler; the lens is centred on
    ''' it.
    ''' </summary>
    Private mCurrentMouse As Point                                                      ' Coordinate mouse correnti
    ''' <summary>
    ''' Declared WithEvents so the Load, Closing, ResizeBegin and ResizeEnd handlers below attach
    ''' automatically each time a new form is assigned.
    ''' </summary>
    Private WithEvents frmPictureBoxPlusLens As frmPictureBoxPlusLens = Nothing
    Private WithEvents frmPictureBoxPlusThumbnail As frmPictureBoxPlusThumbnail = Nothing
    ''' <summary>
    ''' The pens and font are created once per control and shared by every lens and thumbnail draw.
    ''' </summary>
    Private penLens As Pen = New Pen(Color.Red, 1)                                      ' Colore della croce lente
    Private penThumb As Pen = New Pen(Color.Red, 1)                                     ' Colore rettangolo thumbnail
    Private fonPending As Font = New Font(New FontFamily("Arial"), 10)                  ' Font della scritta di attesa
    Private bruPending As Brush = Brushes.Blue                                          ' Brush della scritta di attesa
    ''' <summary>
    ''' Picture size captured at ResizeBegin and compared at ResizeEnd, so a plain move of the form
    ''' skips the rebuild.
    ''' </summary>
    Private mLensSize As Size                                                           ' Dimensione della lente
    ''' <summary>
    ''' Same role as mLensSize, for the thumbnail picture.
    ''' </summary>
    Private mThumbnailSize As Size                                                      ' Dimensione del thumbnail
    ''' <summary>
    ''' Band indices 0 to n-1 for the main ECW view, so every band of the file is requested.
    ''' </summary>
    Private mBands() As Integer                                                         ' Array delle bande da visualizzare
    ''' <summary>
    ''' True while AxNCSRendererImage holds the file opened by LoadImage, so ClearImage knows to
    ''' close it.
    ''' </summary>
    Private mEcwOpen As Boolean = False
    Private mLensBands() As Integer                                                     ' Array delle bande della lente
    ''' <summary>
    ''' World rectangle last read for the lens; recomputed on every DrawLens call.
    ''' </summary>
    Private mLensWorldTLX, mLensWorldTLY, mLensWorldBRX, mLensWorldBRY As Double
    Private mThumbBands() As Integer                                                    ' Array delle bande del thumbnail
    ''' <summary>
    ''' World rectangle covering the whole ECW image, used by the thumbnail.
    ''' </summary>
    Private mThumbWorldTLX, mThumbWorldTLY, mThumbWorldBRX, mThumbWorldBRY As Double

#End Region

#Region "Strutture/Variabili pubbliche"

    <Category("Aspetto"), _
    Description("Il buffer grafico per il drawing"), _
    Browsable(False)> Public Property BufferedGraphics() As System.Drawing.BufferedGraphics
        Get
            ' Exposes the image buffer itself: drawing into its Graphics changes what the next
            ' Paint shows.
            Return Me.mBufferedGraphicsImage
        End Get
        Set(ByVal value As System.Drawing.BufferedGraphics)
            Me.mBufferedGraphicsImage = value
        End Set
    End Property

    <Browsable(False), _
    Description("Restituisce il nome del file dell'immagine del pannello"), _
    Category("Aspetto")> ReadOnly Property ImageFileName() As String
        Get
            Return mImageFileName
        End Get
    End Property

    <Browsable(False), _
    Description("Restituisce la dimensione dell'immagine del pannello"), _
    Category("Aspetto")> ReadOnly Property ImageSize() As Size
        Get
            Return mImageSize
        End Get
    End Property

    <Browsable(False), _
    Description("Restituisce la dimensione dell'immagine del thumbnail"), _
    Category("Aspetto")> ReadOnly Property ThumbnailSize() As Size
        Get
            ' Size of the cached thumbnail bitmap, or an empty Size when none is cached.
            If mImageThumbnailLoaded Then
                Return New System.Drawing.Size(FreeImage.GetWidth(mImageThumbnail), FreeImage.GetHeight(mImageThumbnail))
            Else
                Return Nothing
            End If
        End Get
    End Property

    <Category("Aspetto"), _
    Description("Fattore di zoom dell'immagine"), _
    DefaultValue(1)> Public Property ZoomFactor() As Double
        Get
            Return mZoomFactor
        End Get
        Set(ByVal Value As Double)
            ' ZoomChanged fires only when the value really changes, and only after the field is
            ' stored, so handlers read the new zoom; nothing is redrawn here.
            Dim lZoomChanged As Boolean = False
            If mZoomFactor <> Value Then
                lZoomChanged = True
            End If
            mZoomFactor = Value
            If lZoomChanged Then
                RaiseEvent ZoomChanged(Me, New EventArgs())
            End If
        End Set
    End Property

    <Category("Layout"), _
    Description("La posizione delle barre di scorrimento"), _
    DefaultValue(0)> Public Property ScrollPosition() As Point
        Get
            Return mScrollPosition
        End Get
        Set(ByVal Value As Point)
            ' Negative coordinates are clamped to 0, but no upper bound is enforced here, so
            ' callers such as ThumbnailMouseDown clamp against the zoomed image size themselves.
            mScrollPosition.X = IIf(Value.X < 0, 0, Value.X)
            mScrollPosition.Y = IIf(Value.Y < 0, 0, Value.Y)
        End Set
    End Property

    Public Delegate Sub ScrollPositionChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ZoomChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ThumbnailPositionChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ThumbnailHasBeenClosedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub LensHasBeenClosedEventHandler(sender As Object, e As EventArgs)

    Event ScrollPositionChanged As ScrollPositionChangedEventHandler
    Event ZoomChanged As ZoomChangedEventHandler
    Event ThumbnailPositionChanged As ThumbnailPositionChangedEventHandler
    Event ThumbnailHasBeenClosed As ThumbnailHasBeenClosedEventHandler
    Event LensHasBeenClosed As LensHasBeenClosedEventHandler

    ''' <summary>
    ''' Georeferencing data copied out of an ECW header by GetEcwInfo.
    ''' </summary>
    Public Structure EcwInfo
        Public Projection As String
        Public Datum As String
        Public ImageWidth As Integer
        Public ImageHeight As Integer
        Public OriginX As Double
        Public OriginY As Double
        Public CellIncrementX As Double
        Public CellIncrementY As Double
        Public GetCellUnits As GetCellUnitsEnum
    End Structure

    ''' <summary>
    ''' Each ECW_ name is an alias with the same value as the short name. Zero is Invalid, which is
    ''' also what a new EcwInfo holds.
    ''' </summary>
    Enum GetCellUnitsEnum
        [Invalid] = 0
        [Meters] = 1
        [Feet] = 2
        [Degrees] = 3
        ECW_CELL_UNITS_INVALID = [Invalid]
        ECW_CELL_UNITS_METERS = [Meters]
        ECW_CELL_UNITS_FEET = [Feet]
        ECW_CELL_UNITS_DEGREES = [Degrees]
    End Enum

#End Region

#Region "Costanti"

    ''' <summary>
    ''' Height added to the picture height when sizing the thumbnail and lens forms, so the picture
    ''' inside keeps the wanted shape.
    ''' </summary>
    Private Const cThumbCaptionHeight = 22
    Private Const cLensCaptionHeight = 22
    ''' <summary>
    ''' Side, in image pixels, of the square around the mouse that the lens magnifies.
    ''' </summary>
    Private Const cLensPixels = 10
    Private Const cSizeIconFinderLens = 14

#End Region

#Region "Eventi"

    Sub New()

        InitializeComponent()

        InitializeMyComponent()

        ' Attached by hand because the handler has no Handles clause; it keeps mCurrentMouse up to
        ' date for the lens.
        AddHandler Me.MouseMove, AddressOf PictureBoxPlus_MouseMove

    End Sub

    Public Sub InitializeMyComponent()

        ' Disabilita lo sfarfallio

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        ' The control paints everything itself in WM_PAINT with double buffering, so the
        ' background is not erased before the buffer is rendered.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        Me.UpdateStyles()

        ' Buffer immagine

        Me.mBufferedGraphicsContextImage = BufferedGraphicsManager.Current
        ' First allocation of the image buffer at the control's current size; Resize rebuilds it
        ' later.
        Me.CreateBufferedGraphicsImage()

        ' Starts at 1, one image pixel per screen pixel.
        Me.mZoomFactor = 1.0

    End Sub

    ''' <summary>
    ''' Releases the FreeImage bitmap, the image buffer and its target Graphics when the control
    ''' goes away.
    ''' </summary>
    Private Sub PictureBoxPlus_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

        ' Buffer con immagine inizializzato ?

        If Not IsNothing(Me.mImage) Then

            ' Cancella immagine

            FreeImage.Unload(Me.mImage)

        End If

        ' Buffer immagine inizializzato ?

        If Not Me.mBufferedGraphicsImage Is Nothing Then

            ' Cancella il Buffer

            Me.mBufferedGraphicsImage.Dispose()
            Me.mBufferedGraphicsImage = Nothing

        End If

        If Not Me.mTargetGraphicsImage Is Nothing Then

            Me.mTargetGraphicsImage.Dispose()
            Me.mTargetGraphicsImage = Nothing

        End If

        ' Garbage collector

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Renders the current view into the image buffer rather than onto the screen; the next Paint
    ''' copies it over. An ECW view is given as a world rectangle derived from scroll, zoom and cell
    ''' size, while a FreeImage view stretches a source rectangle of the DIB over the whole control.
    ''' An open thumbnail is redrawn afterwards, so its position rectangle follows the view.
    ''' </summary>
    <Description("Disegna l'immagine")> _
    Public Sub DrawImage()

        ' Controlla se il nome del file è impostato

        If IsNothing(Me.mImageFileName) Then

            ' No, esce

            Exit Sub

        End If

        Dim lDC As IntPtr
        Dim lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY As Double

        ' In the non-ECW branch, FreeImage DIBs are stored bottom-up, so the StretchDIBits source
        ' Y is counted from the bottom row. Example: zoom 2, scroll (100,50), control 400x300,
        ' image height 1000 gives source X 50, source Y 1000 - (300+50)/2 = 825 and source size
        ' 200x150, which are image rows 25 to 175 counted from the top.
        If Me.IsEcwImage Then

            ' Scroll is in zoomed pixels, so dividing by zoom gives image pixels, and each pixel
            ' spans CellIncrement world units. Example: OriginX 500000, CellIncrementX 0.5, scroll
            ' X 200, zoom 2 gives 500000 + 200*0.5/2 = 500050; with a width of 400 the right edge
            ' is 500050 + 400*0.5/2 = 500150.
            lWorldTLX = AxNCSRendererImage.OriginX + Me.mScrollPosition.X * AxNCSRendererImage.CellIncrementX / mZoomFactor
            lWorldTLY = AxNCSRendererImage.OriginY + Me.mScrollPosition.Y * AxNCSRendererImage.CellIncrementY / mZoomFactor
            lWorldBRX = lWorldTLX + Me.Width * AxNCSRendererImage.CellIncrementX / mZoomFactor
            lWorldBRY = lWorldTLY + Me.Height * AxNCSRendererImage.CellIncrementY / mZoomFactor

            ' If the renderer rejects the view, the method leaves without drawing, so the buffer
            ' keeps its previous content and the thumbnail is not refreshed.
            Try
                AxNCSRendererImage.SetView(AxNCSRendererImage.NumberOfBands, mBands, Me.Width, Me.Height, lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY)
            Catch ex As Exception
                Exit Sub
            End Try
            ' The renderer reads the rectangle, then draws it through the buffer's HDC; the HDC
            ' has to be released before the buffer's Graphics is used again.
            AxNCSRendererImage.ReadImage(lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY, Me.Width, Me.Height)
            lDC = Me.mBufferedGraphicsImage.Graphics.GetHdc()
            AxNCSRendererImage.DrawImage(lDC.ToInt32, 0, 0, Me.Width, Me.Height, lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY)
            Me.mBufferedGraphicsImage.Graphics.ReleaseHdc(lDC)

        Else

            ' Immagine caricata ?

            If Not IsNothing(Me.mImage) Then

                ' Si, preleva l'HDC del buffer dell'immagine visibile

                lDC = Me.mBufferedGraphicsImage.Graphics.GetHdc()

                ' Setta la modalità di visualizzazione

                Dim lRet As Int32 = SetStretchBltMode(lDC, COLORONCOLOR)

                ' Ridisegna l'immagine

                lRet = StretchDIBits(lDC, 0, 0, Me.Width, Me.Height, Me.mScrollPosition.X / mZoomFactor, mImageSize.Height - (Me.Height + Me.mScrollPosition.Y) / mZoomFactor, Me.Width / mZoomFactor, Me.Height / mZoomFactor, Me.mBits, Me.mInfo, 0, SRCCOPY)

                ' Rilascia l'HDC

                Me.mBufferedGraphicsImage.Graphics.ReleaseHdc(lDC)

            End If

        End If

        ' Ridisegna il thumbnail

        If Me.IsOpenThumbnail Then

            ' DrawThumbnail redraws the thumbnail image as well as its rectangle each time.
            Me.DrawThumbnail()

        End If

    End Sub

    ''' <summary>
    ''' Returns the control to its empty state: the ECW renderer is closed if LoadImage opened it,
    ''' the FreeImage bitmap and file fields are reset, and zoom goes back to 1. The zoom is written
    ''' to the field directly, so ZoomChanged is not raised, and the image buffer keeps its last
    ''' picture until DrawImage runs again.
    ''' </summary>
    <Description("Cancella l'immagine")> _
    Public Sub ClearImage()

        If mEcwOpen Then
            AxNCSRendererImage.Close(True)
            mEcwOpen = False
        End If

        Me.UnloadImage()

        ' Imposta il fattore di zoom al valore iniziale

        Me.mZoomFactor = 1.0

    End Sub

    ''' <summary>
    ''' Every size change discards the image buffer and allocates a blank one; the old picture is
    ''' not redrawn here, so DrawImage has to be called again.
    ''' </summary>
    Private Sub PictureBoxPlus_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.CreateBufferedGraphicsImage()
    End Sub

    ''' <summary>
    ''' Rebuilds the image buffer at the control's size and fills it with white. The context's
    ''' MaximumBuffer is set one pixel larger than the control so the allocation fits inside it.
    ''' Nothing happens until InitializeMyComponent has assigned the context.
    ''' </summary>
    Private Sub CreateBufferedGraphicsImage()

        ' Controlla se il controllo BufferedGraphicsContext è nothing

        If mBufferedGraphicsContextImage Is Nothing Then

            Exit Sub

        End If

        ' Imposta la dimensione del contesto

        mBufferedGraphicsContextImage.MaximumBuffer = New Size(Me.Width + 1, Me.Height + 1)

        ' Controlla se il buffer non è nothing

        If mBufferedGraphicsImage IsNot Nothing Then

            mBufferedGraphicsImage.Dispose()
            mBufferedGraphicsImage = Nothing

        End If

        ' Garbage collector

        GC.Collect()

        ' Ricrea il buffer

        If mTargetGraphicsImage IsNot Nothing Then mTargetGraphicsImage.Dispose()
        ' The previous target Graphics is disposed before a new one is taken from the control,
        ' because the buffer is tied to the Graphics it is allocated for.
        mTargetGraphicsImage = Me.CreateGraphics
        mBufferedGraphicsImage = mBufferedGraphicsContextImage.Allocate(mTargetGraphicsImage, New Rectangle(0, 0, Me.Width, Me.Height))

        ' Cancella il buffer non visibile

        mBufferedGraphicsImage.Graphics.Clear(Color.White)

    End Sub

    ''' <summary>
    ''' Only copies the image buffer to the screen; any exception while rendering is ignored.
    ''' </summary>
    Private Sub PictureBoxPlus_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Try

            ' Rimbalza nel buffer la petizione di buffer grafico per ridisegnare l'immagine

            If Not IsNothing(Me.mBufferedGraphicsImage) Then

                Me.mBufferedGraphicsImage.Render(e.Graphics)

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Metodi privati"

    ''' <summary>
    ''' Cancella l'immagine caricata
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UnloadImage()

        ' Cancella immagine

        If Not IsNothing(Me.mImage) Then

            FreeImage.Unload(Me.mImage)

        End If

        ' Inizializza

        Me.mImage = Nothing

        ' Clearing mExtension makes IsEcwImage return false, and the empty size tells the sizing
        ' code that no image is present.
        Me.mImageFileName = ""
        Me.mExtension = ""
        Me.mImageSize = Nothing

        ' Garbage collector

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Saves lImage to filenameTo, first rescaling it when imageScale is not 100. The scale is a
    ''' percentage of both sides, so a 4000x3000 image at 25 becomes 1000x750. Mitchell maps to
    ''' FreeImage's bicubic filter, and any value not listed keeps the box filter. The quality
    ''' number is cast straight to save flags, so what it means depends on the format SaveEx picks
    ''' from the file name.
    ''' </summary>
    Private Sub ImageSaveResized(ByVal lImage As FIBITMAP, ByVal filenameTo As String, Optional ByVal imageScale As Integer = 100, Optional ByVal lImageFilter As FunctionsFreeimage.ImageFilter = FunctionsFreeimage.ImageFilter.Bilinear, Optional ByVal quality As Integer = 100)
        If imageScale <> 100 Then
            Dim lFilter As FREE_IMAGE_FILTER = FREE_IMAGE_FILTER.FILTER_BOX
            Select Case lImageFilter
                Case FunctionsFreeimage.ImageFilter.Bilinear
                    lFilter = FREE_IMAGE_FILTER.FILTER_BILINEAR
                Case FunctionsFreeimage.ImageFilter.Bspline
                    lFilter = FREE_IMAGE_FILTER.FILTER_BSPLINE
                Case FunctionsFreeimage.ImageFilter.Catmullrom
                    lFilter = FREE_IMAGE_FILTER.FILTER_CATMULLROM
                Case FunctionsFreeimage.ImageFilter.Lanczos3
                    lFilter = FREE_IMAGE_FILTER.FILTER_LANCZOS3
                Case FunctionsFreeimage.ImageFilter.Mitchell
                    lFilter = FREE_IMAGE_FILTER.FILTER_BICUBIC
                Case FunctionsFreeimage.ImageFilter.Box
                    lFilter = FREE_IMAGE_FILTER.FILTER_BOX
            End Select
            ' Width and height are multiplied by the scale before the division by 100, and the
            ' result is converted back to a whole size in one step.
            Dim lNew As FIBITMAP = FreeImage.Rescale(lImage, FreeImage.GetWidth(lImage) * imageScale / 100, FreeImage.GetHeight(lImage) * imageScale / 100, lFilter)
            FreeImage.SaveEx(lNew, filenameTo, CType(quality, FREE_IMAGE_SAVE_FLAGS), True)
            ' The rescaled copy belongs to this method and is unloaded after saving; lImage stays
            ' with the caller.
            If Not IsNothing(lNew) Then
                FreeImage.Unload(lNew)
            End If
        Else
            FreeImage.SaveEx(lImage, filenameTo, CType(quality, FREE_IMAGE_SAVE_FLAGS), False)
        End If
    End Sub

#End Region

#Region "Lens"

    ''' <summary>
    ''' Gestisce il ridisegno della form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmPictureBoxPlusLens_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmPictureBoxPlusLens.Load

        ' Restores the form's saved layout, then creates the lens buffer sized to the picture.
        ' This runs inside the Show call of OpenLens, before the Paint handler is attached there.
        Me.frmPictureBoxPlusLens.LoadLayout("")

        ' Crea il nuovo buffer grafico invisible

        Me.mBufferedGraphicsContextLens = BufferedGraphicsManager.Current
        Me.CreateBufferedGraphicsLens()

    End Sub

    ''' <summary>
    ''' Saves the layout and disposes the lens buffer; the next OpenLens builds a new form and a new
    ''' buffer.
    ''' </summary>
    Private Sub frmPictureBoxPlusLens_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles frmPictureBoxPlusLens.Closing

        Me.frmPictureBoxPlusLens.SaveLayout("")

        ' Controlla se il buffer non è nothing

        If mBufferedGraphicsLens IsNot Nothing Then

            mBufferedGraphicsLens.Dispose()
            mBufferedGraphicsLens = Nothing

        End If

        ' Garbage collector

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Records the picture size at resize start so ResizeEnd can tell a real resize from a plain
    ''' move.
    ''' </summary>
    Private Sub frmPictureBoxPlusLens_ResizeBegin(sender As Object, e As EventArgs) Handles frmPictureBoxPlusLens.ResizeBegin

        mLensSize = Me.frmPictureBoxPlusLens.picLens.Size

    End Sub

    ''' <summary>
    ''' Forces the lens form to stay square, then rebuilds and refills the buffer only if the
    ''' picture size actually changed; focus returns to the control either way.
    ''' </summary>
    Private Sub frmPictureBoxPlusLens_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmPictureBoxPlusLens.ResizeEnd

        With DirectCast(sender, Control)

            ' Height is set to width plus the caption, so a form 200 wide becomes 222 high.
            .Size = New Size(.Size.Width, .Size.Width + cLensCaptionHeight)

        End With

        ' Controlla se il pannello è stato ridimensionato

        If mLensSize.Width = Me.frmPictureBoxPlusLens.picLens.Size.Width And mLensSize.Height = Me.frmPictureBoxPlusLens.picLens.Size.Height Then

            ' No, ridà il focus

            Me.Focus()

            ' Esce

            Exit Sub

        End If

        ' Ricrea il buffer grafico

        CreateBufferedGraphicsLens()

        ' Buffer con immagine inizializzato?

        If Not IsNothing(mImage) Then

            ' Si, ridisegna l'immagine

            DrawLens()

        End If

        ' Ridà il focus

        Me.Focus()

    End Sub

#Region "Handles"

    ''' <summary>
    ''' Clicking the lens gives focus back to the image control instead of keeping it on the lens
    ''' form.
    ''' </summary>
    Private Sub LensMouseDown(sender As Object, e As MouseEventArgs)

        Me.Focus()

    End Sub

    ''' <summary>
    ''' Passes the lens form's Closed event on to users of this control.
    ''' </summary>
    Private Sub LensClosed(sender As Object, e As EventArgs)
        RaiseEvent LensHasBeenClosed(Me, New System.EventArgs())
    End Sub

#End Region

#Region "Metodi Lens"

    ''' <summary>
    ''' Crea il buffer grafico
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateBufferedGraphicsLens()

        ' Controlla se il buffer grafico è inizializzato

        If mBufferedGraphicsContextLens Is Nothing Then

            ' Nothing to rebuild until the lens form's Load has set the context.
            Exit Sub

        End If

        ' Imposta la dimensione del buffer

        mBufferedGraphicsContextLens.MaximumBuffer = New Size(Me.frmPictureBoxPlusLens.picLens.Width + 1, Me.frmPictureBoxPlusLens.picLens.Height + 1)

        ' Controlla se il buffer non è nothing

        If mBufferedGraphicsLens IsNot Nothing Then

            mBufferedGraphicsLens.Dispose()
            mBufferedGraphicsLens = Nothing

        End If

        ' Garbage collector

        GC.Collect()

        ' Ricrea il buffer

        Using lGraphicsLens As Graphics = Me.frmPictureBoxPlusLens.picLens.CreateGraphics
            ' The temporary Graphics is only needed for Allocate and is disposed by Using;
            ' LensPaint later renders the buffer through the Graphics it receives.
            mBufferedGraphicsLens = mBufferedGraphicsContextLens.Allocate(lGraphicsLens, New Rectangle(0, 0, Me.frmPictureBoxPlusLens.picLens.Width, Me.frmPictureBoxPlusLens.picLens.Height))
        End Using

        ' Cancella il buffer non visibile

        mBufferedGraphicsLens.Graphics.Clear(Color.White)

    End Sub

    ''' <summary>
    ''' Ridisegna il buffer della lente
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LensPaint(sender As Object, e As System.Windows.Forms.PaintEventArgs)

        ' Copies the lens buffer onto the lens picture; attached by OpenLens, and rendering errors
        ' are ignored.
        Try

            ' Rimbalza nel buffer la petizione di buffer grafico per ridisegnare l'immagine
            If Not IsNothing(mBufferedGraphicsLens) Then mBufferedGraphicsLens.Render(e.Graphics)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Disegna il buffer della lente
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawLens()

        ' Pulisce il buffer

        mBufferedGraphicsLens.Graphics.Clear(Color.White)

        ' The lens shows a cLensPixels square of image pixels around mCurrentMouse stretched over
        ' the whole lens picture, then a red cross marks the centre; invalidating the picture at
        ' the end makes LensPaint copy the new buffer to the screen.
        Dim lDC As IntPtr
        Dim lRet As Int32

        ' For ECW files, the file is opened again on AxNCSRendererImage and its view moved to the
        ' lens rectangle, replacing the view set by DrawImage, which sets its own view again
        ' before reading.
        If Me.IsEcwImage Then
            AxNCSRendererImage.Open(mImageFileName, False)
            ReDim mLensBands(AxNCSRendererImage.NumberOfBands - 1)
            For i As Integer = 0 To AxNCSRendererImage.NumberOfBands - 1
                mLensBands(i) = i
            Next i
            ' The lens world rectangle is the mouse position in image pixels minus and plus half
            ' of cLensPixels, times the cell size. Example: OriginX 500000, CellIncrementX 0.5,
            ' mouse X 300 gives left 500000 + 295*0.5 = 500147.5 and right 500000 + 305*0.5 =
            ' 500152.5.
            mLensWorldTLX = AxNCSRendererImage.OriginX + (Me.mCurrentMouse.X - cLensPixels / 2) * AxNCSRendererImage.CellIncrementX
            mLensWorldTLY = AxNCSRendererImage.OriginY + (Me.mCurrentMouse.Y - cLensPixels / 2) * AxNCSRendererImage.CellIncrementY
            mLensWorldBRX = AxNCSRendererImage.OriginX + (Me.mCurrentMouse.X + cLensPixels / 2) * AxNCSRendererImage.CellIncrementX
            mLensWorldBRY = AxNCSRendererImage.OriginY + (Me.mCurrentMouse.Y + cLensPixels / 2) * AxNCSRendererImage.CellIncrementY
            AxNCSRendererImage.SetView(AxNCSRendererImage.NumberOfBands, mLensBands, Me.frmPictureBoxPlusLens.picLens.Size.Width, Me.frmPictureBoxPlusLens.picLens.Size.Height, mLensWorldTLX, mLensWorldTLY, mLensWorldBRX, mLensWorldBRY)
            AxNCSRendererImage.ReadImage(mLensWorldTLX, mLensWorldTLY, mLensWorldBRX, mLensWorldBRY, Me.frmPictureBoxPlusLens.picLens.Size.Width, Me.frmPictureBoxPlusLens.picLens.Size.Height)
            lDC = mBufferedGraphicsLens.Graphics.GetHdc()
            AxNCSRendererImage.DrawImage(lDC.ToInt32, 0, 0, Me.frmPictureBoxPlusLens.picLens.Size.Width, Me.frmPictureBoxPlusLens.picLens.Size.Height, mLensWorldTLX, mLensWorldTLY, mLensWorldBRX, mLensWorldBRY)
            mBufferedGraphicsLens.Graphics.ReleaseHdc(lDC)

        Else

            ' Controlla se l'immagine è stata caricata

            If Not IsNothing(mImage) Then

                ' Imposta la lente

                lDC = Me.mBufferedGraphicsLens.Graphics.GetHdc()
                lRet = SetStretchBltMode(lDC, COLORONCOLOR)
                ' The source rectangle lies in a bottom-up DIB: X starts half a lens left of the
                ' mouse, and Y is counted from the bottom row. Example: mouse (300,400) and image
                ' height 1000 give source X 295, source Y 1000 - 405 = 595, and a 10x10 block
                ' stretched over the picture.
                lRet = StretchDIBits(lDC, 0, 0, Me.frmPictureBoxPlusLens.picLens.Width, Me.frmPictureBoxPlusLens.picLens.Height, Me.mCurrentMouse.X - cLensPixels / 2, Me.mImageSize.Height - CInt(Me.mCurrentMouse.Y + cLensPixels / 2), cLensPixels, cLensPixels, Me.mBits, Me.mInfo, 0, SRCCOPY)
                mBufferedGraphicsLens.Graphics.ReleaseHdc(lDC)

            End If

        End If

        ' Disegna la crocetta

        Dim lLenght As Integer = 7
        ' The cross arms reach lLenght pixels each way from the picture centre, so each line is 15
        ' pixels long including the centre pixel.
        Dim lCenterX As Integer = CInt(Me.frmPictureBoxPlusLens.picLens.Width / 2)
        Dim lCenterY As Integer = CInt(Me.frmPictureBoxPlusLens.picLens.Height / 2)
        mBufferedGraphicsLens.Graphics.DrawLine(Me.penLens, New Point(lCenterX - lLenght, lCenterY), New Point(lCenterX + lLenght, lCenterY))
        mBufferedGraphicsLens.Graphics.DrawLine(Me.penLens, New Point(lCenterX, lCenterY - lLenght), New Point(lCenterX, lCenterY + lLenght))
        ' Invalidate makes the lens picture repaint, which renders the buffer through LensPaint.
        Me.frmPictureBoxPlusLens.picLens.Invalidate()

    End Sub

#End Region

#End Region

#Region "Thumbnail"

    ''' <summary>
    ''' Gestisce il ridisegno della form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmPictureBoxPlusThumbnail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmPictureBoxPlusThumbnail.Load

        ' Carica le impostazioni

        Me.frmPictureBoxPlusThumbnail.LoadLayout("")

        ' Imposta la form al rapporto originale dell'immagine

        Me.frmPictureBoxPlusThumbnail.Size = New Size(Me.frmPictureBoxPlusThumbnail.Size.Width, CInt(ImageSize.Height * Me.frmPictureBoxPlusThumbnail.Size.Width / ImageSize.Width) + cThumbCaptionHeight)

        ' Crea il nuovo buffer grafico invisibile

        Me.mBufferedGraphicsContextThumbnail = BufferedGraphicsManager.Current
        ' The form has just been resized to the image's aspect ratio, so the buffer is allocated
        ' at the final picture size. Example: a 4000x2000 image and a form 300 wide give a height
        ' of 300*2000/4000 + 22 = 172.
        Me.CreateBufferedGraphicsThumbnail()

    End Sub

    ''' <summary>
    ''' Saves the layout, frees the cached thumbnail bitmap and disposes the thumbnail buffer; the
    ''' next OpenThumbnail creates a new form.
    ''' </summary>
    Private Sub frmPictureBoxPlusThumbnail_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles frmPictureBoxPlusThumbnail.Closing

        Me.frmPictureBoxPlusThumbnail.SaveLayout("")

        ' Immagine thumbnail caricata ?

        If mImageThumbnailLoaded Then

            ' Sì, cancella

            If Not IsNothing(mImageThumbnail) Then
                FreeImage.Unload(mImageThumbnail)
            End If

            ' Ripulisce

            mImageThumbnailLoaded = False

        End If

        ' Controlla se il buffer non è nothing

        If mBufferedGraphicsThumbnail IsNot Nothing Then

            mBufferedGraphicsThumbnail.Dispose()
            mBufferedGraphicsThumbnail = Nothing

        End If

        ' Garbage collector

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Records the picture size so ResizeEnd can tell a real resize from a plain move.
    ''' </summary>
    Private Sub frmPictureBoxPlusThumbnail_ResizeBegin(sender As Object, e As EventArgs) Handles frmPictureBoxPlusThumbnail.ResizeBegin

        mThumbnailSize = Me.frmPictureBoxPlusThumbnail.picThumbnail.Size

    End Sub

    ''' <summary>
    ''' After a resize the form is snapped back to the image's aspect ratio. If the picture really
    ''' changed size, the buffer is rebuilt and the cached thumbnail is discarded, because it was
    ''' rescaled to the old picture size.
    ''' </summary>
    Private Sub frmPictureBoxPlusThumbnail_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmPictureBoxPlusThumbnail.ResizeEnd

        ' Imposta la form al rapporto originale dell'immagine

        Me.frmPictureBoxPlusThumbnail.Size = New Size(Me.frmPictureBoxPlusThumbnail.Size.Width, CInt(ImageSize.Height * Me.frmPictureBoxPlusThumbnail.Size.Width / ImageSize.Width) + cThumbCaptionHeight)

        ' Controlla se il thumbnail è stato ridimensionato

        If mThumbnailSize.Width = Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width And mThumbnailSize.Height = Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height Then

            ' No

            Exit Sub

        End If

        ' Ricrea il buffer grafico

        CreateBufferedGraphicsThumbnail()

        ' Immagine thumbnail caricata?

        If mImageThumbnailLoaded Then

            ' Sì, cancella

            If Not IsNothing(mImageThumbnail) Then

                FreeImage.Unload(mImageThumbnail)

            End If


            ' Ripulisce

            mImageThumbnailLoaded = False

        End If

        ' Buffer con immagine inizializzato?

        If Not IsNothing(mImage) Then

            ' Disegna la scritta di attesa

            mBufferedGraphicsThumbnail.Graphics.Clear(Color.White)
            ' The waiting message is pushed to the screen at once with Invalidate and Update,
            ' because the bicubic rescale in DrawThumbnail runs synchronously on the UI thread.
            mBufferedGraphicsThumbnail.Graphics.DrawString(My.Resources.Messages.CreatingThumbnail, fonPending, bruPending, 10, 10)
            Me.frmPictureBoxPlusThumbnail.picThumbnail.Invalidate()
            Me.frmPictureBoxPlusThumbnail.picThumbnail.Update()

            ' Sì, disegna il thumbnail

            DrawThumbnail()

        End If

        ' Ridà il focus alla form principale

        Me.Focus()

    End Sub

#Region "Handles"

    ''' <summary>
    ''' A left click centres the main view on the clicked point: the thumbnail coordinate is scaled
    ''' to zoomed image pixels, half the control size is subtracted and the result is clamped.
    ''' Example: image width 4000 at zoom 0.5 (2000 zoomed), thumbnail 200 wide, control 400 wide,
    ''' click X 50 gives 50*2000/200 - 200 = 300, inside 0 to 1600. Only the thumbnail is redrawn
    ''' here; ThumbnailPositionChanged is raised afterwards.
    ''' </summary>
    Private Sub ThumbnailMouseDown(sender As Object, e As MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Sposta il centro dell'immagine dove l'utente ha cliccato

            Dim lLocation As Point = New Point(CInt(e.X * Math.Abs(Me.ImageSize.Width * Me.mZoomFactor) / Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width - Me.Size.Width / 2), CInt(e.Y * Math.Abs(Me.ImageSize.Height * Me.mZoomFactor) / Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height - Me.Size.Height / 2))
            ' The image size at the current zoom; the largest scroll is this size minus the
            ' control size. The upper bound is checked before the lower one, so an image smaller
            ' than the control ends at 0.
            Dim lBufferedSize As Size = New Size(CInt(Me.ImageSize.Width * Me.mZoomFactor), CInt(Me.ImageSize.Height * Me.mZoomFactor))

            ' Controlla che lLocation.X non sia maggiore dell'immagine

            If lLocation.X > (lBufferedSize.Width - Me.Width) Then

                ' Sposta l'inizio nella posizione più avanzata

                lLocation.X = lBufferedSize.Width - Me.Width

            End If

            ' Controlla che lLocation.X non sia minore dell'immagine

            If lLocation.X < 0 Then

                ' Sposta l'inizio nella posizione 0

                lLocation.X = 0

            End If

            ' Controlla che lLocation.Y non sia maggiore dell'immagine

            If lLocation.Y > (lBufferedSize.Height - Me.Height) Then

                ' Sposta l'inizio nella posizione più avanzata

                lLocation.Y = lBufferedSize.Height - Me.Height

            End If

            ' Controlla che lLocation.Y non sia minore dell'immagine

            If lLocation.Y < 0 Then

                ' Sposta l'inizio nella posizione 0

                lLocation.Y = 0

            End If

            ' Applica lo scroll

            Me.ScrollPosition = lLocation

            ' Disegna l'immagine

            Me.DrawThumbnail()

            ' Scatena l'evento

            RaiseEvent ThumbnailPositionChanged(Me, New System.EventArgs())

            ' Daà il focus al pannello

            Me.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Passes the thumbnail form's Closed event on to users of this control.
    ''' </summary>
    Private Sub ThumbnailClosed(sender As Object, e As EventArgs)

        RaiseEvent ThumbnailHasBeenClosed(Me, New System.EventArgs())

    End Sub

#End Region

#Region "Metodi thumbnail"

    ''' <summary>
    ''' Crea il buffer grafico
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateBufferedGraphicsThumbnail()

        ' Controlla se il buffer grafico è inizializzato

        If mBufferedGraphicsContextThumbnail Is Nothing Then

            ' Nothing happens until the thumbnail form's Load has set the context.
            Exit Sub

        End If

        ' Imposta la dimensione del buffer

        mBufferedGraphicsContextThumbnail.MaximumBuffer = New Size(Me.frmPictureBoxPlusThumbnail.picThumbnail.Width + 1, Me.frmPictureBoxPlusThumbnail.picThumbnail.Height + 1)

        ' Controlla se il buffer non è nothing

        If mBufferedGraphicsThumbnail IsNot Nothing Then

            mBufferedGraphicsThumbnail.Dispose()
            mBufferedGraphicsThumbnail = Nothing

        End If

        ' Garbage collector

        GC.Collect()

        ' Ricrea il buffer

        Using lGraphicsThumbnail As Graphics = Me.frmPictureBoxPlusThumbnail.picThumbnail.CreateGraphics
            ' Same Using pattern as the lens buffer: the Graphics only serves the allocation.
            mBufferedGraphicsThumbnail = mBufferedGraphicsContextThumbnail.Allocate(lGraphicsThumbnail, New Rectangle(0, 0, Me.frmPictureBoxPlusThumbnail.picThumbnail.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Height))
        End Using

        ' Cancella il buffer non visibile

        mBufferedGraphicsThumbnail.Graphics.Clear(Color.White)

    End Sub

    ''' <summary>
    ''' Ridisegna il buffer thumbnail
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbnailPaint(sender As Object, e As System.Windows.Forms.PaintEventArgs)

        Try

            ' Rimbalza nel buffer la petizione di buffer grafico per ridisegnare il thumbnail
            If Not IsNothing(mBufferedGraphicsThumbnail) Then
                ' Copies the thumbnail buffer onto the picture; attached by OpenThumbnail.
                mBufferedGraphicsThumbnail.Render(e.Graphics)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Disegna il buffer thumbnail
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawThumbnail()

        ' Pulisce il buffer

        mBufferedGraphicsThumbnail.Graphics.Clear(Color.White)

        ' Draws the whole image into the thumbnail picture and a red rectangle for the area shown
        ' in the main control. The rectangle maps scroll and control size from zoomed pixels to
        ' thumbnail pixels. Example: scroll X 300, thumbnail width 200, image width 4000, zoom 0.5
        ' give left 300*200/4000/0.5 = 30, and a 400-wide control gives width 40. For FreeImage
        ' files the rescaled bitmap is cached, so later calls skip the rescale.
        Dim lDC As IntPtr

        ' For ECW files, the renderer's view is set to the full image extent at the picture's
        ' size, replacing the view of the main image.
        If Me.IsEcwImage Then
            AxNCSRendererImage.Open(mImageFileName, False)
            ReDim mThumbBands(AxNCSRendererImage.NumberOfBands - 1)
            For i As Integer = 0 To AxNCSRendererImage.NumberOfBands - 1
                mThumbBands(i) = i
            Next i
            mThumbWorldTLX = AxNCSRendererImage.OriginX
            mThumbWorldTLY = AxNCSRendererImage.OriginY
            ' The full extent is the origin plus the image size times the cell size on each axis.
            mThumbWorldBRX = mThumbWorldTLX + ImageSize.Width * AxNCSRendererImage.CellIncrementX
            mThumbWorldBRY = mThumbWorldTLY + ImageSize.Height * AxNCSRendererImage.CellIncrementY
            AxNCSRendererImage.SetView(AxNCSRendererImage.NumberOfBands, mThumbBands, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height, mThumbWorldTLX, mThumbWorldTLY, mThumbWorldBRX, mThumbWorldBRY)
            AxNCSRendererImage.ReadImage(mThumbWorldTLX, mThumbWorldTLY, mThumbWorldBRX, mThumbWorldBRY, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height)
            lDC = mBufferedGraphicsThumbnail.Graphics.GetHdc()
            AxNCSRendererImage.DrawImage(lDC.ToInt32, 0, 0, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height, mThumbWorldTLX, mThumbWorldTLY, mThumbWorldBRX, mThumbWorldBRY)
            mBufferedGraphicsThumbnail.Graphics.ReleaseHdc(lDC)

        Else

            ' Controlla se l'immagine è stata caricata

            If Not IsNothing(mImage) Then

                ' Controlla se il thumbnail era stato caricato

                If Not mImageThumbnailLoaded Then

                    ' No, carica la thumnail

                    mImageThumbnail = FreeImage.Rescale(mImage, Me.frmPictureBoxPlusThumbnail.picThumbnail.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Height, FREE_IMAGE_FILTER.FILTER_BICUBIC)
                    mImageThumbnailLoaded = True

                End If

                ' Imposta il buffer grafico per disegnare l'immagine del thumbnail

                Dim lBitThumb As IntPtr = FreeImage.GetBits(mImageThumbnail)
                ' The cached bitmap was rescaled to exactly the picture size, so the source and
                ' destination rectangles are equal and the copy is one to one.
                Dim lInfoThumb As IntPtr = FreeImage.GetInfo(mImageThumbnail)
                lDC = mBufferedGraphicsThumbnail.Graphics.GetHdc()
                Dim lRet As Int32 = SetStretchBltMode(lDC, HALFTONE)
                lRet = StretchDIBits(lDC, 0, 0, Me.frmPictureBoxPlusThumbnail.picThumbnail.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Height, 0, 0, Me.frmPictureBoxPlusThumbnail.picThumbnail.Width, Me.frmPictureBoxPlusThumbnail.picThumbnail.Height, lBitThumb, lInfoThumb, 0, SRCCOPY)
                mBufferedGraphicsThumbnail.Graphics.ReleaseHdc(lDC)

            End If

        End If

        ' Disegna il rettangolo

        mBufferedGraphicsThumbnail.Graphics.DrawRectangle(penThumb, New Rectangle(CInt(Me.ScrollPosition.X * Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width / Me.ImageSize.Width / Me.mZoomFactor), CInt(Me.ScrollPosition.Y * Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height / Me.ImageSize.Height / Me.mZoomFactor), CInt(Me.Size.Width * Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Width / Me.ImageSize.Width / Me.mZoomFactor), CInt(Me.Size.Height * Me.frmPictureBoxPlusThumbnail.picThumbnail.Size.Height / Me.ImageSize.Height / Me.mZoomFactor)))
        Me.frmPictureBoxPlusThumbnail.picThumbnail.Invalidate()

    End Sub

#End Region

#End Region

#Region "Funzioni pubbliche"

    ''' <summary>
    ''' Saves the rectangle x, y, width, height, given in image pixels, to filename, optionally
    ''' rescaled. An ECW portion is rendered by AxNCSRendererImage at full resolution into the JPEG
    ''' file filenameTemp, read back with FreeImage and then saved. Other images are cropped
    ''' straight from mImage. After an ECW save, the renderer's view stays on the saved portion.
    ''' </summary>
    <Description("Salva una porzione dell'immagine caricata")> _
    Public Sub SaveImagePortion(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal filename As String, ByVal filenameTemp As String, Optional ByVal imageScale As Integer = 100, Optional ByVal lImageFilter As FunctionsFreeimage.ImageFilter = FunctionsFreeimage.ImageFilter.Bilinear, Optional ByVal quality As Integer = 100)

        ' Buffer con immagine inizializzato?

        If IsNothing(Me.mImageFileName) Then

            Throw New Exception(My.Resources.Messages.NoImageLoaded)

        End If

        If Me.IsEcwImage Then

            Dim lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY As Double
            ' The world rectangle is computed at zoom 1: x and y are already image pixels, so they
            ' are only multiplied by the cell size.
            lWorldTLX = AxNCSRendererImage.OriginX + x * AxNCSRendererImage.CellIncrementX
            lWorldTLY = AxNCSRendererImage.OriginY + y * AxNCSRendererImage.CellIncrementY
            lWorldBRX = lWorldTLX + width * AxNCSRendererImage.CellIncrementX
            lWorldBRY = lWorldTLY + height * AxNCSRendererImage.CellIncrementY
            AxNCSRendererImage.SetView(AxNCSRendererImage.NumberOfBands, mBands, width, height, lWorldTLX, lWorldTLY, lWorldBRX, lWorldBRY)
            ' The temporary JPEG is written at quality 100; the caller's quality applies only to
            ' the final save.
            AxNCSRendererImage.WriteJPG(filenameTemp, 100, False)
            Dim lTemp As FIBITMAP = FreeImageAPI.FreeImage.Load(FreeImageAPI.FreeImage.GetFIFFromFilename(filenameTemp), filenameTemp, FREE_IMAGE_LOAD_FLAGS.DEFAULT)

            ' A zero width or height means nothing usable was read back, and the save stops with
            ' an exception.
            If FreeImage.GetWidth(lTemp) = 0 Or FreeImage.GetHeight(lTemp) = 0 Then
                Throw New Exception(My.Resources.Messages.UnableSaveImage)
            End If

            ImageSaveResized(lTemp, filename, imageScale, lImageFilter, quality)

            If Not IsNothing(lTemp) Then FreeImage.Unload(lTemp)

        Else

            ' Controlla se l'immagine è stata caricata

            If Me.mImage.IsNull Then

                Throw New Exception(My.Resources.Messages.NoImageLoaded)

            End If

            ' FreeImage.Copy takes left, top, right and bottom, so the right and bottom edges are
            ' x + width and y + height.
            Dim lCrop As FIBITMAP = FreeImage.Copy(Me.mImage, x, y, x + width, y + height)
            ImageSaveResized(lCrop, filename, imageScale, lImageFilter, quality)
            If Not IsNothing(lCrop) Then
                FreeImage.Unload(lCrop)
            End If

        End If

        ' Garbage collector

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Saves a portion of the image at full scale; an ECW portion passes through a temporary JPEG
    ''' beside the file.
    ''' </summary>
    <Description("Salva una porzione dell'immagine caricata")> _
    Public Sub SaveImage(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal filename As String, ByVal lImageFilter As FunctionsFreeimage.ImageFilter, ByVal quality As Integer)
        ' Always full scale; saving to "a.tif" uses "a.tif.ecw.jpg" as the temporary name.
        SaveImagePortion(x, y, width, height, filename, filename & ".ecw.jpg", 100, lImageFilter, quality)
    End Sub

    ''' <summary>
    ''' Paints the control into a new bitmap of the control's size by calling the Paint handler with
    ''' a Graphics on that bitmap, so the result is whatever the image buffer currently holds. Any
    ''' failure is rethrown as a plain Exception that carries only the message.
    ''' </summary>
    <Description("Restituisce l'immagine visibile del pannello")> _
    Public Function GetImage(Optional ByVal imageFormat As System.Drawing.Imaging.PixelFormat = Imaging.PixelFormat.Format32bppPArgb) As System.Drawing.Bitmap

        Dim lbmp As Bitmap = Nothing

        Try

            lbmp = New Bitmap(Me.Width, Me.Height, imageFormat)

            Dim lgr As Graphics = Graphics.FromImage(lbmp)
            Dim lrec As Rectangle = New Rectangle(Point.Empty, lbmp.Size)
            Dim lpe As PaintEventArgs = New PaintEventArgs(lgr, lrec)
            Me.InvokePaint(Me, lpe)
            lgr.Dispose()

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

        Return lbmp

    End Function

    ''' <summary>
    ''' Loads an image file into the panel, replacing the current one: ECW files through the renderer,
    ''' other formats through FreeImage. The caller sets the zoom and calls DrawImage afterwards.
    ''' </summary>
    <Description("Carica l'immagine")> _
    Public Sub LoadImage(ByVal fileName As String)

        ' Clearing first means a load that fails leaves no file name or extension recorded.
        Me.ClearImage()

        ' The format is chosen by extension alone, ignoring case.
        If IO.Path.GetExtension(fileName).ToLower = ".ecw" Then

            AxNCSRendererImage.Open(fileName, False)
            mEcwOpen = True
            ' Requests every band, 0 to n-1, for the main view.
            ReDim mBands(AxNCSRendererImage.NumberOfBands - 1)
            For i As Integer = 0 To AxNCSRendererImage.NumberOfBands - 1
                mBands(i) = i
            Next i
            Me.mImageSize = New Size(AxNCSRendererImage.ImageWidth, AxNCSRendererImage.ImageHeight)

        Else

            Me.mImage = FreeImage.Load(FreeImage.GetFIFFromFilename(fileName), fileName, FREE_IMAGE_LOAD_FLAGS.DEFAULT)
            ' A zero width or height is treated as a failed load, and the message gets the file
            ' name in place of {0}.
            If FreeImage.GetWidth(Me.mImage) = 0 Or FreeImage.GetHeight(Me.mImage) = 0 Then
                Throw New Exception(My.Resources.Messages.InvalidImage.Replace("{0}", fileName))
            End If
            ' The bits and info pointers are taken once here and reused by every DrawImage and
            ' DrawLens until the bitmap is unloaded.
            Me.mBits = FreeImage.GetBits(Me.mImage)
            Me.mInfo = FreeImage.GetInfo(Me.mImage)
            Me.mImageSize = New Size(CInt(FreeImage.GetWidth(Me.mImage)), CInt(FreeImage.GetHeight(Me.mImage)))

        End If

        ' The file name and extension are stored last, so IsEcwImage only becomes true after the
        ' file was opened.
        Me.mImageFileName = fileName
        Me.mExtension = IO.Path.GetExtension(fileName)
        ' A new image starts at the top-left corner; ClearImage already reset the zoom to 1.
        Me.mScrollPosition = New Point(0, 0)

    End Sub

    ''' <summary>
    ''' Example: control X 100, scroll X 300 and zoom 2 give image X (100+300)/2 = 200.
    ''' </summary>
    Private Sub PictureBoxPlus_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' The mouse position in image pixels: scroll and zoom are taken off the control position.
        Me.mCurrentMouse = New Point(CInt((e.X + Me.mScrollPosition.X) / mZoomFactor), CInt((e.Y + Me.mScrollPosition.Y) / mZoomFactor))

        ' An open lens is redrawn on every mouse move.
        If Me.IsOpenLens Then Me.DrawLens()

    End Sub

    <Description("Restituisce la profondità del colore dell'immagine")> _
    Public Function GetBpp() As UInteger

        ' Colour depth of the FreeImage bitmap; an ECW file is not loaded into a FreeImage bitmap.
        Return FreeImage.GetBPP(Me.mImage)

    End Function

    <Description("Restituisce se l'immagine è in formato ecw")> _
    Public Function IsEcwImage() As Boolean
        ' Based on the extension that LoadImage records and UnloadImage clears.
        Return mExtension.ToLower = ".ecw"
    End Function

#Region "Lens"

    ''' <summary>
    ''' Creates a new lens form on each call. Show raises its Load, which builds the lens buffer,
    ''' and the Paint, MouseDown and Closed handlers are attached afterwards. The form is owned by
    ''' the control's parent form, so it stays above that form and closes with it.
    ''' </summary>
    <Description("Apre la form lente")> _
    Public Sub OpenLens()

        ' Apre la form

        Me.frmPictureBoxPlusLens = New frmPictureBoxPlusLens
        Me.FindForm.AddOwnedForm(Me.frmPictureBoxPlusLens)
        Me.frmPictureBoxPlusLens.Show()

        ' Dà il focus al pannello

        Me.Focus()

        ' Assegna i nuovi handlers
        AddHandler Me.frmPictureBoxPlusLens.picLens.Paint, New PaintEventHandler(AddressOf Me.LensPaint)
        AddHandler Me.frmPictureBoxPlusLens.picLens.MouseDown, New MouseEventHandler(AddressOf Me.LensMouseDown)
        AddHandler Me.frmPictureBoxPlusLens.Closed, New EventHandler(AddressOf Me.LensClosed)

    End Sub

    <Description("Chiude la form lente")> _
    Public Sub CloseLens()

        ' Closing runs the form's Closing handler, which saves the layout and disposes the lens
        ' buffer.
        Me.frmPictureBoxPlusLens.Close()

    End Sub

    <Description("Determina se la form lente è aperta")> _
    Public Function IsOpenLens() As Boolean

        ' The form stays referenced after it closes, so visibility rather than Nothing tells
        ' whether it is open.
        Return Not IsNothing(Me.frmPictureBoxPlusLens) AndAlso Me.frmPictureBoxPlusLens.Visible

    End Function

#End Region

#Region "Thumbnail"

    ''' <summary>
    ''' Creates a new thumbnail form. Load, run by Show, sizes it to the image ratio and allocates
    ''' the thumbnail buffer, which the drawing below needs. Any cached thumbnail bitmap is dropped
    ''' so it is rebuilt at the new picture size.
    ''' </summary>
    <Description("Apre la form thumbnail")> _
    Public Sub OpenThumbnail()

        ' Apre la form

        Me.frmPictureBoxPlusThumbnail = New frmPictureBoxPlusThumbnail
        Me.FindForm.AddOwnedForm(Me.frmPictureBoxPlusThumbnail)
        Me.frmPictureBoxPlusThumbnail.Show()

        ' Dà il focus al pannello

        Me.Focus()

        ' Assegna gli handlers
        AddHandler Me.frmPictureBoxPlusThumbnail.picThumbnail.Paint, New PaintEventHandler(AddressOf Me.ThumbnailPaint)
        AddHandler Me.frmPictureBoxPlusThumbnail.picThumbnail.MouseDown, New MouseEventHandler(AddressOf Me.ThumbnailMouseDown)
        AddHandler Me.frmPictureBoxPlusThumbnail.Closed, New EventHandler(AddressOf Me.ThumbnailClosed)

        ' Cancella l'immagine thumbnail eventuale

        If mImageThumbnailLoaded Then
            If Not IsNothing(mImageThumbnail) Then
                FreeImage.Unload(mImageThumbnail)
            End If
            mImageThumbnailLoaded = False
        End If

        ' Controlla che l'immagine sia stata caricata

        If Not IsNothing(mImage) Or mEcwOpen Then
            ' The waiting text is drawn and forced onto the screen before DrawThumbnail builds the
            ' thumbnail.
            mBufferedGraphicsThumbnail.Graphics.Clear(Color.White)

            mBufferedGraphicsThumbnail.Graphics.DrawString(My.Resources.Messages.CreatingThumbnail, fonPending, bruPending, 10, 10)
            Me.frmPictureBoxPlusThumbnail.picThumbnail.Invalidate()
            Me.frmPictureBoxPlusThumbnail.picThumbnail.Update()

            ' Disegna il thumbnail
            DrawThumbnail()
        End If
    End Sub

    <Description("Chiude la form thumbnail")> _
    Public Sub CloseThumbnail()

        ' Closing runs the Closing handler, which frees the cached thumbnail and its buffer.
        Me.frmPictureBoxPlusThumbnail.Close()

    End Sub

    <Description("Determina se la form thumbnail è aperta")> _
    Public Function IsOpenThumbnail() As Boolean

        ' Same visibility test as IsOpenLens.
        Return Not IsNothing(Me.frmPictureBoxPlusThumbnail) AndAlso Me.frmPictureBoxPlusThumbnail.Visible

    End Function

#End Region

#Region "Ecw"

    ''' <summary>
    ''' Reads the header of an ECW file through the separate AxNCSRendererInfo control, so the image
    ''' shown on AxNCSRendererImage is not disturbed. The file is opened, copied field by field into
    ''' a new EcwInfo, and closed before returning.
    ''' </summary>
    <Description("Restituisce le informazioni dell'immagine ecw")> _
    Public Function GetEcwInfo(ByVal ecwFileName As String) As EcwInfo

        AxNCSRendererInfo.Open(ecwFileName, False)

        Dim lEcwInfo As EcwInfo = New EcwInfo()
        lEcwInfo.Projection = AxNCSRendererInfo.Projection
        lEcwInfo.Datum = AxNCSRendererInfo.Datum
        lEcwInfo.ImageWidth = AxNCSRendererInfo.ImageWidth
        lEcwInfo.ImageHeight = AxNCSRendererInfo.ImageHeight
        lEcwInfo.OriginX = AxNCSRendererInfo.OriginX
        lEcwInfo.OriginY = AxNCSRendererInfo.OriginY
        lEcwInfo.CellIncrementX = AxNCSRendererInfo.CellIncrementX
        lEcwInfo.CellIncrementY = AxNCSRendererInfo.CellIncrementY
        ' The library units map one to one onto GetCellUnitsEnum; a value not listed leaves the
        ' field at 0, which is Invalid.
        Select Case AxNCSRendererInfo.GetCellUnits
            Case NCSECWLib.NCSCellSizeUnits.ECW_CELL_UNITS_INVALID
                lEcwInfo.GetCellUnits = GetCellUnitsEnum.Invalid
            Case NCSECWLib.NCSCellSizeUnits.ECW_CELL_UNITS_METERS
                lEcwInfo.GetCellUnits = GetCellUnitsEnum.Meters
            Case NCSECWLib.NCSCellSizeUnits.ECW_CELL_UNITS_FEET
                lEcwInfo.GetCellUnits = GetCellUnitsEnum.Feet
            Case NCSECWLib.NCSCellSizeUnits.ECW_CELL_UNITS_DEGREES
                lEcwInfo.GetCellUnits = GetCellUnitsEnum.Degrees
        End Select

        AxNCSRendererInfo.Close(True)

        Return lEcwInfo

    End Function

#End Region

#End Region


End Class
